' A dialog for picking a domain, or the local host, and then an account in it. When the form is
' shown, LoadUsers runs on a background task and fills DomainLB with the Domain objects from
' GetAllDomains. It also adds the machine name when IsHostADController returns False.
' Double-clicking an entry runs CreateUserList on another task, which fills UsersLB from a
' directory search or from GetLocalUsers. Double-clicking a user stores its name, sets
' DialogResult to OK and closes the form, after which callers read SelectedUser and
' SelectedDomain.
Imports System.ComponentModel
Imports System.DirectoryServices.ActiveDirectory
Imports System.DirectoryServices.AccountManagement
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports VellaTo.GeneralFunctions
Imports VellaTo.ControlExtensions

Public Class UserSelector

    ''' <summary>
    ''' Stays Nothing until a user is double-clicked in UsersLB.
    ''' </summary>
    Private _SelectedUser As String
    ''' <summary>
    ''' Written by CreateUserList on a worker thread and read by SelectedDomain and by the label
    ''' updates.
    ''' </summary>
    Private _SelectedDomain As String
    ''' <summary>
    ''' Makes a second domain double-click wait until the running CreateUserList ends, so two clears
    ''' and fills of UsersLB never interleave.
    ''' </summary>
    Private ReadOnly _LoadLock As New Object

    Public ReadOnly Property SelectedUser() As String
        Get
            Try
                Return _SelectedUser
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
            Return ""
        End Get
    End Property
    Public ReadOnly Property SelectedDomain() As String
        Get
            Try
                ' Before any domain is chosen this field is Nothing, so ToString throws and the
                ' catch returns "".
                Return _SelectedDomain.ToString
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
            Return ""
        End Get
    End Property
    Private Sub DomainLB_MouseDoubleClick(sender As Object, e As EventArgs) Handles DomainLB.DoubleClick

        Try

            System.Threading.Thread.CurrentThread.CurrentUICulture = CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCulture

            If DomainLB.SelectedItem Is Nothing Then Exit Sub

            ' The directory query runs off the UI thread so the form stays responsive while users
            ' load.
            Task.Factory.StartNew(Sub()
                                      SyncLock _LoadLock
                                          CreateUserList()
                                      End SyncLock
                                  End Sub)

        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub


    Private Sub CreateUserList()
        Try
            WriteInfo("-----> Domain select DBLClick")

            InvokeIfRequired(Me, Sub()
                                     Me.Cursor = Cursors.WaitCursor
                                     UsersLB.Items.Clear()
                                 End Sub)

            Dim UserDaten As New List(Of Object)
            Dim _Domain As Domain = Nothing
            Dim SelItem As Object = Nothing
            ' Invoke blocks until the UI thread has read the selection, so SelItem is set before
            ' its type is checked.
            Me.Invoke(New MethodInvoker(Sub() SelItem = DomainLB.SelectedItem))

            ' DomainLB holds Domain objects from LoadUsers plus possibly the machine-name string,
            ' and the item type picks directory search or local accounts.
            If SelItem.GetType Is GetType(Domain) Then

                _Domain = CType(SelItem, Domain)
                WriteInfo("-----> Selected Domain is " & _Domain.Name)

                ' On a domain controller only the first DNS label is kept, so "corp.example.com"
                ' becomes "corp".
                If IsHostADController(System.Environment.MachineName) = True Then
                    _SelectedDomain = _Domain.ToString.Split(".")(0)
                Else
                    _SelectedDomain = _Domain.ToString
                End If

                InvokeIfRequired(Me, Sub()
                                         ' The localized "User" text carries a %D% placeholder
                                         ' that is replaced with the chosen domain.
                                         UserLBL.Text = Localizer.Localize("User").Replace("%D%", _SelectedDomain)
                                     End Sub)

                ' The result collection is disposed by this Using, and each entry by the inner
                ' Using.
                Using UserCol As DirectoryServices.SearchResultCollection = GetDomainUsers(_Domain)

                For Each __user As DirectoryServices.SearchResult In UserCol

                    Using Usr As DirectoryServices.DirectoryEntry = __user.GetDirectoryEntry

                    If Usr IsNot Nothing Then

                        If Usr.SchemaClassName = "user" Then

                            ' A missing or empty sAMAccountName compares equal to String.Empty in
                            ' VB, so the entry name is used instead, with "CN=" removed
                            ' ("CN=jsmith" gives "jsmith").
                            If CStr(Usr.Properties("sAMAccountName").Value) <> String.Empty Then

                                UserDaten.Add(Usr.Properties("sAMAccountName").Value)
                                WriteInfo("-----> User in Domain found: " & CStr(Usr.Properties("sAMAccountName").Value))

                            Else

                                UserDaten.Add(Usr.Name.Replace("CN=", ""))
                                WriteInfo("-----> User in Domain found: " & Usr.Name)

                            End If

                        End If

                    End If

                    End Using

                Next

                End Using

            Else

                WriteInfo("-----> Selected Host is " & System.Environment.MachineName)

                _SelectedDomain = System.Environment.MachineName
                InvokeIfRequired(Me, Sub()
                                         UserLBL.Text = Localizer.Localize("User").Replace("%D%", _SelectedDomain)
                                     End Sub)

                For Each __user As DirectoryServices.DirectoryEntry In GetLocalUsers()
                    UserDaten.Add(__user.Name)
                    WriteInfo("-----> User on Host found: " & __user.Name)
                    ' Each local entry is disposed once its Name has been copied into UserDaten.
                    __user.Dispose()
                Next

            End If

            InvokeIfRequired(Me, Sub()
                                     ' All names are added in one AddRange after the search, and
                                     ' SelectedIndex -1 leaves nothing preselected.
                                     Me.UsersLB.Items.AddRange(UserDaten.ToArray)

                                     Me.UsersLB.SelectedIndex = -1
                                     Me.Cursor = Cursors.Default

                                 End Sub)

        Catch ex As Exception
            WriteInfo(ex.ToString)
            ' Resets the cursor on failure so the wait cursor set at the start does not stay.
            InvokeIfRequired(Me, Sub()
                                     Me.Cursor = Cursors.Default
                                 End Sub)
        End Try
    End Sub

    Private Sub UsersLB_MouseDoubleClick(sender As Object, e As EventArgs) Handles UsersLB.DoubleClick
        Try
            If UsersLB.SelectedItem Is Nothing Then Exit Sub
            Hide()
            ' SelectedItem is an Object holding a string account name, and it is converted
            ' implicitly here.
            _SelectedUser = UsersLB.SelectedItem
            WriteInfo("-----> User DBLClick on " & _SelectedUser)
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    Private Sub UserSelector_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try

            System.Threading.Thread.CurrentThread.CurrentUICulture = CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCulture

            Me.Text = $"{Localizer.Localize("SelectDomain")}/{Localizer.Localize("SelectUser")}"
            DomainLBL.Text = Localizer.Localize("SelectDomain")
            UserLBL.Text = Localizer.Localize("User").Replace("%D%", "?")

            ' TopMost and BringToFront keep the dialog above other windows while it is open.
            TopMost = True
            BringToFront()

            ' Exceptions from LoadUsers are logged inside the task, since nothing awaits it.
            Task.Factory.StartNew(Sub()
                                      Try
                                          LoadUsers()
                                      Catch ex As Exception
                                          WriteInfo(ex.ToString)
                                      End Try
                                  End Sub)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub


    Private Sub LoadUsers()
        Try

            Try
                InvokeIfRequired(Me, Sub()
                                         Me.Cursor = Cursors.WaitCursor
                                     End Sub)

                WriteInfo("-----> Serach Domains")

                ' Each domain is added through a separate marshalled call, so it shows in the list
                ' as soon as it is found.
                For Each Domain As Domain In GetAllDomains()

                    InvokeIfRequired(Me, Sub()
                                             DomainLB.Items.Add(Domain)
                                         End Sub)

                    WriteInfo("-----> Domain found: " & Domain.Forest.Name)

                Next
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try

        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try

        ' A separate Try lets the host entry still be added after domain enumeration fails, and
        ' Finally always restores the cursor.
        Try

            If IsHostADController(System.Environment.MachineName) = False Then

                InvokeIfRequired(Me, Sub()
                                         DomainLB.Items.Add(System.Environment.MachineName)
                                     End Sub)

                WriteInfo("-----> Host found: " & System.Environment.MachineName)

            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
        Finally
            InvokeIfRequired(Me, Sub()
                                     Me.Cursor = Cursors.Default
                                 End Sub)
        End Try


        ' Clears any selection so the user must double-click a domain to load its users.
        InvokeIfRequired(Me, Sub()
                                 DomainLB.SelectedIndex = -1
                             End Sub)

    End Sub

    ''' <summary>
    ''' Errors from InitializeComponent are logged rather than thrown to the caller.
    ''' </summary>
    Sub New()

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try

    End Sub

End Class
