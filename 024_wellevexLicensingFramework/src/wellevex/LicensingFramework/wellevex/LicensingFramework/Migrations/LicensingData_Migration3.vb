' Renames the EncryptedData column to Data in both the StatisticsData and LicensingData tables,
' and Down renames them back. BuildTargetModel records the model as it stands after this step,
' matching the current snapshot. The identifier in the Migration attribute sets the order in which
' Entity Framework Core applies migrations and the name it stores in the history table, so it must
' stay unchanged once applied.
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.EntityFrameworkCore.Infrastructure
Imports Microsoft.EntityFrameworkCore.Metadata
Imports Microsoft.EntityFrameworkCore.Migrations

Namespace Migrations
    <DbContext(GetType(LicensingDataContext))>
    <Migration("20170118125418_LicensingData_Migration3")> Public Class LicensingData_Migration3
        Inherits Migration

        Protected Overrides Sub Up(ByVal migrationBuilder As MigrationBuilder)
            ' The arguments are the old column name, the table, then the new name. Renaming in
            ' place keeps the stored bytes, where dropping and adding the column would lose them.
            migrationBuilder.RenameColumn("EncryptedData", $"StatisticsData", "Data")
            migrationBuilder.RenameColumn("EncryptedData", $"LicensingData", "Data")
        End Sub

        Protected Overrides Sub Down(ByVal migrationBuilder As MigrationBuilder)
            ' Down is the exact inverse of Up. The two tables are independent, so the order of the
            ' two renames does not matter.
            migrationBuilder.RenameColumn("Data", $"StatisticsData", "EncryptedData")
            migrationBuilder.RenameColumn("Data", $"LicensingData", "EncryptedData")
        End Sub

        Protected Overrides Sub BuildTargetModel(ByVal modelBuilder As ModelBuilder)
            ' The target model must describe the schema right after Up, with the column already
            ' called Data in both entities.
            modelBuilder.
        HasAnnotation($"ProductVersion", $"1.1.0-rtm-22752").
        HasAnnotation($"SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)

            ' StatisticsData keeps its database-generated Id and Timestamp; only the blob column's
            ' name changes.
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

            ' LicensingData keeps ID as its key with no value generation on add.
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
