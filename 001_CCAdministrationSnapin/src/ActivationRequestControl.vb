' Collects customer details for a licence activation request, sends the request through the
' AdminAPI, saves the returned request data to a .slf file, and applies activation keys read from
' .laf files. Assigning API resets every box to its localized placeholder and asks for licensing;
' the LicensingReceived reply then fills the boxes and the pay-by-use check boxes from the stored
' customer and licensing state. Each text box uses its localized label as a placeholder: focus
' clears it, leaving it empty restores it, and text equal to it paints the box light coral.
' checkSaveBTNState enables Save only when every required box holds real text and both combo flags
' are set. Server replies arrive as events and are marshalled to the UI thread before they touch
' controls or show dialogs.
Imports System.IO
Imports System.ComponentModel
Imports VellaTo
Imports wellevex
Imports wellevex.LicensingFramework
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization
Imports CCAdministrationShared
Imports DevExpress.XtraEditors

''' <summary>
''' Controls for requesting activation request data
''' </summary>
''' <remarks></remarks>
Public Class ActivationRequestControl
    ''' <summary>
    ''' Set by TitleCB_SelectedIndexChanged and never cleared in this class. checkSaveBTNState needs
    ''' it True, because the title combo has no placeholder text to compare against.
    ''' </summary>
    Dim titleSelected As Boolean = False
    ''' <summary>
    ''' Set by ReasonCB_SelectedIndexChanged, not by the reseller text box, and never cleared here.
    ''' It is the second combo flag that checkSaveBTNState requires.
    ''' </summary>
    Dim resellerSelected As Boolean = False

    ''' <summary>
    ''' Creates a new instance of an ActivationRequestControl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SaveButton.Enabled = False
        ' The title combo starts coral as its "nothing chosen" marker, and
        ' TitleCB_SelectedIndexChanged resets it. Save stays disabled until checkSaveBTNState
        ' enables it.
        Me.TitleCB.BackColor = Color.LightCoral
    End Sub

    ''' <summary>
    ''' WithEvents lets the Handles _API clauses below rebind to whichever object is assigned
    ''' through API, so a replaced object no longer reaches these handlers.
    ''' </summary>
    Private WithEvents _API As AdminAPI
    ''' <summary>
    ''' Gets or sets the IAdminAPI object for this control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property API() As AdminAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AdminAPI)
            _API = value
            ' SetUI runs even when value is Nothing, so clearing API still resets the form. It is
            ' started before Request_Licensing so that the reset to placeholders is begun before
            ' the licensing reply can refill the boxes.
            SetUI()
            If API Is Nothing Then Return

            ' The reply comes back as LicensingReceived, which leads to ApplyCustomerData.
            API.Request_Licensing()
        End Set
    End Property

    Private Sub SetUI()
        Try
            ' Control updates are posted to the UI thread. Exceptions inside the posted delegate
            ' are logged there, because the outer Try only covers posting it.
            Me.BeginInvokeIfRequired(Sub()
                                         Try

                                             _SetUI()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the labels and combo lists and writes every text box back to its placeholder, which
    ''' discards anything typed. Each Text assignment raises that box's EditValueChanged handler,
    ''' which paints the box coral.
    ''' </summary>
    Private Sub _SetUI()
        Try
            ' LABELS
            CompanyNameLBL.Text = Localizer.Localize("CompanyName")
            StreetLBL.Text = Localizer.Localize("Street")
            NumberLBL.Text = Localizer.Localize("Number")
            ZIPLBL.Text = Localizer.Localize("ZIP")
            CityLBL.Text = Localizer.Localize("City")
            CountryLBL.Text = Localizer.Localize("Country")
            WWWLBL.Text = Localizer.Localize("WWW")
            FirstNameLBL.Text = Localizer.Localize("FirstName")
            LastNameLBL.Text = Localizer.Localize("LastName")
            EMailLBL.Text = Localizer.Localize("EMail")
            PhoneLBL.Text = Localizer.Localize("PhoneNumber")
            ResellerLBL.Text = Localizer.Localize("Reseller")
            SaveButton.Text = Localizer.Localize("Save")
            ApplyButton.Text = Localizer.Localize("Apply")
            Me.Text = Localizer.Localize("Activation")
            TitleLBL.Text = Localizer.Localize("Title")
            ReasonLBL.Text = Localizer.Localize("ActivationReason")

            ' TITLE COMBO BOX

            TitleCB.Properties.Items.Clear()

            ' These are the only two title items, so _ApplyCustomerData can match a stored title
            ' against them by substring and CreateCustomer sends one of these localized texts.
            TitleCB.Properties.Items.Add(Localizer.Localize("Mister"))
            TitleCB.Properties.Items.Add(Localizer.Localize("Misses"))

            ' REASON COMBO BOX

            ReasonCB.Properties.Items.Clear()
            ' Adds one entry for each ActivationReason value, in enum order, wrapped in
            ' DisplayActivationReason so that SaveButton_Click can cast SelectedItem back and read
            ' the enum value.
            For Each o As ActivationReason In [Enum].GetValues(GetType(ActivationReason))
                Dim d As New DisplayActivationReason With {.ActivationReason = o}
                ReasonCB.Properties.Items.Add(d)
            Next
            ' Moving to index 0 raises ReasonCB_SelectedIndexChanged when the index changes, which
            ' sets resellerSelected, so a reason is preselected and needs no user action.
            ReasonCB.SelectedIndex = 0

            ' TEXT BOX

            CompanyNameTB.Text = Localizer.Localize("CompanyName")
            StreetTB.Text = Localizer.Localize("Street")
            NumberTB.Text = Localizer.Localize("Number")
            ZIPTB.Text = Localizer.Localize("ZIP")
            CityTB.Text = Localizer.Localize("City")
            CountryTB.Text = Localizer.Localize("Country")
            WWWTB.Text = Localizer.Localize("WWW")
            FirstNameTB.Text = Localizer.Localize("FirstName")
            LastNameTB.Text = Localizer.Localize("LastName")
            EMailTB.Text = Localizer.Localize("EMail")
            PhoneTB.Text = Localizer.Localize("PhoneNumber")
            ResellerTB.Text = Localizer.Localize("Reseller")
            SaveButton.Text = Localizer.Localize("Save")
            ApplyButton.Text = Localizer.Localize("Apply")
            Me.Text = Localizer.Localize("Activation")

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


#Region "SaveButton"
    ''' <summary>
    ''' Builds the customer from the boxes and sends the request. The request data itself arrives
    ''' later through ActivationRequestReceived, which offers to save it.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Dim c = CreateCustomer()
        ' The cast holds because _SetUI fills ReasonCB only with DisplayActivationReason items.
        Dim d As DisplayActivationReason = DirectCast(ReasonCB.SelectedItem, DisplayActivationReason)

        ' Pay-by-use is checked first and wins. The CheckedChanged handlers keep at most one of
        ' the two boxes checked, and neither checked sends Mode.KeyUsage without a server type.
        If Me.ActivateAsPayByUseCheckEdit.Checked = True Then
            Me.API.Request_ActivationRequest(d.ActivationReason, wellevex.LicensingFramework.Mode.PayPerUse, c, LicensingFramework.ServerType.Production)

        ElseIf Me.ActivateAsPayByUseStandbyCheckEdit.Checked = True Then
            Me.API.Request_ActivationRequest(d.ActivationReason, wellevex.LicensingFramework.Mode.PayPerUse, c, LicensingFramework.ServerType.Standby)
        Else
            Me.API.Request_ActivationRequest(d.ActivationReason, wellevex.LicensingFramework.Mode.KeyUsage, c)
        End If
    End Sub
#End Region

#Region "ApplyButton"
    ''' <summary>
    ''' Only the first line of the chosen .laf file is read and passed on as the activation key.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Using d As New OpenFileDialog
            d.Filter = "License Activation | *.laf"
            If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim key As String
                Using s As New StreamReader(File.OpenRead(d.FileName))
                    key = s.ReadLine
                    ' The outcome arrives as ActivationKeyApplyResultReceived. Request_Licensing
                    ' then refreshes licensing, so LicensingReceived refills the customer boxes
                    ' and check boxes to reflect the new key.
                    API.ApplyActivationKey(key)
                    API.Request_Licensing()
                End Using
            End If
        End Using
    End Sub
#End Region

#Region "Apply customer data"

    ''' <summary>
    ''' Runs on the UI thread after each licensing reply. It fills the customer boxes first and then
    ''' sets the pay-by-use check boxes from the licensing mode.
    ''' </summary>
    Private Sub ApplyCustomerData()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _ApplyCustomerData()
                                             ' Mode.KeyUsage clears only the pay-by-use box. The
                                             ' standby box is left as it is.
                                             If Me.API.Licensing.LicensingState.Mode = Mode.KeyUsage Then
                                                 Me.ActivateAsPayByUseCheckEdit.CheckState = CheckState.Unchecked
                                             ElseIf Me.API.Licensing.LicensingState.Mode = Mode.PayPerUse Then
                                                 Me.ActivateAsPayByUseCheckEdit.CheckState = CheckState.Checked
                                                 ' Order matters here. Checking pay-by-use above
                                                 ' fires its handler, which clears standby, and
                                                 ' checking standby then fires the other handler,
                                                 ' which clears pay-by-use. So PayPerUse with Standby
                                                 ' ends with only the standby box checked, and with
                                                 ' any other server type only the pay-by-use box is
                                                 ' checked, which matches the branches in
                                                 ' SaveButton_Click.
                                                 If Me.API.Licensing.LicensingState.ServerType = LicensingFramework.ServerType.Standby Then
                                                     Me.ActivateAsPayByUseStandbyCheckEdit.Checked = True
                                                 Else
                                                     Me.ActivateAsPayByUseStandbyCheckEdit.Checked = False
                                                 End If
                                             End If
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the stored customer into the boxes. With no licensing or no customer it returns early
    ''' and the placeholders stay. Each assignment raises EditValueChanged, which recolours the box
    ''' and rechecks Save.
    ''' </summary>
    Private Sub _ApplyCustomerData()
        Try
            Dim c As Customer

            If Me.API.Licensing Is Nothing OrElse Me.API.Licensing.Customer Is Nothing Then Return
            c = Me.API.Licensing.Customer

            ' Picks the first title item whose text contains the stored title. An empty stored
            ' title matches the first item, since every string contains the empty string. A
            ' changed selection raises TitleCB_SelectedIndexChanged, which sets titleSelected.
            For Each e In Me.TitleCB.Properties.Items
                If e.ToString.Contains(c.Title) Then
                    Me.TitleCB.SelectedItem = e
                    Exit For
                End If
            Next
            Me.CityTB.Text = c.City
            Me.CompanyNameTB.Text = c.Company
            Me.CountryTB.Text = c.Country
            Me.EMailTB.Text = c.Email
            Me.FirstNameTB.Text = c.FirstName
            Me.LastNameTB.Text = c.LastName
            Me.PhoneTB.Text = c.Phone
            Me.ResellerTB.Text = c.Reseller
            Me.StreetTB.Text = c.Street
            Me.NumberTB.Text = c.StreetNumber
            Me.WWWTB.Text = c.Website
            Me.ZIPTB.Text = c.ZIPCode
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Activation request result"

    ''' <summary>
    ''' Builds the customer only from the current box texts, and only the ID comes from licensing. A
    ''' box that still shows its placeholder is copied as that text.
    ''' </summary>
    Private Function CreateCustomer() As Customer

        Dim customer As New Customer()

        ' The billing ID is never taken from the form and is always sent empty.
        customer.BillingCustomerID = String.Empty

        customer.City = CityTB.Text
        customer.Company = CompanyNameTB.Text
        customer.Country = CountryTB.Text
        customer.ID = GetCustomerID()
        customer.Email = EMailTB.Text
        customer.FirstName = FirstNameTB.Text
        customer.LastName = LastNameTB.Text
        customer.Phone = PhoneTB.Text
        customer.Reseller = ResellerTB.Text
        customer.Street = StreetTB.Text
        customer.StreetNumber = NumberTB.Text
        ' CStr of the selected item gives the localized title text chosen in TitleCB.
        customer.Title = CStr(TitleCB.SelectedItem)
        customer.Website = WWWTB.Text
        customer.ZIPCode = ZIPTB.Text

        Return customer
    End Function

    ''' <summary>
    ''' Any failure along API.Licensing.Customer, such as a Nothing at any step, is caught and
    ''' yields 0. A new customer is therefore sent with ID 0.
    ''' </summary>
    Private Function GetCustomerID() As Integer
        Try
            Return API.Licensing.Customer.ID
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A result of Successfully leads to a save dialog. Every other result shows the localized
    ''' error text with %1% replaced by the localized name of the result.
    ''' </summary>
    Private Sub _API_ActivationRequestReceived(ByVal sender As Object, ByVal e As wellevex.ActivationRequestEventArgs) Handles _API.ActivationRequestReceived
        Select Case e.ActivationRequestResult
            Case GetActivationRequestResult.Successfully
                ' The customer is rebuilt from the boxes here only to name the file. It reflects
                ' the texts at the time of the reply.
                ' The dialog must be shown on the UI thread. False overwrites an existing file
                ' instead of appending.
                Me.InvokeIfRequired(Sub()
                                        Dim c = CreateCustomer()
                                        ' The suggested name comes from
                                        ' GetActivationRequestFileName, and the dialog opens on
                                        ' the desktop.
                                        Dim d As New SaveFileDialog With {
                                            .Filter = "Activation Request (*.slf)|*.slf",
                                            .FileName = $"{GetActivationRequestFileName(c)}.slf",
                                            .FilterIndex = 1,
                                            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop,
                                            .Title = Localizer.Localize("Save"),
                                            .CheckFileExists = False,
                                            .CheckPathExists = True
                                        }
                                        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                                            Using s As New StreamWriter(d.FileName, False)
                                                ' e.Data is written as a single line. Nothing is
                                                ' written when the dialog is cancelled.
                                                s.WriteLine(e.Data)
                                            End Using
                                        End If
                                    End Sub)
            Case Else
                ' The message box is shown through InvokeIfRequired because the event may be
                ' raised off the UI thread.
                Me.InvokeIfRequired(Sub() XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("ACTIVATIONREQUESTERROR").Replace("%1%", Localizer.Localize(e.ActivationRequestResult)), Localizer.Localize("ERROR"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation))
        End Select
    End Sub

    ''' <summary>
    ''' Builds the name from Company, then " Standby" when the server configuration, not the check
    ''' boxes, says Standby, then a space, the day and month padded to two digits, the year
    ''' unpadded, a space and the server version. For example, with Company "Example", a standby
    ''' server, day 7, month 9 and version V, the name reads "Example Standby 0709" followed by the
    ''' year, a space and V.
    ''' </summary>
    Private Function GetActivationRequestFileName(customer As Customer) As String
        Dim r = customer.Company
        If API.ServerConfiguration.ServerType = wellevex.ServerType.Standby Then
            r &= " Standby"
        End If
        r &= String.Format(" {0:00}{1:00}{2} {3}", ServerTime.Now.Day, ServerTime.Now.Month, ServerTime.Now.Year, API.ServerConfiguration.Version)

        Return r
    End Function
#End Region


    ''' <summary>
    ''' Every licensing reply refills the form, including the one requested when API is set and the
    ''' one requested after a key is applied.
    ''' </summary>
    Private Sub API_LicensingReceived(ByVal sender As Object, ByVal e As wellevex.Client.LicensingEventArgs) Handles _API.LicensingReceived
        ApplyCustomerData()
    End Sub

    ''' <summary>
    ''' Enables Save only when every text box except WWWTB differs from its placeholder and is
    ''' non-empty, and both titleSelected and resellerSelected are True. Typing the exact label text
    ''' therefore counts as unfilled. For example, if City still shows its localized label, Save
    ''' stays disabled even when everything else is filled.
    ''' </summary>
    Private Sub checkSaveBTNState()
        If Not CompanyNameTB.Text = Localizer.Localize("CompanyName") _
            AndAlso Not StreetTB.Text = Localizer.Localize("Street") _
            AndAlso Not NumberTB.Text = Localizer.Localize("Number") _
            AndAlso Not ZIPTB.Text = Localizer.Localize("ZIP") _
            AndAlso Not CityTB.Text = Localizer.Localize("City") _
            AndAlso Not CountryTB.Text = Localizer.Localize("Country") _
            AndAlso titleSelected = True _
            AndAlso resellerSelected = True _
            AndAlso Not FirstNameTB.Text = Localizer.Localize("FirstName") _
            AndAlso Not LastNameTB.Text = Localizer.Localize("LastName") _
            AndAlso Not StreetTB.Text = Localizer.Localize("Street") _
            AndAlso Not EMailTB.Text = Localizer.Localize("EMail") _
            AndAlso Not PhoneTB.Text = Localizer.Localize("PhoneNumber") _
            AndAlso Not ResellerTB.Text = Localizer.Localize("Reseller") _
            AndAlso Not String.IsNullOrEmpty(CompanyNameTB.Text) _
            AndAlso Not String.IsNullOrEmpty(StreetTB.Text) _
            AndAlso Not String.IsNullOrEmpty(NumberTB.Text) _
            AndAlso Not String.IsNullOrEmpty(ZIPTB.Text) _
            AndAlso Not String.IsNullOrEmpty(CityTB.Text) _
            AndAlso Not String.IsNullOrEmpty(CountryTB.Text) _
            AndAlso Not String.IsNullOrEmpty(FirstNameTB.Text) _
            AndAlso Not String.IsNullOrEmpty(LastNameTB.Text) _
            AndAlso Not String.IsNullOrEmpty(StreetTB.Text) _
            AndAlso Not String.IsNullOrEmpty(EMailTB.Text) _
            AndAlso Not String.IsNullOrEmpty(PhoneTB.Text) _
            AndAlso Not String.IsNullOrEmpty(ResellerTB.Text) Then
            Me.InvokeIfRequired(Sub() SaveButton.Enabled = True)
        Else
            Me.InvokeIfRequired(Sub() SaveButton.Enabled = False)
        End If
    End Sub

    ''' <summary>
    ''' Pattern shared by each EditValueChanged handler below. Text equal to the placeholder paints
    ''' the box coral and skips the Save check, and the focus handlers further down run that check
    ''' afterwards, so Save is still updated.
    ''' </summary>
    Private Sub CompanyNameTB_EditValueChanged(sender As Object, e As EventArgs) Handles CompanyNameTB.EditValueChanged
        If CompanyNameTB.Text = Localizer.Localize("CompanyName") Then
            CompanyNameTB.BackColor = Color.LightCoral
        Else
            CompanyNameTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub StreetTB_EditValueChanged(sender As Object, e As EventArgs) Handles StreetTB.EditValueChanged
        If StreetTB.Text = Localizer.Localize("Street") Then
            StreetTB.BackColor = Color.LightCoral
        Else
            StreetTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub NumberTB_EditValueChanged(sender As Object, e As EventArgs) Handles NumberTB.EditValueChanged
        If NumberTB.Text = Localizer.Localize("Number") Then
            NumberTB.BackColor = Color.LightCoral
        Else
            NumberTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub


    Private Sub ZIPTB_EditValueChanged(sender As Object, e As EventArgs) Handles ZIPTB.EditValueChanged
        If ZIPTB.Text = Localizer.Localize("ZIP") Then
            ZIPTB.BackColor = Color.LightCoral
        Else
            ZIPTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub CityTB_EditValueChanged(sender As Object, e As EventArgs) Handles CityTB.EditValueChanged
        If CityTB.Text = Localizer.Localize("City") Then
            CityTB.BackColor = Color.LightCoral
        Else
            CityTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub CountryTB_EditValueChanged(sender As Object, e As EventArgs) Handles CountryTB.EditValueChanged
        If CountryTB.Text = Localizer.Localize("Country") Then
            CountryTB.BackColor = Color.LightCoral
        Else
            CountryTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    ''' <summary>
    ''' Any selection change clears the coral marker and sets titleSelected. Nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Private Sub TitleCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TitleCB.SelectedIndexChanged
        TitleCB.ResetBackColor()
        titleSelected = True
        checkSaveBTNState()
    End Sub

    Private Sub FirstNameTB_EditValueChanged(sender As Object, e As EventArgs) Handles FirstNameTB.EditValueChanged
        If FirstNameTB.Text = Localizer.Localize("FirstName") Then
            FirstNameTB.BackColor = Color.LightCoral
        Else
            FirstNameTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub LastNameTB_EditValueChanged(sender As Object, e As EventArgs) Handles LastNameTB.EditValueChanged
        If LastNameTB.Text = Localizer.Localize("LastName") Then
            LastNameTB.BackColor = Color.LightCoral
        Else
            LastNameTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub


    Private Sub EMailTB_EditValueChanged(sender As Object, e As EventArgs) Handles EMailTB.EditValueChanged
        If EMailTB.Text = Localizer.Localize("EMail") Then
            EMailTB.BackColor = Color.LightCoral
        Else
            EMailTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    Private Sub PhoneTB_EditValueChanged(sender As Object, e As EventArgs) Handles PhoneTB.EditValueChanged
        If PhoneTB.Text = Localizer.Localize("PhoneNumber") Then
            PhoneTB.BackColor = Color.LightCoral
        Else
            PhoneTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

    ''' <summary>
    ''' ReasonCB, not the reseller text box, drives resellerSelected, and _SetUI already selects
    ''' index 0.
    ''' </summary>
    Private Sub ReasonCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ReasonCB.SelectedIndexChanged
        ReasonCB.ResetBackColor()
        resellerSelected = True
        checkSaveBTNState()
    End Sub

    Private Sub ResellerTB_EditValueChanged(sender As Object, e As EventArgs) Handles ResellerTB.EditValueChanged
        If ResellerTB.Text = Localizer.Localize("Reseller") Then
            ResellerTB.BackColor = Color.LightCoral
        Else
            ResellerTB.ResetBackColor()
            checkSaveBTNState()
        End If
    End Sub

#Region "Click and Validating events "

    ''' <summary>
    ''' Handles GotFocus despite its name. The placeholder is cleared so the user types into an
    ''' empty box. Clearing raises EditValueChanged, and the empty text then keeps Save disabled.
    ''' </summary>
    Private Sub CompanyNameTB_Click(sender As Object, e As EventArgs) Handles CompanyNameTB.GotFocus
        If CompanyNameTB.Text = Localizer.Localize("CompanyName") Then
            CompanyNameTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    ''' <summary>
    ''' Only CompanyNameTB uses Validating. The other boxes use LostFocus, but either way an empty
    ''' box gets its placeholder back, which paints it coral through EditValueChanged.
    ''' </summary>
    Private Sub CompanyNameTB_Validating(sender As Object, e As CancelEventArgs) Handles CompanyNameTB.Validating
        If CompanyNameTB.Text = String.Empty Then
            CompanyNameTB.Text = Localizer.Localize("CompanyName")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub StreetTB_Click(sender As Object, e As EventArgs) Handles StreetTB.GotFocus
        If StreetTB.Text = Localizer.Localize("Street") Then
            StreetTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    ''' <summary>
    ''' Handles LostFocus despite its name. It follows the same restore-then-check pattern as the
    ''' Company handler.
    ''' </summary>
    Private Sub StreetTB_Validating(sender As Object, e As EventArgs) Handles StreetTB.LostFocus
        If StreetTB.Text = String.Empty Then
            StreetTB.Text = Localizer.Localize("Street")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub NumberTB_Click(sender As Object, e As EventArgs) Handles NumberTB.GotFocus
        If NumberTB.Text = Localizer.Localize("Number") Then
            NumberTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub NumberTB_Validating(sender As Object, e As EventArgs) Handles NumberTB.LostFocus
        If NumberTB.Text = String.Empty Then
            NumberTB.Text = Localizer.Localize("Number")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub ZIPTB_Click(sender As Object, e As EventArgs) Handles ZIPTB.GotFocus
        If ZIPTB.Text = Localizer.Localize("ZIP") Then
            ZIPTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub ZIPTB_Validating(sender As Object, e As EventArgs) Handles ZIPTB.LostFocus
        If ZIPTB.Text = String.Empty Then
            ZIPTB.Text = Localizer.Localize("ZIP")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub CityTB_Click(sender As Object, e As EventArgs) Handles CityTB.GotFocus
        If CityTB.Text = Localizer.Localize("City") Then
            CityTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub CityTB_Validating(sender As Object, e As EventArgs) Handles CityTB.LostFocus
        If CityTB.Text = String.Empty Then
            CityTB.Text = Localizer.Localize("City")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub CountryTB_Click(sender As Object, e As EventArgs) Handles CountryTB.GotFocus
        If CountryTB.Text = Localizer.Localize("Country") Then
            CountryTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub CountryTB_Validating(sender As Object, e As EventArgs) Handles CountryTB.LostFocus
        If CountryTB.Text = String.Empty Then
            CountryTB.Text = Localizer.Localize("Country")
        End If
        checkSaveBTNState()
    End Sub


    ''' <summary>
    ''' WWWTB follows the same placeholder pattern, but checkSaveBTNState does not test it, so the
    ''' website is not required for Save.
    ''' </summary>
    Private Sub WWWTB_Click(sender As Object, e As EventArgs) Handles WWWTB.GotFocus
        If WWWTB.Text = Localizer.Localize("WWW") Then
            WWWTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub WWWTB_Validating(sender As Object, e As EventArgs) Handles WWWTB.LostFocus
        If WWWTB.Text = String.Empty Then
            WWWTB.Text = Localizer.Localize("WWW")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub FirstNameTB_Click(sender As Object, e As EventArgs) Handles FirstNameTB.GotFocus
        If FirstNameTB.Text = Localizer.Localize("FirstName") Then
            FirstNameTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub FirstNameTB_Validating(sender As Object, e As EventArgs) Handles FirstNameTB.LostFocus
        If FirstNameTB.Text = String.Empty Then
            FirstNameTB.Text = Localizer.Localize("FirstName")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub LastNameTB_Click(sender As Object, e As EventArgs) Handles LastNameTB.GotFocus
        If LastNameTB.Text = Localizer.Localize("LastName") Then
            LastNameTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub LastNameTB_Validating(sender As Object, e As EventArgs) Handles LastNameTB.LostFocus
        If LastNameTB.Text = String.Empty Then
            LastNameTB.Text = Localizer.Localize("LastName")
        End If
        checkSaveBTNState()
    End Sub


    Private Sub EMailTB_Click(sender As Object, e As EventArgs) Handles EMailTB.GotFocus
        If EMailTB.Text = Localizer.Localize("EMail") Then
            EMailTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub EMailTB_Validating(sender As Object, e As EventArgs) Handles EMailTB.LostFocus
        If EMailTB.Text = String.Empty Then
            EMailTB.Text = Localizer.Localize("EMail")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub PhoneTB_Click(sender As Object, e As EventArgs) Handles PhoneTB.GotFocus
        If PhoneTB.Text = Localizer.Localize("PhoneNumber") Then
            PhoneTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub PhoneTB_Validating(sender As Object, e As EventArgs) Handles PhoneTB.LostFocus
        If PhoneTB.Text = String.Empty Then
            PhoneTB.Text = Localizer.Localize("PhoneNumber")
        End If
        checkSaveBTNState()
    End Sub

    Private Sub ResellerTB_Click(sender As Object, e As EventArgs) Handles ResellerTB.GotFocus
        If ResellerTB.Text = Localizer.Localize("Reseller") Then
            ResellerTB.Text = String.Empty
        End If
        checkSaveBTNState()
    End Sub
    Private Sub ResellerTB_Validating(sender As Object, e As EventArgs) Handles ResellerTB.LostFocus
        If ResellerTB.Text = String.Empty Then
            ResellerTB.Text = Localizer.Localize("Reseller")
        End If
        checkSaveBTNState()
    End Sub

#End Region

    ''' <summary>
    ''' Reports the result for the key sent by ApplyButton_Click. Only AddedSuccessfully counts as
    ''' success, and any other result fills %1% in the error text with its localized name.
    ''' </summary>
    Private Sub _API_ActivationKeyApplyResultReceived(sender As Object, e As ActivationKeyApplyResultEventArgs) Handles _API.ActivationKeyApplyResultReceived
        Me.InvokeIfRequired(Sub()
                                If e.Result = ApplyActivationKeyResult.AddedSuccessfully Then
                                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("APPLYACTIVATIONSUCCESS"), Localizer.Localize("SUCCESS"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("APPLYACTIVATIONERROR").Replace("%1%", Localizer.Localize(e.Result)), Localizer.Localize("ERROR"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End Sub)
    End Sub

    ''' <summary>
    ''' Keeps the two pay-by-use boxes from both being checked. Unchecking the other box raises that
    ''' box's handler, which does nothing when unchecked, so the pair cannot loop.
    ''' </summary>
    Private Sub ActivateAsPayByUseCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles ActivateAsPayByUseCheckEdit.CheckedChanged
        If Me.ActivateAsPayByUseCheckEdit.Checked Then
            Me.ActivateAsPayByUseStandbyCheckEdit.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the handler above. Checking standby clears plain pay-by-use, so SaveButton_Click
    ''' sees at most one of them checked.
    ''' </summary>
    Private Sub ActivateAsPayByUseStandbyCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles ActivateAsPayByUseStandbyCheckEdit.CheckedChanged
        If Me.ActivateAsPayByUseStandbyCheckEdit.Checked Then
            Me.ActivateAsPayByUseCheckEdit.Checked = False
        End If
    End Sub
End Class
