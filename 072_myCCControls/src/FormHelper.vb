' Shared client UI helpers. They set the DevExpress default, menu and print fonts to Tahoma, work
' out the wait before the next statistics update from server settings and stored timestamps, and
' center a hidden form on the screen under the mouse pointer before showing it. The module also
' holds one IconManager instance and a recordings folder path for callers to share. Each method
' catches its own exceptions, logs them with Trace.Error and does not rethrow.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports wellevex.Client
Imports wellevex.Localization
Imports System.Runtime.InteropServices
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.UserSkins
Imports DevExpress.XtraReports.UI
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports Microsoft.Win32
Imports DevExpress.XtraEditors.Repository
Imports wellevex.EMail.Client
Imports DevExpress.XtraGauges.Base
Imports OEMSettings.ProjectSpecifics.ProjectConstants
Imports VellaTo.FileTransfer
Imports IconManager
Imports VellaTo
Public Module FormHelper

    Public IconsManager As New IconManager.IconManager
    ''' <summary>
    ''' Built once, when the module is first used. The OEMPath() result becomes the folder between
    ''' the common documents folder and LocalRecordingsStore.
    ''' </summary>
    Public RecordingsDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & OEMPath() & "\LocalRecordingsStore"


    Public Sub SetFontFamily()
        Try
            ' Adding 0.0F keeps each font's current size, so only the family changes.
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultFont = New Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultFont.Size + 0.0F)
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultMenuFont = New Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultMenuFont.Size + 0.0F)
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultPrintFont = New Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultPrintFont.Size + 0.0F)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public Function getNextUpdateTimespan(API As ClientAPI) As TimeSpan
        Try
            ' Check if API ,ServerSettings and TimeStamps are valid 
            If ((API IsNot Nothing) AndAlso (API.ServerSettings IsNot Nothing)) Then
                ' Check if TimeStamps are valid
                If Not (API.TimeStamps Is Nothing) AndAlso (API.TimeStamps.Data.Count > 0) Then
                    ' Measures how old the newest stored timestamp is against server time, not the
                    ' local clock.
                    Dim TimeStampDiff As TimeSpan = wellevex.ServerTime.Now - API.TimeStamps.GetMaxTimeStamp
                    ' Example: with a 60 s entry width and a newest timestamp 5 s old, the result
                    ' is 65 s.
                    Return API.ServerSettings.StatisticsEntryWidth + TimeStampDiff
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Ten-second fallback, used when the API, its settings or its timestamps are missing or
        ' empty, or when anything above throws.
        Return New TimeSpan(0, 0, 10)
    End Function

    Public Sub ShowFormular(Form As XtraForm, Optional TopMost As Boolean = False)
        Try
            ' A form that is already visible is left alone. It is not moved, not brought forward
            ' and not made TopMost.
            If Not Form.Visible Then
                ' Set FormStartPosition explicitly to Manual
                Form.StartPosition = FormStartPosition.Manual

                ' Determine the screen where the mouse pointer is
                Dim CurrentScreen = System.Windows.Forms.Screen.FromPoint(Control.MousePosition)

                ' Calculate form position based on screen dimensions
                Dim x = CurrentScreen.Bounds.X + (CurrentScreen.Bounds.Width - Form.Width) / 2
                ' Example: on a 1920x1080 screen at X=1920, an 800x600 form gets x=2480 and y=240.
                ' The / operator yields Double, hence the CInt calls below.
                Dim y = CurrentScreen.Bounds.Y + (CurrentScreen.Bounds.Height - Form.Height) / 2

                ' Set form location
                Form.Location = New Point(CInt(x), CInt(y))

                ' Additional logic for showing form
                If Not Form.Visible Then
                    Form.Show()
                    Form.Focus()
                    Form.BringToFront()
                    Form.Activate()
                End If

                If TopMost Then
                    Form.TopMost = True
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


End Module
