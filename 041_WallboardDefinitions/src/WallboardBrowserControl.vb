Imports ProtoBuf
Imports wellevex.Localization

''' <summary>
''' Shows a web page, in the pattern of WallboardImageControl: the designer menu asks for the
''' address, which is serialized under protobuf tag 100.
''' </summary>
<Serializable(), ProtoContract()>
Public Class WallboardBrowserControl
    Inherits WallboardControl

    Private Browser As WebBrowser
    Private _URL As String = String.Empty

    Public Sub New()
        MyBase.New()
        Me.Name = MyBase.WallboardControlGUID
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
    Public Overrides ReadOnly Property TraceString() As String
        Get
            Return Trace.CreateString("Browser ", WallboardControlGUID, ", ", URL)
        End Get
    End Property

    ''' <summary>
    ''' The page shown; an empty address shows the placeholder background.
    ''' </summary>
    <ProtoMember(100), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
    Public Property URL As String
        Get
            Return _URL
        End Get
        Set(value As String)
            _URL = value
            Try
                If String.IsNullOrEmpty(_URL) Then Return
                If Browser Is Nothing Then
                    Browser = New WebBrowser With {.Dock = DockStyle.Fill, .ScriptErrorsSuppressed = True}
                    Controls.Add(Browser)
                    Me.BackgroundImage = Nothing
                End If
                Browser.Navigate(_URL)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Sub StopBrowsing()
        Try
            If Browser IsNot Nothing Then Browser.Stop()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MenuDesigner_Click(sender As Object, e As EventArgs) Handles MenuDesigner.ItemClick
        ControlPopupMenu.HidePopup()
        Dim Address As String = InputBox(Localizer.Localize("URL"), Localizer.Localize("Browser"), URL)
        If Not String.IsNullOrEmpty(Address) Then URL = Address
    End Sub

End Class
