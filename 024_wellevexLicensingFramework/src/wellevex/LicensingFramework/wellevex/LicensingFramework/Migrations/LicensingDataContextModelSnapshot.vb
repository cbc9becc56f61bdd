' Records the Entity Framework Core model of LicensingDataContext that new migrations are compared
' against. The model has two entities, each mapped to its own table with an integer key and a
' byte-array Data column, and usage entries also carry a Timestamp. It must describe the same
' schema as the newest migration's BuildTargetModel, or the next generated migration will contain
' spurious changes.
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.EntityFrameworkCore.Infrastructure
Imports Microsoft.EntityFrameworkCore.Metadata

Namespace Migrations
    <DbContext(GetType(LicensingDataContext))>
    Friend Class LicensingDataContextModelSnapshot
        Inherits ModelSnapshot

        Protected Overrides Sub BuildModel(ByVal modelBuilder As ModelBuilder)
            ' The identity-column strategy makes SQL Server generate integer key values for
            ' columns that are generated on add.
            modelBuilder.
        HasAnnotation($"ProductVersion", $"1.1.0-rtm-22752").
        HasAnnotation($"SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)

            ' Usage tracking entries go into the StatisticsData table; Id is generated by the
            ' database when a row is inserted.
            modelBuilder.Entity($"wellevex.LicensingFramework.EncryptedUsageTrackingEntry", Sub(b)
                                                                                              b.
                        Property(Of Integer)($"Id").
                        ValueGeneratedOnAdd()

                                                                                              b.
                        Property(Of Byte())($"Data")

                                                                                              b.
                        Property(Of Date)($"Timestamp")

                                                                                              b.
                        HasKey($"Id")

                                                                                              b.
                        ToTable($"StatisticsData")
                                                                                          End Sub)

            ' Unlike Id above, ID has no ValueGeneratedOnAdd call in this model.
            modelBuilder.Entity($"wellevex.LicensingFramework.LicensingData", Sub(b)
                                                                                 b.
                        Property(Of Integer)($"ID")

                                                                                 b.
                        Property(Of Byte())($"Data")

                                                                                 b.
                        HasKey($"ID")

                                                                                 b.
                        ToTable($"LicensingData")
                                                                             End Sub)
        End Sub
    End Class
End Namespace
