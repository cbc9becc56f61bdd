' Entity Framework Core context with two tables, licensing data rows and encrypted usage-tracking
' entries; its configuration arrives through the injected options.
Imports Microsoft.EntityFrameworkCore

Public Class LicensingDataContext
    Inherits DbContext

#Region "Constructor"
    Public Sub New(options As DbContextOptions(Of LicensingDataContext))
        MyBase.New(options)
    End Sub


    ''' <summary>
    ''' Applies pending migrations; failures are logged to the general trace and not rethrown.
    ''' </summary>
    Public Sub Migrate()
        Try
            Me.Database.Migrate()
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


    Protected Overrides Sub OnModelCreating(modelBuilder As ModelBuilder)
        modelBuilder.Entity(Of EncryptedUsageTrackingEntry)( _
        Sub(entry As Microsoft.EntityFrameworkCore.Metadata.Builders.EntityTypeBuilder(Of EncryptedUsageTrackingEntry))
            ' Usage entries get their Id from the database on insert, unlike LicensingData, whose
            ' ID the caller sets.
            entry.Property(Of Integer)(Function(p) p.Id).ValueGeneratedOnAdd()
        End Sub)
    End Sub

#End Region '</Constructor>

#Region "<Tables>"

    Public Property LicensingData As DbSet(Of LicensingData)

    Public Property StatisticsData As DbSet(Of EncryptedUsageTrackingEntry)

#End Region


End Class
