' User control that fills two dispatcher text boxes from local machine registry values at
' construction, then sets localized label text when it loads.
Imports VellaTo
Imports wellevex.Localization

Public Class FileParameters
    Inherits UserControl

    Private Reg As New RegistryManager(Microsoft.Win32.Registry.LocalMachine, RegistryPath.MCC)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' These assignments must follow InitializeComponent, which creates the text boxes.
        Dispatcher1.Text = Reg.String("Dispatcher1")
        Dispatcher2.Text = Reg.String("Dispatcher2")
        ' Add any initialization after the InitializeComponent() call.
        ParametersLBL.Font = New Font("Tahoma", 12)
    End Sub

    Private Sub FileParameters_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ParametersLBL.Text = Localizer.Localize("PBXConfig")
        ' Both registration labels use the same localized word, followed by 1 or 2.
        PBXMasterLBL.Text = Localizer.Localize("Registration") & "1"
        PBXStandbyLBL.Text = Localizer.Localize("Registration") & "2"
    End Sub
End Class
