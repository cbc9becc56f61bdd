' Collects a snapshot of the host, the running process, the network, the database server and the
' logged-in admins into one SystemInformation object for the licensing framework. Every probe sits
' in its own Try with an empty Catch, so a failing probe leaves its field as the object created
' it, and the following probes still run.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.NetworkInformation
Imports wellevex.LicensingFramework

Public Class SystemInformationReader
    Implements wellevex.LicensingFramework.ISystemInformationReader
    Public Overridable Function Read() As SystemInformation Implements wellevex.LicensingFramework.ISystemInformationReader.Read
        Dim _S As New wellevex.LicensingFramework.SystemInformation

        With _S
            Try
                ._hostname = Environment.MachineName
            Catch ex As Exception

            End Try

            Try
                ' The machine name is stored first so that the DNS host name falls back to it if
                ' Dns.GetHostName throws.
                ._dnsHostname = Environment.MachineName
                ._dnsHostname = Dns.GetHostName()
            Catch ex As Exception

            End Try

            Try
                ._driveNames = Environment.GetLogicalDrives()
            Catch ex As Exception
            End Try

            Try
                ._is64BitOS = Environment.Is64BitOperatingSystem
            Catch ex As Exception

            End Try

            Try
                ._osVersion = Environment.OSVersion.VersionString
            Catch ex As Exception

            End Try

            Try
                Dim processStartInfo As ProcessStartInfo = Process.GetCurrentProcess.StartInfo
                ._mccServiceAccountName = processStartInfo.UserName
                ' Because one Try covers this whole block, a failure while copying environment
                ' variables also skips collecting the verbs.
                For Each DictionaryEntry As DictionaryEntry In processStartInfo.EnvironmentVariables
                    ._environmentVariables.Add(DictionaryEntry.Key, DictionaryEntry.Value)
                Next

                For Each strVerb As String In processStartInfo.Verbs
                    ._verbs.Add(strVerb)
                Next

            Catch ex As Exception

            End Try

            Try
                ' An exception inside the loop stops at that adapter, keeping the adapters already
                ' added and dropping the rest.
                For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    ._adapters.Add(nic.Name, New wellevex.LicensingFramework.NetworkInterfaceProperties(nic))
                Next
            Catch ex As Exception

            End Try

            Try
                ._traceRouteHops = New wellevex.LicensingFramework.TraceRoute().TraceRT(GetRegistryValue("TraceRouteHost", "8.8.8.8"), True)
            Catch ex As Exception

            End Try

            Try
                Dim sqlConnectionStringBuilder As New SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
                ._mccDatabaseConnectionString = sqlConnectionStringBuilder.ConnectionString
                ' Parsing through SqlConnectionStringBuilder yields the DataSource, which is
                ' resolved by DNS to list the database server's addresses.
                For Each ipAddress As IPAddress In Dns.GetHostAddresses(sqlConnectionStringBuilder.DataSource)
                    ._mccDatabaseServerIPAddresses.Add(ipAddress.ToString())
                Next
            Catch ex As Exception

            End Try

            Try
                For Each Admin In AdministrationAdminTasks.LoggedinAdmins.Values
                    ' Keyed by admin name, with each admin's login device IP address as the value.
                    ._currentAdmins.Add(Admin.Name, Admin.LoginDeviceIPAddress)
                Next
            Catch ex As Exception

            End Try

        End With
        Return _S
    End Function


End Class
