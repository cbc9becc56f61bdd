' Builds and tests database connections for the server wizard from values typed into setup
' controls, and logs progress to an install log. SQLConnectionString and
' SQLTicketingConnectionString read the main and monitoring SQL Server setup controls. The Check
' functions open a connection with those strings, or with a PostgreSQL string built inline, and
' then set or clear the server field's ErrorText. GetServerVersionToUpdate reads the version
' stored in an existing database. Messages and caught exceptions go through WriteInfo, which opens
' the log file on first use and reuses it for every later message.
Imports wellevex.Versioning
Imports DevExpress.XtraEditors
Imports wellevex
Imports wellevex.EMail
Imports System.Data.SqlClient
Imports Npgsql
Imports VellaTo
Imports OEMSettings.ProjectSpecifics

Public Module General

    ''' <summary>
    ''' Main product database settings are created here. The two monitoring fields below stay
    ''' Nothing until assigned, and the monitoring functions dereference them.
    ''' </summary>
    Public myCCMsSqlServerSetupData As New MsSqlServerSetupData
    Public monitoringMsSqlServerSetupData As MsSqlServerSetupData
    Public monitoringPostgreServerSetupData As PostgresServerSetupData

    ''' <summary>
    ''' Opened by WriteInfo on its first message and shared by every later call.
    ''' </summary>
    Private LogFile As System.IO.StreamWriter

    ''' <summary>
    ''' With ForCreate the catalog is master, so the login can be tested before the target database
    ''' exists. Otherwise the catalog is the item selected in the database combo box. A checked SQL
    ''' login adds UID and a quoted PWD; unchecked uses Windows integrated security. Example: server
    ''' DB01, database CC, user sa gives Server=DB01;Initial Catalog=CC;UID=sa;PWD="…".
    ''' </summary>
    Public Function SQLConnectionString(Optional ForCreate As Boolean = False) As String
        Try
            Dim connectionString As String
            If myCCMsSqlServerSetupData.UseSQLLoginCheckBox.Checked Then
                If (ForCreate) Then
                    ' Only the password goes through QuoteConnectionValue, so a password
                    ' containing ; or = stays one value. The logged copy goes through
                    ' HidePassword.
                    connectionString = String.Format("Server={0};Initial Catalog={1};UID={2};PWD={3}", myCCMsSqlServerSetupData.SQLServers.Text, "master", myCCMsSqlServerSetupData.UserName.Text.Trim, QuoteConnectionValue(myCCMsSqlServerSetupData.Password.Text.Trim))
                    WriteInfo(HidePassword(connectionString))
                    Return connectionString
                Else
                    ' With no selection, CStr gives Nothing and .Trim throws. The Catch logs it
                    ' and the function returns String.Empty.
                    connectionString = String.Format("Server={0};Initial Catalog={1};UID={2};PWD={3}", myCCMsSqlServerSetupData.SQLServers.Text, CStr(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim, myCCMsSqlServerSetupData.UserName.Text.Trim, QuoteConnectionValue(myCCMsSqlServerSetupData.Password.Text.Trim))
                    WriteInfo(HidePassword(connectionString))
                    Return connectionString
                End If
            Else
                If (ForCreate) Then
                    connectionString = String.Format("Server={0};Initial Catalog={1};Integrated Security=SSPI", myCCMsSqlServerSetupData.SQLServers.Text, "master")
                    ' Integrated-security strings hold no password, so they are logged as built.
                    WriteInfo(connectionString)
                    Return connectionString
                Else
                    connectionString = String.Format("Server={0};Initial Catalog={1};Integrated Security=SSPI", myCCMsSqlServerSetupData.SQLServers.Text, CStr(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim)
                    WriteInfo(connectionString)
                    Return connectionString
                End If
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        ' Any failure ends here, and callers then hand this empty string to their connection.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Same four cases as SQLConnectionString, but read from the monitoring SQL Server setup
    ''' controls.
    ''' </summary>
    Public Function SQLTicketingConnectionString(Optional ForCreate As Boolean = False) As String
        Try
            Dim connectionString As String
            If monitoringMsSqlServerSetupData.UseSQLLoginCheckBox.Checked Then
                If (ForCreate) Then
                    connectionString = String.Format("Server={0};Initial Catalog={1};UID={2};PWD={3}", monitoringMsSqlServerSetupData.SQLServers.Text, "master", monitoringMsSqlServerSetupData.UserName.Text.Trim, QuoteConnectionValue(monitoringMsSqlServerSetupData.Password.Text.Trim))
                    WriteInfo(HidePassword(connectionString))
                    Return connectionString
                Else
                    connectionString = String.Format("Server={0};Initial Catalog={1};UID={2};PWD={3}", monitoringMsSqlServerSetupData.SQLServers.Text, CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim, monitoringMsSqlServerSetupData.UserName.Text.Trim, QuoteConnectionValue(monitoringMsSqlServerSetupData.Password.Text.Trim))
                    WriteInfo(HidePassword(connectionString))
                    Return connectionString
                End If
            Else
                If (ForCreate) Then
                    connectionString = String.Format("Server={0};Initial Catalog={1};Integrated Security=SSPI", monitoringMsSqlServerSetupData.SQLServers.Text, "master")
                    WriteInfo(connectionString)
                    Return connectionString
                Else
                    connectionString = String.Format("Server={0};Initial Catalog={1};Integrated Security=SSPI", monitoringMsSqlServerSetupData.SQLServers.Text, CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim)
                    WriteInfo(connectionString)
                    Return connectionString
                End If
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Wraps the value in double quotes and doubles any inner double quote, so ab"c becomes
    ''' "ab""c".
    ''' </summary>
    Private Function QuoteConnectionValue(value As String) As String
        Return """" & value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Parses the string back with SqlConnectionStringBuilder and replaces a non-empty password
    ''' with asterisks. The builder's output uses its own key names, so UID is logged as User ID. If
    ''' parsing fails, nothing from the string is logged.
    ''' </summary>
    Private Function HidePassword(connectionString As String) As String
        Try
            Dim builder As New SqlConnectionStringBuilder(connectionString)
            If Not String.IsNullOrEmpty(builder.Password) Then
                builder.Password = "*****"
            End If
            Return builder.ToString
        Catch ex As Exception
            Return "(connection string not shown)"
        End Try
    End Function

    ''' <summary>
    ''' Prefixes each message with a tag and the localized server time, then writes and flushes so
    ''' each line reaches the file at once. Any exception, including failing to create the folder or
    ''' file, is swallowed, so logging never stops the wizard.
    ''' </summary>
    Public Sub WriteInfo(Msg As String)
        Try
            Msg = "SERVERWIZARD --> " & wellevex.Localization.Localizer.Localize(ServerTime.Now) & ": " & Msg
            If LogFile IsNot Nothing Then
                LogFile.WriteLine(Msg)
                LogFile.Flush()
            Else
                ' The log lives in CommonApplicationData\OEMPath\Server, and the folder is created
                ' on first use. The file is opened in append mode, so entries from earlier runs
                ' stay.
                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\\") Then
                Else
                    System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\\")
                End If
                LogFile = New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\\Install.log", True)
                LogFile.WriteLine(Msg)
                LogFile.Flush()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Opens a connection to master with the main settings only to see whether login succeeds. The
    ''' result is then shown on the server field through InvokeIfRequired, so the control is touched
    ''' on its own thread.
    ''' </summary>
    Public Function CheckSQLLogin() As Boolean
        Dim Ok As Boolean
        Dim SQLCon As New SqlConnection
        Ok = False
        Try
            SQLCon.ConnectionString = SQLConnectionString(True)
            SQLCon.Open()

            If SQLCon.State = ConnectionState.Open Then
                Ok = True
            Else
                Ok = False
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
            Ok = False
        Finally
            ' Disposes the connection whether Open succeeded or threw.
            SQLCon.Dispose()
        End Try
        myCCMsSqlServerSetupData.InvokeIfRequired( _
            Sub()
                If Not Ok Then
                    myCCMsSqlServerSetupData.SQLServers.ErrorText = wellevex.Localization.Localizer.Localize("SQLLoginFailed")
                Else
                    myCCMsSqlServerSetupData.SQLServers.ErrorText = String.Empty
                End If
            End Sub)
        Return Ok
    End Function


    ''' <summary>
    ''' Same check as CheckSQLLogin, using the monitoring SQL Server settings and marking the
    ''' monitoring server field.
    ''' </summary>
    Public Function CheckMsSqlMonitoringLogin() As Boolean
        Dim Ok As Boolean
        Dim SqlCon As New SqlConnection
        Ok = False
        Try
            SqlCon.ConnectionString = SQLTicketingConnectionString(True)
            SqlCon.Open()

            If SqlCon.State = ConnectionState.Open Then
                Ok = True
            Else
                Ok = False
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
            Ok = False
        Finally
            SqlCon.Dispose()
        End Try

        monitoringMsSqlServerSetupData.InvokeIfRequired(
            Sub()
                If Not Ok Then
                    monitoringMsSqlServerSetupData.SQLServers.ErrorText = wellevex.Localization.Localizer.Localize("SQLLoginFailed")
                Else
                    monitoringMsSqlServerSetupData.SQLServers.ErrorText = String.Empty
                End If
            End Sub)

        Return Ok
    End Function

    ''' <summary>
    ''' Tests the entered PostgreSQL server, user and password without naming a database. The error
    ''' text is set while still inside Using, and the connection is disposed afterwards.
    ''' </summary>
    Public Function CheckPostgreSQLMonitoringLogin() As Boolean
        Dim Ok As Boolean
        Ok = False
        Using SqlCon As New NpgsqlConnection
            Try
                SqlCon.ConnectionString = String.Format("Host=""{0}"";Username=""{1}"";Password='{2}'", monitoringPostgreServerSetupData.Server, monitoringPostgreServerSetupData.User, monitoringPostgreServerSetupData.Password)
                SqlCon.Open()

                If SqlCon.State = ConnectionState.Open Then
                    Ok = True
                Else
                    Ok = False
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
                Ok = False
            End Try

            monitoringPostgreServerSetupData.InvokeIfRequired(
            Sub()
                If Not Ok Then
                    monitoringPostgreServerSetupData.PostgreSqlServersComboBoxEdit.ErrorText = wellevex.Localization.Localizer.Localize("SQLLoginFailed")
                Else
                    monitoringPostgreServerSetupData.PostgreSqlServersComboBoxEdit.ErrorText = String.Empty
                End If
            End Sub)
        End Using

        Return Ok
    End Function

    ''' <summary>
    ''' Checks that the fixed monitoring user can log into the configured monitoring database.
    ''' Unlike the check above, it sets no error text and only returns the result.
    ''' </summary>
    Public Function CheckPostgreSQLMonitoringUserLogin() As Boolean
        Dim Ok As Boolean = False
        Using SqlCon As New NpgsqlConnection
            Try
                SqlCon.ConnectionString = String.Format("Database=""{0}"";Host=""{1}"";Username=""{2}"";Password='{3}'", monitoringPostgreServerSetupData.Database, monitoringPostgreServerSetupData.Server, "myContactCenterTicket", "<MONITORING_USER_PASSWORD>")
                SqlCon.Open()

                If SqlCon.State = ConnectionState.Open Then
                    Ok = True
                Else
                    Ok = False
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
                Ok = False
            End Try
        End Using
        Return Ok
    End Function

    ''' <summary>
    ''' Returns the first non-null Version value from the Version table. Any error, such as a failed
    ''' login or a missing table, gives VersionNumber("-1"). A table with no usable row gives a
    ''' default VersionNumber, so callers can tell the two cases apart.
    ''' </summary>
    Public Function GetServerVersionToUpdate() As VersionNumber
        Try
            Using SqlCon As New SqlConnection(SQLConnectionString)
                SqlCon.Open()
                Using cmd As New SqlCommand("Select * from Version", SqlCon)
                    Dim dt As SqlDataReader
                    ' A timeout of 0 makes the query wait without limit.
                    cmd.CommandTimeout = 0
                    dt = cmd.ExecuteReader
                    ' Rows whose Version is DBNull are skipped. Returning from inside the loop
                    ' still disposes the command and connection through the Using blocks.
                    While dt.Read
                        If Not IsDBNull(dt.Item("Version")) Then
                            Return New VersionNumber(CStr(dt.Item("Version")))
                        End If
                    End While
                End Using
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
            Return New VersionNumber("-1")
        End Try
        Return New VersionNumber
    End Function
End Module
