' Sets localized captions on the form's labels and checkbox during construction, and turns the
' three maximum-qualification inputs off while the escalation-levels checkbox is ticked.
Imports wellevex.Localization

Public Class WallboardDesignerSpecialFilter
    Public Property IsNew As Boolean = False

    Private Sub SetUI()
        MaxLanguageQualificationLBL.Text = Localizer.Localize("MaxLanguageQualification")
        MaxInboundQualificationLBL.Text = Localizer.Localize("MaxInboundQualification")
        MaxOutboundQualificationLBL.Text = Localizer.Localize("MaxOutboundQualification")
        TimespanLBL.Text = Localizer.Localize("UseValuesInTimeSpan")
        DateTimeStampsLBL.Text = Localizer.Localize("UseValuesBetweenTimeStamps")
        UseMaxEscaltionLevelsCB.Text = Localizer.Localize("UseMaxEscalationLevels")
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because the labels it sets are created there.
        SetUI()
    End Sub

    ''' <summary>
    ''' The three inputs stay editable only while the checkbox is clear; this runs on each toggle
    ''' but not at construction, so the starting state comes from the designer settings.
    ''' </summary>
    Private Sub UseMaxEscaltionLevelCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseMaxEscaltionLevelsCB.CheckedChanged
        MaxLanguageQualificationValue.Enabled = Not UseMaxEscaltionLevelsCB.Checked
        MaxInboundQualificationValue.Enabled = Not UseMaxEscaltionLevelsCB.Checked
        MaxOutboundQualificationValue.Enabled = Not UseMaxEscaltionLevelsCB.Checked
    End Sub
End Class
