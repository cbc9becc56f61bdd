Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Server_Wizard
Imports wellevex.Versioning

''' <summary>
''' The wizard's script runner (ServerWizardForm.GetSQLScripts and ExecuteSql) against the SQL
''' Server stand-in. The scripts lie where the wizard looks for them: Sql beside the running exe.
''' </summary>
Public Class ScriptRunnerTests
    Implements IClassFixture(Of StandInFixture), IDisposable

    Private ReadOnly standIn As StandInFixture
    Private ReadOnly sqlFolder As String = Path.Combine(Application.StartupPath, "Sql")
    Private ReadOnly database As String = "WizardTests" & Process.GetCurrentProcess().Id

    Public Sub New(standIn As StandInFixture)
        Me.standIn = standIn
        Directory.CreateDirectory(sqlFolder)
        File.WriteAllText(Path.Combine(sqlFolder, "Script1.0.0.0.sql"),
            "CREATE TABLE Version (Version nvarchar(50))" & vbLf & "GO" & vbLf &
            "CREATE TABLE Notes (ID int, Note nvarchar(50))" & vbLf & "go" & vbLf &
            "INSERT INTO Notes (ID, Note) VALUES (1, 'one')")
        File.WriteAllText(Path.Combine(sqlFolder, "Script2.0.0.0.sql"),
            "INSERT INTO NoSuchTable (ID) VALUES (1)" & vbLf & "GO" & vbLf &
            "INSERT INTO Notes (ID, Note) VALUES (2, 'two')")
    End Sub

    <Fact>
    Public Sub PicksOnlyScriptsNewerThanTheDatabaseVersion()
        Dim scripts = CType(CallWizard(New ServerWizardForm, "GetSQLScripts", New VersionNumber("1.0.0.0")), SortedDictionary(Of VersionNumber, String))

        Assert.Equal({"Script2.0.0.0.sql"}, scripts.Values.Select(Function(file) Path.GetFileName(file)))
    End Sub

    <Fact>
    Public Sub InstallRunsEveryBatchAndUpdateRunsNewerScriptsOnly()
        With General.myCCMsSqlServerSetupData
            .SQLServers.Text = standIn.Server
            .UseSQLLoginCheckBox.Checked = True
            .UserName.Text = "sa"
            .Password.Text = "unused"
            .DataBaseNameComboBox.Properties.Items.Add(database)
            .DataBaseNameComboBox.SelectedItem = database
        End With

        ExecuteSql()
        ' Each GO piece runs on its own: the failing batch does not stop the next one.
        Assert.Equal({"one", "two"}, standIn.Query(database, "SELECT Note FROM Notes ORDER BY ID"))

        standIn.Execute(database, "INSERT INTO Version (Version) VALUES ('1.0.0.0'); INSERT INTO Notes (ID, Note) VALUES (9, 'kept')")
        ExecuteSql()

        Assert.Equal({"one", "two", "two", "kept"}, standIn.Query(database, "SELECT Note FROM Notes ORDER BY ID"))
    End Sub

    <Fact>
    Public Sub WrongSqlPasswordStaysOnTheDatabasePage()
        Dim wizard As New ServerWizardForm
        Dim hostPanel = CType(GetType(ServerWizardForm).GetProperty("HostPanel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(wizard), Control)
        CallWizard(wizard, "NextButton_Click", Nothing, EventArgs.Empty)
        With General.myCCMsSqlServerSetupData
            .SQLServers.Text = standIn.Server
            .UseSQLLoginCheckBox.Checked = True
            .UserName.Text = "sa"
            .Password.Text = "wrong"
        End With

        CallWizard(wizard, "NextButton_Click", Nothing, EventArgs.Empty)
        Assert.True(hostPanel.Controls.Contains(General.myCCMsSqlServerSetupData))
        Assert.Equal(wellevex.Localization.Localizer.Localize("SQLLoginFailed"), General.myCCMsSqlServerSetupData.SQLServers.ErrorText)

        General.myCCMsSqlServerSetupData.Password.Text = "unused"
        CallWizard(wizard, "NextButton_Click", Nothing, EventArgs.Empty)
        Assert.False(hostPanel.Controls.Contains(General.myCCMsSqlServerSetupData))
    End Sub

    <Fact>
    Public Sub PasswordWithSemicolonLogsIn()
        Dim server As New SqlServerStandIn.TdsServer(0, standIn.Postgres, "pa;ss")
        server.Start()
        Try
            Using wizard As New ServerWizardForm
                wizard.Show()
                Dim hostPanel = CType(GetType(ServerWizardForm).GetProperty("HostPanel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(wizard), Control)
                Dim nextButton = wizard.Controls.Find("NextButton", True).First()
                ClickAndWait(nextButton, Function() hostPanel.Controls.Contains(General.myCCMsSqlServerSetupData))
                With General.myCCMsSqlServerSetupData
                    .SQLServers.Text = "127.0.0.1," & server.Port
                    .UseSQLLoginCheckBox.Checked = True
                    .UserName.Text = "sa"
                    .Password.Text = "pa;ss"
                End With

                ClickAndWait(nextButton, Function() Not hostPanel.Controls.Contains(General.myCCMsSqlServerSetupData))
                Assert.False(hostPanel.Controls.Contains(General.myCCMsSqlServerSetupData))
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    ''' <summary>Clicks through the X server and pumps messages until done holds, 30 s at most.</summary>
    Private Shared Sub ClickAndWait(button As Control, done As Func(Of Boolean))
        Dim limit = DateTime.Now.AddSeconds(30)
        While Not button.Visible AndAlso DateTime.Now < limit
            Application.DoEvents()
        End While
        Application.DoEvents()
        XClick.At(button)
        While Not done() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Runs ExecuteSql on a new wizard, as Finish does. The update hint it shows is a message box,
    ''' closed here as a user would.
    ''' </summary>
    Private Shared Sub ExecuteSql()
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                        dialog.Close()
                                    Next
                                End Sub
        closer.Start()
        CallWizard(New ServerWizardForm, "ExecuteSql")
        closer.Dispose()
    End Sub

    Private Shared Function CallWizard(wizard As ServerWizardForm, method As String, ParamArray args() As Object) As Object
        Return GetType(ServerWizardForm).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wizard, args)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sqlFolder, True)
        Try
            standIn.Execute("master", "IF DB_ID('" & database & "') IS NOT NULL DROP DATABASE [" & database & "]")
        Catch ex As Exception
        End Try
    End Sub
End Class
