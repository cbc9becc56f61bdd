' Defines an EF Core migration that creates the LicensingData and StatisticsData tables for
' LicensingDataContext. BuildTargetModel records the model as it stands after this migration. Up
' creates both tables with their primary keys, and Down drops them again.
Imports System
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.EntityFrameworkCore.Infrastructure
Imports Microsoft.EntityFrameworkCore.Metadata
Imports Microsoft.EntityFrameworkCore.Migrations


Namespace Migrations

    <DbContext(GetType(LicensingDataContext))>
    <Migration("20161028120217_LicensingData_Migration2")>
    Public Class LicensingData_Migration2
        Inherits Migration

        Protected Overrides Sub BuildTargetModel(modelBuilder As ModelBuilder)
            modelBuilder _
            .HasAnnotation("ProductVersion", "1.0.1") _
            .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)

            modelBuilder.Entity("wellevex.LicensingFramework.LicensingData",
                Sub(b)
                    ' ID is not marked ValueGeneratedOnAdd, and Up adds no identity annotation for
                    ' it. Inserts must therefore supply their own ID, unlike StatisticsData.Id.
                    b.Property(Of Integer)("ID")
                    b.Property(Of Byte())("EncryptedData")

                    b.HasKey("ID")

                    b.ToTable("LicensingData")
                End Sub)

            modelBuilder.Entity("wellevex.LicensingFramework.StatisticsData",
                Sub(b)
                    b.Property(Of Integer)("Id") _
                    .ValueGeneratedOnAdd()
                    b.Property(Of Byte())("EncryptedData")
                    b.Property(Of DateTime)("Timestamp")

                    b.HasKey("Id")

                    b.ToTable("StatisticsData")
                End Sub)
        End Sub

        Protected Overrides Sub Up(migrationBuilder As MigrationBuilder)
            ' EncryptedData is nullable, so rows may exist without a payload.
            migrationBuilder.CreateTable(
                "LicensingData",
                Function(table) New With {
                    .ID = table.Column(Of Integer)(nullable:=False),
                    .EncryptedData = table.Column(Of Byte())(nullable:=True)
                },
                constraints:=Sub(table)
                                 table.PrimaryKey("PK_LicensingData", Function(x) x.ID)
                             End Sub)

            ' Id is an identity column, so SQL Server assigns it. Timestamp is non-nullable, so
            ' every row needs a value.
            migrationBuilder.CreateTable(
                "StatisticsData",
                Function(table) New With {
                    .Id = table.Column(Of Integer)(nullable:=False) _
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn),
                    .EncryptedData = table.Column(Of Byte())(nullable:=True),
                    .Timestamp = table.Column(Of DateTime)(nullable:=False)
                },
                constraints:=Sub(table)
                                 table.PrimaryKey("PK_StatisticsData", Function(x) x.Id)
                             End Sub)
        End Sub

        Protected Overrides Sub Down(migrationBuilder As MigrationBuilder)
            ' Down reverses Up by dropping both tables, which also deletes all of their stored
            ' rows.
            migrationBuilder.DropTable("LicensingData")

            migrationBuilder.DropTable("StatisticsData")
        End Sub
    End Class
End Namespace
