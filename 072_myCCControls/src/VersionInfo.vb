' Shows a dialog that announces an available version, says whether the extended warranty still
' allows upgrading, and hands the user's notification choice back to the caller. The constructor
' stores the version, warranty state and expiry date, and localizes the title and button. The
' Shown handler then fills the labels from those fields. The Close button turns the checkbox state
' into the DialogResult.
Imports wellevex.Localization
Imports wellevex.Versioning

Public Class VersionInfo

    ''' <summary>
    ''' This default stays only until the constructor overwrites it; if Nothing is passed, the Shown
    ''' handler blanks the version label.
    ''' </summary>
    Private version As VersionNumber = New VersionNumber("9.6.0.0")

    ''' <summary>
    ''' True shows the upgrade-allowed text, False shows the expiry text, and any other value leaves
    ''' the label empty.
    ''' </summary>
    Private susOK As TriState = TriState.False

    ''' <summary>
    ''' Used only when susOK is False; only its date part is shown, in the short date format of the
    ''' current culture.
    ''' </summary>
    Private susExpiryDate As Date


    Public Sub New(version As VersionNumber, susOK As TriState, susExpiryDate AS DATE)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.version = version
        Me.susOK = susOK
        Me.susExpiryDate = susExpiryDate

        Me.Text = Localizer.Localize("Version")
        Me.CloseBTN.Text = Localizer.Localize("Close")
    End Sub

    ''' <summary>
    ''' The labels are filled on Shown, so they read the fields as the constructor set them.
    ''' </summary>
    Private Sub VersionInfo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.NewVersionLabel.Text = Localizer.Localize("A new version is available")
        If Not (version Is Nothing) Then
            Me.NewVersionNumberLabel.Text = Localizer.Localize("Version") & ": " & version.ToString
        Else
            Me.NewVersionNumberLabel.Text = String.Empty
        End If

        If susOK = TriState.True Then
            Me.SusOkLabel.Text = Localizer.Localize("Extended warranty is not expired. You can safely upgrade to this version")
        ElseIf susOK = TriState.False Then
            If "wellevex Limited".Contains("Brirenix") Then
                Me.SusOkLabel.Text = Localizer.Localize("Wartung endete am %1%, sie können nicht auf die aktuelle Version aktualisieren.").Replace("%1%", susExpiryDate.Date.ToShortDateString) & vbNewLine & "Bitte kontaktieren Sie ihren Partner die Deutsche Brirenix:" & vbNewLine & "Telefon: +49 (30) 555 0100" & vbNewLine & "E-Mail: kontakt@partner.example"
            Else
                ' Replace swaps every %1% for the same short date, so the expiry date appears
                ' twice in the message.
                Me.SusOkLabel.Text = Localizer.Localize("Extended warranty expires at %1%. From %1% on, you can't update your system. Please contact your reseller").Replace("%1%", susExpiryDate.Date.ToShortDateString)
            End If
        Else
            Me.SusOkLabel.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' The caller learns the checkbox state from DialogResult: checked gives OK and unchecked gives
    ''' Cancel.
    ''' </summary>
    Private Sub CloseBTN_Click(sender As Object, e As EventArgs) Handles CloseBTN.Click
        If KeepMeInformedCheckEdit.Checked Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' The caption follows the current choice: checked reads "Show always" and unchecked reads
    ''' "Show once per month".
    ''' </summary>
    Private Sub KeepMeInformedCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles KeepMeInformedCheckEdit.CheckedChanged
        If KeepMeInformedCheckEdit.Checked Then
            KeepMeInformedCheckEdit.Text = Localizer.Localize("Show always")
        Else
            KeepMeInformedCheckEdit.Text = Localizer.Localize("Show once per month")
        End If
    End Sub
End Class
