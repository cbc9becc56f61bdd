Imports System.Data.Sql
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports VellaTo.ControlExtensions
Imports wellevex.Localization

''' <summary>
''' Setup page for a Microsoft SQL Server database: the server, the login (Windows or SQL login),
''' the database name and whether an existing database is backed up first. General builds the
''' connection strings from these controls; the same page serves the main database and, with
''' isMonitoringDatabase set, the ticket database.
''' </summary>
Public Class MsSqlServerSetupData
    Inherits XtraUserControl

    Friend WithEvents Header As New LabelControl
    Friend WithEvents DatabaseServerLabel As New LabelControl
    Friend WithEvents SQLServers As New ComboBoxEdit
    Friend WithEvents UseSQLLoginCheckBox As New CheckEdit
    Friend WithEvents UserNameLBL As New LabelControl
    Friend WithEvents UserName As New TextEdit
    Friend WithEvents PasswordLBL As New LabelControl
    Friend WithEvents Password As New TextEdit
    Friend WithEvents DatabaseNameLabel As New LabelControl
    Friend WithEvents DataBaseNameComboBox As New ComboBoxEdit
    Friend WithEvents CreateBackupCB As New CheckEdit

    ''' <summary>
    ''' Set for the ticket database page; its database list is read with the ticket login.
    ''' </summary>
    Public isMonitoringDatabase As Boolean

    ''' <summary>
    ''' The main database and its server, handed to the ticket database page.
    ''' </summary>
    Public Property UsedSqlDatabase As String
    Public Property UsedSqlDatabaseServer As String

    Public ReadOnly Property SelectedDatabase As String
        Get
            Return CStr(DataBaseNameComboBox.SelectedItem)
        End Get
    End Property

    Public ReadOnly Property SelectedDatabaseServer As String
        Get
            Return SQLServers.Text
        End Get
    End Property

    Public Sub New()
        Name = "MsSqlServerSetupData"
        Size = New Size(522, 207)
        Header.Text = Localizer.Localize("MainDatabaseDescription")
        Dim rows() As Control = {DatabaseServerLabel, SQLServers, UseSQLLoginCheckBox, Nothing, UserNameLBL, UserName, PasswordLBL, Password, DatabaseNameLabel, DataBaseNameComboBox, CreateBackupCB, Nothing}
        Header.Location = New Point(0, 0)
        Controls.Add(Header)
        For i As Integer = 0 To rows.Length - 1 Step 2
            Dim top As Integer = 26 + (i \ 2) * 26
            rows(i).Location = New Point(0, top)
            Controls.Add(rows(i))
            If rows(i + 1) IsNot Nothing Then
                rows(i + 1).Location = New Point(130, top)
                rows(i + 1).Width = 220
                Controls.Add(rows(i + 1))
            End If
        Next
        DatabaseServerLabel.Name = "DatabaseServerLabel"
        UseSQLLoginCheckBox.Name = "UseSQLLoginCheckBox"
        UseSQLLoginCheckBox.Width = 350
        UserNameLBL.Name = "UserNameLBL"
        PasswordLBL.Name = "PasswordLBL"
        DatabaseNameLabel.Name = "DatabaseNameLabel"
        CreateBackupCB.Width = 350
        Password.Properties.PasswordChar = "*"c
        DatabaseServerLabel.Text = Localizer.Localize(DatabaseServerLabel)
        UseSQLLoginCheckBox.Text = Localizer.Localize(UseSQLLoginCheckBox)
        UserNameLBL.Text = Localizer.Localize(UserNameLBL)
        PasswordLBL.Text = Localizer.Localize(PasswordLBL)
        DatabaseNameLabel.Text = Localizer.Localize(DatabaseNameLabel)
        CreateBackupCB.Text = Localizer.Localize("Backup")
        ShowLogin()
    End Sub

    ''' <summary>
    ''' Looks for SQL Server instances on the network in the background and offers them in the
    ''' server list; the field keeps what the user typed. The ticket page starts with the main
    ''' database's server.
    ''' </summary>
    Public Sub StartSearching()
        If String.IsNullOrEmpty(SQLServers.Text) AndAlso Not String.IsNullOrEmpty(UsedSqlDatabaseServer) Then SQLServers.Text = UsedSqlDatabaseServer
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim servers As New List(Of String)
                                      For Each row As DataRow In SqlDataSourceEnumerator.Instance.GetDataSources().Rows
                                          If IsDBNull(row("InstanceName")) OrElse CStr(row("InstanceName")) = String.Empty Then
                                              servers.Add(CStr(row("ServerName")))
                                          Else
                                              servers.Add(CStr(row("ServerName")) & "\" & CStr(row("InstanceName")))
                                          End If
                                      Next
                                      Me.InvokeIfRequired(Sub()
                                                              SQLServers.Properties.Items.Clear()
                                                              SQLServers.Properties.Items.AddRange(servers.ToArray())
                                                          End Sub)
                                  Catch ex As Exception
                                      General.WriteInfo(ex.ToString)
                                  End Try
                              End Sub)
    End Sub

    Private Sub UseSQLLoginCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles UseSQLLoginCheckBox.CheckedChanged
        ShowLogin()
    End Sub

    Private Sub ShowLogin()
        UserName.Enabled = UseSQLLoginCheckBox.Checked
        Password.Enabled = UseSQLLoginCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Offers the databases of the chosen server, read with the login entered on this page.
    ''' </summary>
    Private Sub DataBaseNameComboBox_Enter(sender As Object, e As EventArgs) Handles DataBaseNameComboBox.Enter
        Try
            Using connection As New SqlConnection(If(isMonitoringDatabase, SQLTicketingConnectionString(True), SQLConnectionString(True)))
                connection.Open()
                Using command As New SqlCommand("select name from sys.databases order by name", connection)
                    Using reader As SqlDataReader = command.ExecuteReader()
                        DataBaseNameComboBox.Properties.Items.Clear()
                        While reader.Read()
                            DataBaseNameComboBox.Properties.Items.Add(reader.GetString(0))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A typed name stands for a new database; it becomes the selected item like a listed one.
    ''' </summary>
    Private Sub DataBaseNameComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DataBaseNameComboBox.Validating
        Dim typed As String = DataBaseNameComboBox.Text.Trim
        If typed = String.Empty Then Return
        If Not DataBaseNameComboBox.Properties.Items.Contains(typed) Then DataBaseNameComboBox.Properties.Items.Add(typed)
        DataBaseNameComboBox.SelectedItem = typed
    End Sub

End Class
