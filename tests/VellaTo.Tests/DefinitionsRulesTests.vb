Imports System.Net.Security
Imports System.Threading
Imports DevExpress.XtraScheduler
Imports VellaTo.EMail
Imports VellaTo.GeneralDefinitions

Public Class DefinitionsRulesTests

    <Fact>
    Public Sub CopiedQueueKeepsItsOpeningHoursWhenTheSourceQueueIsDisposed()
        Dim source As New Struct_ACD With {.ID = 1, .Name = "Sales", .Business_Hours = New RentaRen.RentaRen(Of String)()}
        Dim opening = source.Business_Hours.CreateAppointment(AppointmentType.Normal)
        opening.Start = Now.AddSeconds(2)
        opening.End = Now.AddHours(1)
        source.Business_Hours.Appointments.Add(opening)
        Dim target As New Struct_ACD With {.ID = 2, .Name = "Support"}

        target.UpdateConfiguration(source)
        source.Dispose()

        ' The copy opens on time, although the queue it was copied from is gone.
        Dim deadline = Now.AddSeconds(8)
        While Not target.Business_Hours.HasActiveAppointment AndAlso Now < deadline
            Thread.Sleep(100)
        End While
        Assert.True(target.Business_Hours.HasActiveAppointment)
        Assert.Equal("Support", target.Name)
        target.Dispose()
    End Sub

    <Fact>
    Public Sub MailServerWithUntrustedChainAndWrongNameIsRefused()
        Dim settings As New MailServerSettings With {.Host = "mail.example.org", .EnableSSL = True, .TrustAllCertificates = True}

        Assert.False(CertificateCheck.rh(Nothing, Nothing, Nothing, SslPolicyErrors.RemoteCertificateChainErrors Or SslPolicyErrors.RemoteCertificateNameMismatch, settings))
        Assert.False(CertificateCheck.rh(Nothing, Nothing, Nothing, SslPolicyErrors.RemoteCertificateChainErrors, settings))
        Assert.True(CertificateCheck.rh(Nothing, Nothing, Nothing, SslPolicyErrors.None, settings))
    End Sub

    <Fact>
    Public Sub ListFilterOnADateBuildsTheDateYearFirst()
        Dim formula = FormulaHelper.ToExpressionTableRowFormula("[Created] > '31.12.2020 10:20:30'")

        Assert.Contains("DateTime( 2020, 12, 31, 10, 20, 30)", formula)
    End Sub

End Class
