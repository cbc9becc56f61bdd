Imports DevExpress.Office.Services
Imports System.IO
Imports System.Text
Imports DevExpress.Office.Utils
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Export
Imports wellevex.Agent
Imports MimeKit
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Reflection

''' <summary>
''' Holds one inline picture: its stream, its MIME type in "type/subtype" form, and the content id
''' the HTML body refers to.
''' </summary>
Public Class AttachementInfo

    Private _stream As Stream
    Private _mimeType As String
    Private _contentId As String

    ''' <summary>
    ''' Consturctor for the class AttachementInfo
    ''' </summary>
    ''' <param name="stream">the content of the file</param>
    ''' <param name="mimeType">the MIME type such as "image/bmp"</param>
    ''' <param name="contentId">the CID index using for reference the attachement by the message body</param>
    Sub New(stream As Stream, mimeType As String, contentId As String)
        Me._stream = stream
        Me._mimeType = mimeType
        Me._contentId = contentId
    End Sub

    ''' <summary>
    ''' get the stream object with the content of the attachement file
    ''' </summary>
    ReadOnly Property Stream As Stream
        Get
            Return _stream
        End Get
    End Property

    ''' <summary>
    ''' get the MIME type such as "image/bmp"
    ''' </summary>
    ReadOnly Property MimeType As String
        Get
            Return Me._mimeType
        End Get
    End Property

    ''' <summary>
    ''' get the CID index using for reference the attachement by the message body
    ''' </summary>
    ReadOnly Property ContentId As String
        Get
            Return _contentId
        End Get
    End Property


End Class


''' <summary>
''' Class for creating a MIME message. Shall be replaced with a capability of the wellevex.Agent assembly
''' </summary>

