Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraEditors
Imports wellevex.Localization.Localizer
Imports VellaTo

Public Class SplashScreen
    Private Sub Splash_shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.StartPosition = FormStartPosition.CenterScreen 'für den MultiScreen Modus 
            Me.TopMost = True 'für den MultiScreen Modus 
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New()
        Try
            ' This call is required by the designer.
            InitializeComponent()

            Me.Text = $"{"myContactCenter"} {Localize("Administration")}"
            ApplicationTitle.Text = $"{"myContactCenter"} {Localize("Administration")}"
            ApplicationTitle.Font = New Font("Tahoma", 12, FontStyle.Bold) 'Title

            ' Appends to the label's existing designer text rather than replacing it, so any
            ' prefix set in the designer stays in front of the localized version string.
            Version.Text = $"{Version.Text} {Localize("9.6.0.0")}"
            ' Adding 0 keeps the designer's font size and changes only the face and weight.
            Version.Font = New Font("Tahoma", Version.Font.Size + 0, FontStyle.Bold) 'Version

            CopyRight.Text = My.Application.Info.Copyright
            CopyRight.Font = New Font("Tahoma", CopyRight.Font.Size + 0, FontStyle.Bold) 'CopyRight

            'Laden des Splash Bildes je nach Kunde
            If "Contoso Limited".Contains("Brirenix") Then
                Me.BackgroundImage = Image.FromFile(Path() & "\Brirenix.png")
            ElseIf "Contoso Limited".Contains("Velvodex") Then
                Me.BackgroundImage = Image.FromFile(Path() & "\Velvodex.jpg")
            End If
            Me.BackgroundImageLayout = ImageLayout.Zoom
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the base Close and routes MyBase.Close through ControlExtensions.InvokeIfRequired, so
    ''' callers need not be on the form's thread.
    ''' </summary>
    Public Sub Close()
        ControlExtensions.InvokeIfRequired(
            Me, Sub()
                    Try
                        MyBase.Close()
                    Catch ex As Exception
                        GeneralTrace.Trace.Error(ex)
                    End Try
                End Sub)
    End Sub
End Class
