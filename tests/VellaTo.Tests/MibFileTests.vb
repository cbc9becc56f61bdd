Imports VellaTo.SNMP

Public Class MibFileTests

    <Fact>
    Public Sub MibObjectCarriesTheAccessLevelItWasAddedWith()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".mib")
        Try
            Dim mib As New MIBBase
            mib.CreateMIBFile(path, False)
            mib.AddObject(1, "Customer", "waitTime", "Average_Wait_Time", 7, SNMPAccessLevel.read_only, SNMPObjectType.Integer32)
            mib.CloseMIBFile(False)
            Assert.Contains("MAX-ACCESS" & vbTab & vbTab & vbTab & "read-only", IO.File.ReadAllText(path))
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

End Class