Public Class MimeMessageCreator
    Implements DevExpress.Office.Services.IUriProvider

    Dim control As RichEditDocumentServer
    ''' <summary>
    ''' Filled by CreateImageUri during the HTML export and read by CreateMimeMessage.
    ''' </summary>
    Dim InlineRessorces As New List(Of AttachementInfo)
    Dim Attachements As IEnumerable(Of String)
    Dim _receivedAttachments As IEnumerable(Of MimeEntity)
    Dim imageId As Integer
    Dim HTMLorASCIIText As String

    ''' <summary>
    ''' Creates a new instance of the class MimeMessageCreator
    ''' </summary>
    ''' <param name="HTMLorASCIIText">the HTML-text of the message body</param>
    ''' <param name="Attachements">a List of file names of the attachments</param>
    Public Sub New(HTMLorASCIIText As String, Attachements As IEnumerable(Of String))
        Try
            Me.Attachements = Attachements
            ' Parsing is skipped for null or empty text. Any parse error is only traced, and
            ' construction still completes.
            If Not String.IsNullOrEmpty(HTMLorASCIIText) Then
                control = New RichEditDocumentServer()
                control.HtmlText = HTMLorASCIIText
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new instance of the class MimeMessageCreator including attachments of a received mail
    ''' </summary>
    ''' <param name="HTMLorASCIIText">the HTML-text of the message body</param>
    ''' <param name="Attachements">a List of file names of the attachments</param>
    ''' <param name="mailAttachments">the attachments of a received mail</param>
    Public Sub New(HTMLorASCIIText As String, Attachements As IEnumerable(Of String), mailAttachments As IEnumerable(Of MimeEntity))
        Try
            Me.HTMLorASCIIText = HTMLorASCIIText
            Me.Attachements = Attachements
            _receivedAttachments = mailAttachments
            If Not String.IsNullOrEmpty(HTMLorASCIIText) Then
                control = New RichEditDocumentServer()
                control.HtmlText = Me.HTMLorASCIIText
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a MimeMessage object built with wellevex.Agent.CommentedMimeMessage()
    ''' </summary>
    ''' <returns>the MIME message</returns>
    Public Function CreateMimeMessage() As CommentedMimeMessage
        ' With null or empty text, no document was built in the constructor. An empty one is built
        ' here so the message still gets an HTML and a text body.
        If control Is Nothing Then
            control = New DevExpress.XtraRichEdit.RichEditDocumentServer()
            control.HtmlText = HTMLorASCIIText
        End If
        Dim message As New CommentedMimeMessage()
        ' The handler is attached only around the HTML export so it sets UTF-8 for that export. It
        ' is removed afterwards so a second call does not subscribe it twice.
        AddHandler control.BeforeExport, AddressOf OnBeforeExport
        ' Passing Me as the IUriProvider makes the export call CreateImageUri once per picture,
        ' which fills InlineRessorces, so the inline parts loop further down must run after this
        ' call.
        InlineRessorces.Clear()
        Dim body As String = control.Document.GetHtmlText(control.Document.Range, Me)
        ' The plain-text body comes from the same document, so both bodies carry the same content.
        Dim asciiText As String = control.Document.GetText(control.Document.Range)
        RemoveHandler control.BeforeExport, AddressOf OnBeforeExport
        Dim bodyBuilder As BodyBuilder = New BodyBuilder()
        bodyBuilder.HtmlBody = body
        bodyBuilder.TextBody = asciiText


        If InlineRessorces IsNot Nothing Then
            For Each info As AttachementInfo In InlineRessorces
                Dim part As New MimePart()
                With part
                    .ContentId = info.ContentId
                    .Content = New MimeContent(info.Stream, ContentEncoding.[Default])
                    .ContentDisposition = New ContentDisposition(ContentDisposition.Inline)
                    ' Picture bytes are binary, so they are sent Base64 encoded.
                    .ContentTransferEncoding = ContentEncoding.Base64
                    ' MimeType must contain a slash: "image/png" gives media type "image" and
                    ' subtype "png". Without a slash, index 1 throws.
                    .ContentType.MediaType = info.MimeType.Split("/"c)(0)
                    .ContentType.MediaSubtype = info.MimeType.Split("/"c)(1)
                End With
                bodyBuilder.LinkedResources.Add(part)
            Next
        End If


        If Attachements IsNot Nothing Then
            For Each s As String In Attachements
                Try
                    ' Each file is added in its own Try, so a missing or unreadable file is traced
                    ' and the remaining attachments are still added. Null or empty names are
                    ' skipped.
                    If Not String.IsNullOrEmpty(s) Then bodyBuilder.Attachments.Add(s)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try

            Next
        End If

        If _receivedAttachments IsNot Nothing Then
            For Each item As MimeEntity In _receivedAttachments
                Try
                    ' A failing received attachment is traced and skipped without stopping the
                    ' loop.
                    bodyBuilder.Attachments.Add(item)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next
        End If

        message.Body = bodyBuilder.ToMessageBody()

        Return message

    End Function

    Private Sub OnBeforeExport(ByVal sender As Object, ByVal e As DevExpress.XtraRichEdit.BeforeExportEventArgs)
        Try
            Dim opts As DevExpress.XtraRichEdit.Export.HtmlDocumentExporterOptions = TryCast(e.Options, DevExpress.XtraRichEdit.Export.HtmlDocumentExporterOptions)
            If (opts IsNot Nothing) Then
                opts.Encoding = System.Text.Encoding.UTF8
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a CSS file.  This method is required by the IUriProvider interface.
    ''' </summary>
    ''' <param name="rootUri">A string that indicates the root URI of the exported document.</param>
    ''' <param name="styleText">A string to be stored in the CSS file.</param>
    ''' <param name="relativeUri">A string to be used as a prefix for all files that weren't styled.</param>
    ''' <returns>An empty string; no CSS file is created.</returns>
    Public Function CreateCssUri(ByVal rootUri As String, ByVal styleText As String, ByVal relativeUri As String) As String Implements IUriProvider.CreateCssUri
        Return String.Empty
    End Function


    Private Function GetActualImageFormat(ByVal richEditImageFormat As OfficeImageFormat) As OfficeImageFormat
        Try
            If Equals(richEditImageFormat, OfficeImageFormat.Exif) OrElse Equals(richEditImageFormat, OfficeImageFormat.MemoryBmp) Then
                Return OfficeImageFormat.Png
            End If
            Return richEditImageFormat
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return OfficeImageFormat.Png
    End Function
    ''' <summary>
    ''' Returns an image Uri with the CID index for referencing the message body
    ''' </summary>
    ''' <param name="rootUri">rootUri is always  a null object</param>
    ''' <param name="image">the DevExpress.Office.Utils.OfficeImage</param>
    ''' <param name="relativeUri">relativeUri is always a null object</param>
    ''' <returns>the CID index for referencing the message body</returns>
    Public Function CreateImageUri(ByVal rootUri As String, ByVal image As OfficeImage, ByVal relativeUri As String) As String Implements IUriProvider.CreateImageUri
        Try
            ' Content ids count up per instance, so the first picture gets "image0" and the next
            ' "image1". Each id stays unique within the message.
            Dim contentID As String = $"image{imageId}"
            imageId += 1
            Dim format As OfficeImageFormat = image.RawFormat
            Dim stream As MemoryStream = New MemoryStream(image.GetImageBytes(format))
            Dim contentType As String = OfficeImage.GetContentType(format)
            Dim attachementInfo = New AttachementInfo(stream, contentType, contentID)
            InlineRessorces.Add(attachementInfo)
            ' The returned "cid:image0" becomes the img source in the HTML body and matches the
            ' ContentId given to the inline part.
            Return "cid:" & contentID
        Catch ex As Exception
            Trace.Error(ex)
            ' On failure no inline part is recorded for this picture.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Field initializers run before the constructor bodies, so Trace is already available in their
    ''' Catch blocks.
    ''' </summary>
    Public Trace As New Trace(wellevex.Tracing.TraceFacilities.ServerTraceFacility, TraceSwitches.ServerTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetCallingAssembly))

End Class
