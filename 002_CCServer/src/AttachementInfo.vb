''' <summary>
''' Holds one attachment's content stream, MIME type and content id, all supplied once to the
''' constructor and then exposed only through read-only properties. The constructor only assigns the
''' three fields and logs any exception through a trace object tagged with the version of the
''' assembly that called into this code.
''' </summary>
Public Class AttachementInfo
    Private _Stream As IO.Stream
    Private _MimeType As String
    Private _ContentId As String
    Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ServerTraceFacility, wellevex.Tracing.TraceSwitches.ServerTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetCallingAssembly()))

    Public Sub New(Stream As IO.Stream, MimeType As String, ContentId As String)
        Try
            _Stream = Stream
            _MimeType = MimeType
            _ContentId = ContentId
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public ReadOnly Property Stream As IO.Stream
        Get
            Return _Stream
        End Get
    End Property

    Public ReadOnly Property MimeType As String
        Get
            Return _MimeType
        End Get
    End Property

    Public ReadOnly Property ContentId As String
        Get
            Return _ContentId
        End Get
    End Property
End Class
