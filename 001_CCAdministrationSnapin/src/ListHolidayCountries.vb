' Fills a country selection dialog from a text file. After localizing the title, label and
' buttons, it reads the file line by line and lists the name from each line that contains an
' opening bracket. Any error is logged, and the dialog keeps whatever was listed before it.
Imports System.IO
Imports CCAdministrationShared

Public Class ListHolidayCountries

    Public Sub New(File As String)
        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Me.Text = wellevex.Localization.Localizer.Localize("Country")
            Me.CountryLBL.Text = wellevex.Localization.Localizer.Localize("SelectCountries")
            Me.BtnOK.Text = wellevex.Localization.Localizer.Localize("OK")
            Me.BtnCancel.Text = wellevex.Localization.Localizer.Localize("Cancel")
            Using sr As StreamReader = System.IO.File.OpenText(File)
            Do
                Dim Line As String = sr.ReadLine()

                If Not Line = String.Empty Then

                    If Line.Contains("[") Then
                        ' Keeps only the text before the first closing bracket and removes opening
                        ' brackets, so "[Austria] extra" becomes "Austria".
                        Line = Line.Split("]"c)(0)
                        Line = Line.Replace("[", "")
                        Me.CountryList.Items.Add(Line)
                    End If

                End If

            Loop Until sr.EndOfStream
            End Using
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub
End Class
