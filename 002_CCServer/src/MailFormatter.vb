' Holds a MimeKit message being composed, next to a DevExpress rich-edit document server, inside a
' designer-compatible Component. The subject property reads and writes through to that message and
' logs failures to the trace instead of throwing. Merge events from the document server flip
' InMerging, so callers can tell whether a mail merge is running. On finalization, files named
' after the message's MIME-part attachments are deleted from the user's Documents folder, but only
' when the resolved path stays inside that folder.
Imports System.ComponentModel
Imports DevExpress.XtraRichEdit
Imports MimeKit
Imports CCServer.GlobalElements
Imports wellevex.Versioning
Imports wellevex.Tracing

Public Class MailFormatter
    Inherits Component

#Region " Lokale Variables "

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Built when the field is initialized, using the calling assembly's version; afterwards it can
    ''' only be replaced through the Trace property.
    ''' </summary>
    Private _Trace As Trace = New Trace(TraceFacilities.ServerTraceFacility, TraceSwitches.ServerTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetCallingAssembly))
    Public EMail As MimeMessage
    ''' <summary>
    ''' True between MailMergeStarted and MailMergeFinished of RichEditDocument; only those two
    ''' handlers change it.
    ''' </summary>
    Public InMerging As Boolean
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses at the end of the class can attach the merge
        ''' handlers.
        ''' </summary>
        Private WithEvents RichEditDocument As RichEditDocumentServer = New RichEditDocumentServer

#End Region 'Lokale Variables

#Region " Implementationen "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's parameterless constructor, so the message exists before
        ' the component is added; with a Nothing container the component is simply not registered.
        MyClass.New()
        If (container IsNot Nothing) Then container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then components.Dispose()
            ' The document server is released only on an explicit Dispose, not on the finalizer
            ' path.
            If disposing AndAlso (RichEditDocument IsNot Nothing) Then RichEditDocument.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Property Trace As Trace
        Get
            Return _Trace
        End Get
        Set(value As Trace)
            ' A Nothing value is ignored, so the trace never becomes Nothing and every catch block
            ' can still log.
            If value IsNot Nothing Then _Trace = value
        End Set
    End Property

    Public Property EMail_Subject As String
        Get
            Try
                ' If EMail is Nothing, the exception is caught and logged, and the getter falls
                ' through to return an empty string.
                Return EMail.Subject
            Catch ex As System.Exception
                Trace.Error(ex)
            End Try
            Return String.Empty
        End Get
        Set(ByVal value As String)
            Try
                If EMail IsNot Nothing Then EMail.Subject = value
            Catch ex As System.Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

#End Region 'Implementationen

#Region " Konstruktoren "

    Public Sub New()
        '
        ' Dieser Aufruf ist für den Komponenten-Designer erforderlich.
        '
        MyBase.New()
        ' The message is created before InitializeComponent, so it exists even if that call fails.
        EMail = New MimeMessage
        Try
            InitializeComponent()
        Catch ex As System.Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region 'Konstruktoren

#Region " Methoden "

    Public Sub SetCulture(ByVal Culture As System.Globalization.CultureInfo)
        Try
            ' This changes only the calling thread. If the first assignment throws, for example
            ' with a Nothing culture, the error is logged and the UI culture is left unchanged.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Threading.Thread.CurrentThread.CurrentUICulture = Culture
        Catch ex As System.Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region 'Methoden

#Region " Finalizer "

    Protected Overrides Sub Finalize()
        Try
            ' Destruktorcode zum Freigeben von nicht verwalteten Ressourcen hier einfügen

            ' Anhänge löschen
            If EMail IsNot Nothing Then
                If EMail.Attachments IsNot Nothing Then
                    For Each Attachment As MimeEntity In EMail.Attachments
                        If TypeOf Attachment Is MimePart Then

                            Dim DocumentsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                            ' The attachment's file name is joined to the Documents path, e.g.
                            ' "report.pdf" becomes Documents\report.pdf; a name such as "..\x"
                            ' resolves outside the folder and is skipped by IsInsideFolder.
                            Dim FilePath As String = String.Format("{0}\{1}", DocumentsPath, DirectCast(Attachment, MimePart).FileName)
                            If IsInsideFolder(DocumentsPath, FilePath) Then System.IO.File.Delete(FilePath)

                        End If
                    Next
                End If
            End If

        Catch ex As System.Exception
        End Try

        ' Any cleanup error is swallowed above so the base finalizer still runs.
        MyBase.Finalize()
    End Sub

    Private Shared Function IsInsideFolder(ByVal BaseFolder As String, ByVal FilePath As String) As Boolean
        Dim BasePath As String = System.IO.Path.GetFullPath(BaseFolder & "\")
        Dim FullPath As String = System.IO.Path.GetFullPath(FilePath)
        ' Both paths are normalized, and the base gets a trailing backslash, so "C:\Docs" does not
        ' match "C:\Docs2\a". The match ignores case, and the length test rejects the folder
        ' itself, as with an empty file name.
        Return FullPath.Length > BasePath.Length AndAlso FullPath.StartsWith(BasePath, StringComparison.OrdinalIgnoreCase)
    End Function

#End Region 'Finalizer

#Region "Ereignis-Handler"

    Private Sub RichEditDocument_MailMergeFinished(sender As Object, e As MailMergeFinishedEventArgs) Handles RichEditDocument.MailMergeFinished
        ' Cleared when the merge ends.
        InMerging = False
    End Sub

    Private Sub RichEditDocument_MailMergeStarted(sender As Object, e As MailMergeStartedEventArgs) Handles RichEditDocument.MailMergeStarted
        ' Set when the document server starts a merge.
        InMerging = True
    End Sub

#End Region

End Class
