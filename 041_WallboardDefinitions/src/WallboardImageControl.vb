' Shows an image kept as raw bytes in a wallboard control, serialized with protobuf as member 100.
' Setting ImageToShow decodes the bytes into a picture box that fills the control. With no bytes,
' it docks nothing and shows a built-in placeholder as the background. The designer context menu
' reads a chosen file and passes its bytes through the same property. Mouse and drag-feedback
' events from the picture box are forwarded to the base control so clicks on the image act like
' clicks on the control.
Imports wellevex.Tracing
Imports myCCControls
Imports System.Drawing
Imports ProtoBuf
Imports System.IO
Imports wellevex.Defaults
Imports wellevex.Localization
Imports IconManager

<Serializable(), ProtoContract()> _
Public Class WallboardImageControl
    Inherits WallboardControl


    ''' <summary>
    ''' convert Trace of Image file to String
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property TraceString() As String
        Get
            Return Trace.CreateString("Image ", WallboardControlGUID, ", ", Me.ImageToShow, ", Value: ", Me.Text)
        End Get
    End Property

    ''' <summary>
    ''' An empty array means no image.
    ''' </summary>
    Private _ImageToShow As Byte() = New Byte() {}

    ''' <summary>
    ''' property for remote properties
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <ProtoMember(100), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property ImageToShow() As Byte()
        Get
            Return _ImageToShow
        End Get
        Set(ByVal Value As Byte())
            _ImageToShow = Value
            ' Nothing and a zero-length array are treated alike. The picture box is undocked,
            ' keeping the zero size given in the constructor, and the placeholder resource becomes
            ' the background.
            If _ImageToShow Is Nothing OrElse _ImageToShow.Length = 0 Then
                PictureBox1.Dock = DockStyle.None
                Me.BackgroundImage = My.Resources.Image
            Else
                If Not PictureBox1 Is Nothing Then
                    Me.BackgroundImage = Nothing
                    PictureBox1.Dock = DockStyle.Fill
                    ' The old image is disposed only after the new one is assigned, so the box
                    ' never holds a disposed bitmap.
                    Dim oldImage As Image = PictureBox1.Image
                    ' The MemoryStream is left open because a GDI+ image created from a stream
                    ' needs that stream for the image's lifetime.
                    PictureBox1.Image = Bitmap.FromStream(New MemoryStream(_ImageToShow))
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' standard constructor for wallboard control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        Try
            ' This call is required by the designer.
            InitializeComponent()
            ' The control's name matches the GUID given by the base class.
            Me.Name = MyBase.WallboardControlGUID
            ' The picture box stays zero-sized until an image is set and it is docked to fill the
            ' control.
            Me.PictureBox1.Size = New Size(0, 0)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub MenuDesigner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDesigner.ItemClick
        ' The popup is closed before the modal file dialog opens.
        ControlPopupMenu.HidePopup()
        Try
            If OpenFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim _ImageToShow As Byte() = New Byte() {}
                ' ReDim takes the upper bound, so the array holds Length + 1 bytes and the last
                ' one stays zero. The stream from OpenFile() opens at position 0.
                Using fileStream As Stream = OpenFile.OpenFile()
                    ReDim _ImageToShow(fileStream.Length)
                    fileStream.Read(_ImageToShow, 0, fileStream.Length)
                End Using
                ' Assigning through the property rather than the field makes the image decode and
                ' display.
                Me.ImageToShow = _ImageToShow


            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Nothing is refreshed here because the image changes only when ImageToShow is set.
    ''' </summary>
    Public Overrides Sub UpdateData()

    End Sub

    ''' <summary>
    ''' Forwards the picture box's events to the base control, which would otherwise not see them
    ''' because the picture box covers it.
    ''' </summary>
    Private Sub LabelControl_GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs) Handles PictureBox1.GiveFeedback
        MyBase.OnGiveFeedback(e)
    End Sub
    Private Sub LabelControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseDown
        MyBase.OnMouseDown(e)
    End Sub
    Private Sub LabelControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

End Class
