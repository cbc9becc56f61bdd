' Provides the general filter for a wallboard design, where Skills, Agents and Languages are
' narrowed or left at "All", and a set of checkboxes chooses which kinds of items to show. The
' constructor localizes every caption, and the IsNew setter then applies the defaults for a new
' filter. Each "All" checkbox handler keeps its list in step, disabling and clearing it while
' "All" is checked. The Load handler repeats that clearing for new filters, so IsNew has to be set
' before the load event fires.
Imports wellevex.Localization

Public Class WallboardDesignerGeneralFilter

#Region " Methods "

    ''' <summary>
    ''' Each caption comes from Localizer by key, and the three "All" boxes share one key.
    ''' </summary>
    Private Sub SetUI()
        SkillsLBL.Text = Localizer.Localize("Skills")
        AgentsLBL.Text = Localizer.Localize("Agents")
        LanguagesLBL.Text = Localizer.Localize("Languages")

        UseAllAgentsCB.Text = Localizer.Localize("All")
        UseAllSkillsCB.Text = Localizer.Localize("All")
        UseAllLanguagesCB.Text = Localizer.Localize("All")

        ShowUnconfiguredUsersCheckEdit.Text = Localizer.Localize("ShowUnconfiguredUsers")
        ShowPhoneCallsCheckEdit.Text = Localizer.Localize("ShowPhoneCall")
        ShowEMailsCheckEdit.Text = Localizer.Localize("ShowEMail")
        ShowFaxesCheckEdit.Text = Localizer.Localize("ShowFax")
        ShowWebChatsCheckEdit.Text = Localizer.Localize("ShowWebChat")
        ShowManuallyClosedAlarmsCheckEdit.Text = Localizer.Localize("ShowManuallyClosedAlarms")
        ShowPrivateConversationsCheckEdit.Text = Localizer.Localize("ShowPrivateConversations")
        ShowQualifiedConversationsCheckEdit.Text = Localizer.Localize("ShowQualifiedConversations")
        ShowManualConversationsCheckEdit.Text = Localizer.Localize("ShowManualConversations")
    End Sub

#End Region

#Region " Properties "

    ' variable
    Private _isNew As Boolean

    ' get propertie
    Public Property IsNew() As Boolean
        Get
            Return _isNew
        End Get

        ' set propertie
        Set(ByVal Value As Boolean)
            ' The flag is stored first, and only a True value applies defaults; setting False
            ' leaves every box as it is.
            _isNew = Value

            If IsNew Then
                UseAllSkillsCB.Checked = True
                UseAllAgentsCB.Checked = True
                UseAllLanguagesCB.Checked = True
                ShowUnconfiguredUsersCheckEdit.Checked = False
                ShowPhoneCallsCheckEdit.Checked = True
                ShowEMailsCheckEdit.Checked = True
                ShowFaxesCheckEdit.Checked = True
                ShowWebChatsCheckEdit.Checked = True
                ShowManuallyClosedAlarmsCheckEdit.Checked = True
                ShowPrivateConversationsCheckEdit.Checked = True
                ShowQualifiedConversationsCheckEdit.Checked = True
                ShowManualConversationsCheckEdit.Checked = True
            End If
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
        ' SetUI writes to controls that InitializeComponent creates, so it has to run after it.
        SetUI()
    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' This handler belongs to the Skills box despite its name. Checking All disables the list and
    ''' drops any partial selection, while unchecking only re-enables the list, with nothing
    ''' selected.
    ''' </summary>
    Private Sub UseAllACDsCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UseAllSkillsCB.CheckedChanged
        SkillsValue.Enabled = Not UseAllSkillsCB.Checked

        If UseAllSkillsCB.Checked Then SkillsValue.UnSelectAll()
    End Sub

    Private Sub UseAllLanguagesCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UseAllLanguagesCB.CheckedChanged
        LanguagesValue.Enabled = Not UseAllLanguagesCB.Checked

        If UseAllLanguagesCB.Checked Then LanguagesValue.UnSelectAll()
    End Sub

    Private Sub UseAllAgentsCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UseAllAgentsCB.CheckedChanged
        AgentsValue.Enabled = Not UseAllAgentsCB.Checked

        If UseAllAgentsCB.Checked Then AgentsValue.UnSelectAll()
    End Sub

    ''' <summary>
    ''' If an "All" box was already checked, setting it again raises no CheckedChanged, so the lists
    ''' are cleared and disabled here as well.
    ''' </summary>
    Private Sub WallboardDesignerGeneralFilter_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If IsNew Then
            AgentsValue.UnSelectAll()
            AgentsValue.Enabled = False
            SkillsValue.UnSelectAll()
            SkillsValue.Enabled = False
            LanguagesValue.UnSelectAll()
            LanguagesValue.Enabled = False
        End If
    End Sub

#End Region

End Class
