' Maps between file names and MIME type strings in both directions, using one shared table. Each
' entry pairs a wildcard suffix such as "*.pdf" with a MIME type. GetMimeType takes the text after
' the last dot of a name, builds the same wildcard form, and scans the table ignoring case; it
' falls back to "text/html". GetMimeExtension goes the other way: it matches a MIME type exactly
' or with "x-" inserted after the slash, and returns the suffix without its asterisk, or "" when
' nothing matches. Both lookups walk the list in order and stop at the first hit, so the table's
' order decides which extension a shared MIME type gives back.
Namespace GeneralEnums
''' <summary>
''' Module members are shared by the whole program, so the table below is one process-wide instance
''' that both lookup functions read.
''' </summary>
Public Module GeneralEnumHelper


    ''' <summary>
    ''' Suffixes are stored as "*." plus the extension, and GetMimeType builds its key in exactly
    ''' that form, so new entries must follow the same pattern or they will never match. Many
    ''' suffixes share one MIME type, and reverse lookup returns the first of them in list order:
    ''' "image/jpeg" gives ".jpeg" rather than ".jpg", and "application/octet-stream" gives ".bin".
    ''' Because the list is public and mutable, entries added or reordered at runtime change the
    ''' results of both functions.
    ''' </summary>
    Public SupportedMimeTypes As New List(Of MyMimeType) From {
        New MyMimeType With {.FileSuffix = "*.3dmf", .MimeType = "x-world/x-3dmf"},
        New MyMimeType With {.FileSuffix = "*.3dm", .MimeType = "x-world/x-3dmf"},
        New MyMimeType With {.FileSuffix = "*.qd3d", .MimeType = "x-world/x-3dmf"},
        New MyMimeType With {.FileSuffix = "*.qd3", .MimeType = "x-world/x-3dmf"},
        New MyMimeType With {.FileSuffix = "*.ai", .MimeType = "application/postscript"},
        New MyMimeType With {.FileSuffix = "*.eps", .MimeType = "application/postscript"},
        New MyMimeType With {.FileSuffix = "*.ps", .MimeType = "application/postscript"},
        New MyMimeType With {.FileSuffix = "*.aif", .MimeType = "audio/x-aiff"},
        New MyMimeType With {.FileSuffix = "*.aiff", .MimeType = "audio/x-aiff"},
        New MyMimeType With {.FileSuffix = "*.aifc", .MimeType = "audio/x-aiff"},
        New MyMimeType With {.FileSuffix = "*.asd", .MimeType = "application/astound"},
        New MyMimeType With {.FileSuffix = "*.asn", .MimeType = "application/astound"},
        New MyMimeType With {.FileSuffix = "*.au", .MimeType = "audio/basic"},
        New MyMimeType With {.FileSuffix = "*.snd", .MimeType = "audio/basic"},
        New MyMimeType With {.FileSuffix = "*.avi", .MimeType = "video/x-msvideo"},
        New MyMimeType With {.FileSuffix = "*.bcpio", .MimeType = "application/x-bcpio"},
        New MyMimeType With {.FileSuffix = "*.bin", .MimeType = "application/octet-stream"},
        New MyMimeType With {.FileSuffix = "*.exe", .MimeType = "application/octet-stream"},
        New MyMimeType With {.FileSuffix = "*.com", .MimeType = "application/octet-stream"},
        New MyMimeType With {.FileSuffix = "*.dll", .MimeType = "application/octet-stream"},
        New MyMimeType With {.FileSuffix = "*.class", .MimeType = "application/octet-stream"},
        New MyMimeType With {.FileSuffix = "*.cod", .MimeType = "image/cis-cod"},
        New MyMimeType With {.FileSuffix = "*.cpio", .MimeType = "application/x-cpio"},
        New MyMimeType With {.FileSuffix = "*.csh", .MimeType = "application/x-csh"},
        New MyMimeType With {.FileSuffix = "*.css", .MimeType = "text/css"},
        New MyMimeType With {.FileSuffix = "*.csv", .MimeType = "text/comma-separated-values"},
        New MyMimeType With {.FileSuffix = "*.dcr", .MimeType = "application/x-director"},
        New MyMimeType With {.FileSuffix = "*.dir", .MimeType = "application/x-director"},
        New MyMimeType With {.FileSuffix = "*.dxr", .MimeType = "application/x-director"},
        New MyMimeType With {.FileSuffix = "*.doc", .MimeType = "application/msword"},
        New MyMimeType With {.FileSuffix = "*.dot", .MimeType = "application/msword"},
        New MyMimeType With {.FileSuffix = "*.docx", .MimeType = "application/msword"},
        New MyMimeType With {.FileSuffix = "*.dus", .MimeType = "audio/x-dspeeh"},
        New MyMimeType With {.FileSuffix = "*.cht", .MimeType = "audio/x-dspeeh"},
        New MyMimeType With {.FileSuffix = "*.dvi", .MimeType = "application/x-dvi"},
        New MyMimeType With {.FileSuffix = "*.dwf", .MimeType = "drawing/x-dwf"},
        New MyMimeType With {.FileSuffix = "*.dwg", .MimeType = "application/acad"},
        New MyMimeType With {.FileSuffix = "*.dxf", .MimeType = "application/dxf"},
        New MyMimeType With {.FileSuffix = "*.es", .MimeType = "audio/echospeech"},
        New MyMimeType With {.FileSuffix = "*.etx", .MimeType = "text/x-setext"},
        New MyMimeType With {.FileSuffix = "*.evy", .MimeType = "application/x-envoy"},
        New MyMimeType With {.FileSuffix = "*.fh4", .MimeType = "image/x-freehand"},
        New MyMimeType With {.FileSuffix = "*.fh5", .MimeType = "image/x-freehand"},
        New MyMimeType With {.FileSuffix = "*.fhc", .MimeType = "image/x-freehand"},
        New MyMimeType With {.FileSuffix = "*.fif", .MimeType = "image/fif"},
        New MyMimeType With {.FileSuffix = "*.gif", .MimeType = "image/gif"},
        New MyMimeType With {.FileSuffix = "*.gtar", .MimeType = "application/x-gtar"},
        New MyMimeType With {.FileSuffix = "*.gz", .MimeType = "application/gzip"},
        New MyMimeType With {.FileSuffix = "*.hdf", .MimeType = "application/x-hdf"},
        New MyMimeType With {.FileSuffix = "*.hlp", .MimeType = "application/mshelp"},
        New MyMimeType With {.FileSuffix = "*.chm", .MimeType = "application/mshelp"},
        New MyMimeType With {.FileSuffix = "*.hqx", .MimeType = "application/mac-binhex40"},
        New MyMimeType With {.FileSuffix = "*.htm", .MimeType = "text/html"},
        New MyMimeType With {.FileSuffix = "*.html", .MimeType = "text/html"},
        New MyMimeType With {.FileSuffix = "*.shtml", .MimeType = "text/html"},
        New MyMimeType With {.FileSuffix = "*.xhtml", .MimeType = "application/xhtml+xml"},
        New MyMimeType With {.FileSuffix = "*.ico", .MimeType = "image/x-icon"},
        New MyMimeType With {.FileSuffix = "*.ief", .MimeType = "image/ief"},
        New MyMimeType With {.FileSuffix = "*.jpeg", .MimeType = "image/jpeg"},
        New MyMimeType With {.FileSuffix = "*.jpe", .MimeType = "image/jpeg"},
        New MyMimeType With {.FileSuffix = "*.jpg", .MimeType = "image/jpeg"},
        New MyMimeType With {.FileSuffix = "*.js", .MimeType = "application/x-javascript"},
        New MyMimeType With {.FileSuffix = "*.latex", .MimeType = "application/x-latex"},
        New MyMimeType With {.FileSuffix = "*.man", .MimeType = "application/x-troff-man"},
        New MyMimeType With {.FileSuffix = "*.troff", .MimeType = "application/x-troff-man"},
        New MyMimeType With {.FileSuffix = "*.mbd", .MimeType = "application/mbedlet"},
        New MyMimeType With {.FileSuffix = "*.mcf", .MimeType = "image/vasa"},
        New MyMimeType With {.FileSuffix = "*.me", .MimeType = "application/x-troff-me"},
        New MyMimeType With {.FileSuffix = "*.mid", .MimeType = "audio/x-midi"},
        New MyMimeType With {.FileSuffix = "*.midi", .MimeType = "audio/x-midi"},
        New MyMimeType With {.FileSuffix = "*.mif", .MimeType = "application/x-mif"},
        New MyMimeType With {.FileSuffix = "*.movie", .MimeType = "video/x-sgi-movie"},
        New MyMimeType With {.FileSuffix = "*.mp2", .MimeType = "audio/x-mpeg"},
        New MyMimeType With {.FileSuffix = "*.mpeg", .MimeType = "video/mpeg"},
        New MyMimeType With {.FileSuffix = "*.mpg", .MimeType = "video/mpeg"},
        New MyMimeType With {.FileSuffix = "*.mpe", .MimeType = "video/mpeg"},
        New MyMimeType With {.FileSuffix = "*.nc", .MimeType = "application/x-netcdf"},
        New MyMimeType With {.FileSuffix = "*.cdf", .MimeType = "application/x-netcdf"},
        New MyMimeType With {.FileSuffix = "*.nsc", .MimeType = "application/x-nschat"},
        New MyMimeType With {.FileSuffix = "*.oda", .MimeType = "application/oda"},
        New MyMimeType With {.FileSuffix = "*.pbm", .MimeType = "image/x-portable-bitmap"},
        New MyMimeType With {.FileSuffix = "*.pdf", .MimeType = "application/pdf"},
        New MyMimeType With {.FileSuffix = "*.pgm", .MimeType = "image/x-portable-graymap"},
        New MyMimeType With {.FileSuffix = "*.php", .MimeType = "application/x-httpd-php"},
        New MyMimeType With {.FileSuffix = "*.phtml", .MimeType = "application/x-httpd-php"},
        New MyMimeType With {.FileSuffix = "*.png", .MimeType = "image/png"},
        New MyMimeType With {.FileSuffix = "*.pnm", .MimeType = "image/x-portable-anymap"},
        New MyMimeType With {.FileSuffix = "*.ppm", .MimeType = "image/x-portable-pixmap"},
        New MyMimeType With {.FileSuffix = "*.ppt", .MimeType = "application/mspowerpoint"},
        New MyMimeType With {.FileSuffix = "*.ppz", .MimeType = "application/mspowerpoint"},
        New MyMimeType With {.FileSuffix = "*.pps", .MimeType = "application/mspowerpoint"},
        New MyMimeType With {.FileSuffix = "*.pot", .MimeType = "application/mspowerpoint"},
        New MyMimeType With {.FileSuffix = "*.ptlk", .MimeType = "application/listenup"},
        New MyMimeType With {.FileSuffix = "*.qt", .MimeType = "video/quicktime"},
        New MyMimeType With {.FileSuffix = "*.mov", .MimeType = "video/quicktime"},
        New MyMimeType With {.FileSuffix = "*.ram", .MimeType = "audio/x-pn-realaudio"},
        New MyMimeType With {.FileSuffix = "*.ra", .MimeType = "audio/x-pn-realaudio"},
        New MyMimeType With {.FileSuffix = "*.ras", .MimeType = "image/cmu-raster"},
        New MyMimeType With {.FileSuffix = "*.rgb", .MimeType = "image/x-rgb"},
        New MyMimeType With {.FileSuffix = "*.rpm", .MimeType = "audio/x-pn-realaudio-plugin"},
        New MyMimeType With {.FileSuffix = "*.rtc", .MimeType = "application/rtc"},
        New MyMimeType With {.FileSuffix = "*.rtf", .MimeType = "application/rtf"},
        New MyMimeType With {.FileSuffix = "*.rtx", .MimeType = "text/richtext"},
        New MyMimeType With {.FileSuffix = "*.sca", .MimeType = "application/x-supercard"},
        New MyMimeType With {.FileSuffix = "*.sgm", .MimeType = "text/x-sgml"},
        New MyMimeType With {.FileSuffix = "*.sgml", .MimeType = "text/x-sgml"},
        New MyMimeType With {.FileSuffix = "*.sh", .MimeType = "application/x-sh"},
        New MyMimeType With {.FileSuffix = "*.shar", .MimeType = "application/x-shar"},
        New MyMimeType With {.FileSuffix = "*.sit", .MimeType = "application/x-stuffit"},
        New MyMimeType With {.FileSuffix = "*.smp", .MimeType = "application/studiom"},
        New MyMimeType With {.FileSuffix = "*.spl", .MimeType = "application/futuresplash"},
        New MyMimeType With {.FileSuffix = "*.spr", .MimeType = "application/x-sprite"},
        New MyMimeType With {.FileSuffix = "*.sprite", .MimeType = "application/x-sprite"},
        New MyMimeType With {.FileSuffix = "*.src", .MimeType = "application/x-wais-source"},
        New MyMimeType With {.FileSuffix = "*.stream", .MimeType = "audio/x-qt-stream"},
        New MyMimeType With {.FileSuffix = "*.sv4cpio", .MimeType = "application/x-sv4cpio"},
        New MyMimeType With {.FileSuffix = "*.sv4crc", .MimeType = "application/x-sv4crc"},
        New MyMimeType With {.FileSuffix = "*.swf", .MimeType = "application/x-shockwave-flash"},
        New MyMimeType With {.FileSuffix = "*.cab", .MimeType = "application/x-shockwave-flash"},
        New MyMimeType With {.FileSuffix = "*.t", .MimeType = "application/x-troff"},
        New MyMimeType With {.FileSuffix = "*.tr", .MimeType = "application/x-troff"},
        New MyMimeType With {.FileSuffix = "*.roff", .MimeType = "application/x-troff"},
        New MyMimeType With {.FileSuffix = "*.talk", .MimeType = "text/x-speech"},
        New MyMimeType With {.FileSuffix = "*.spc", .MimeType = "text/x-speech"},
        New MyMimeType With {.FileSuffix = "*.tar", .MimeType = "application/x-tar"},
        New MyMimeType With {.FileSuffix = "*.tbk", .MimeType = "application/toolbook"},
        New MyMimeType With {.FileSuffix = "*.tcl", .MimeType = "application/x-tcl"},
        New MyMimeType With {.FileSuffix = "*.tex", .MimeType = "application/x-tex"},
        New MyMimeType With {.FileSuffix = "*.texinfo", .MimeType = "application/x-texinfo"},
        New MyMimeType With {.FileSuffix = "*.texi", .MimeType = "application/x-texinfo"},
        New MyMimeType With {.FileSuffix = "*.tiff", .MimeType = "image/tiff"},
        New MyMimeType With {.FileSuffix = "*.tif", .MimeType = "image/tiff"},
        New MyMimeType With {.FileSuffix = "*.tsi", .MimeType = "audio/tsplayer"},
        New MyMimeType With {.FileSuffix = "*.tsp", .MimeType = "application/dsptype"},
        New MyMimeType With {.FileSuffix = "*.tsv", .MimeType = "text/tab-separated-values"},
        New MyMimeType With {.FileSuffix = "*.txt", .MimeType = "text/plain"},
        New MyMimeType With {.FileSuffix = "*.ustar", .MimeType = "application/x-ustar"},
        New MyMimeType With {.FileSuffix = "*.viv", .MimeType = "video/vnd.vivo"},
        New MyMimeType With {.FileSuffix = "*.vivo", .MimeType = "video/vnd.vivo"},
        New MyMimeType With {.FileSuffix = "*.vmd", .MimeType = "application/vocaltec-media-desc"},
        New MyMimeType With {.FileSuffix = "*.vmf", .MimeType = "application/vocaltec-media-file"},
        New MyMimeType With {.FileSuffix = "*.vox", .MimeType = "audio/voxware"},
        New MyMimeType With {.FileSuffix = "*.vts", .MimeType = "workbook/formulaone"},
        New MyMimeType With {.FileSuffix = "*.vtts", .MimeType = "workbook/formulaone"},
        New MyMimeType With {.FileSuffix = "*.wav", .MimeType = "audio/x-wav"},
        New MyMimeType With {.FileSuffix = "*.wbmp", .MimeType = "image/vnd.wap.wbmp"},
        New MyMimeType With {.FileSuffix = "*.wml", .MimeType = "text/vnd.wap.wml"},
        New MyMimeType With {.FileSuffix = "*.wmlc", .MimeType = "application/vnd.wap.wmlc"},
        New MyMimeType With {.FileSuffix = "*.wmls", .MimeType = "text/vnd.wap.wmlscript"},
        New MyMimeType With {.FileSuffix = "*.wmlsc", .MimeType = "application/vnd.wap.wmlscriptc"},
        New MyMimeType With {.FileSuffix = "*.wrl", .MimeType = "x-world/x-vrml"},
        New MyMimeType With {.FileSuffix = "*.xbm", .MimeType = "image/x-xbitmap"},
        New MyMimeType With {.FileSuffix = "*.xls", .MimeType = "application/msexcel"},
        New MyMimeType With {.FileSuffix = "*.xla", .MimeType = "application/msexcel"},
        New MyMimeType With {.FileSuffix = "*.xml", .MimeType = "application/xml"},
        New MyMimeType With {.FileSuffix = "*.xpm", .MimeType = "image/x-xpixmap"},
        New MyMimeType With {.FileSuffix = "*.xwd", .MimeType = "image/x-windowdump"},
        New MyMimeType With {.FileSuffix = "*.z", .MimeType = "application/x-compress"},
        New MyMimeType With {.FileSuffix = "*.zip", .MimeType = "application/zip"}
        }

    Function GetMimeType(ByVal FileName As String) As String
        ' Splitting on every dot and keeping the last piece means only the final extension counts,
        ' so "archive.tar.gz" yields "gz". A dot in a folder name with no dot in the file name
        ' yields a piece like "dir\file", which matches nothing. A name ending in a dot yields an
        ' empty last piece and the key "*.", which also matches nothing.
        Dim str() As String = FileName.Split(".")
        ' A null FileName throws at the Split call before reaching this check; a name with no dot
        ' at all leaves the whole name as the single piece, so "README" becomes "*.README".
        If str.Length > 0 Then
            ' The key must match the stored form, "*." plus the extension, ignoring case. For example,
            ' "notes.txt" becomes "*.txt" and returns "text/plain".
            Dim Suf = "*." & str(str.Length - 1)
            ' Linear scan in list order; the first entry whose suffix matches wins and the loop
            ' returns immediately.
            For Each MyMimeType In SupportedMimeTypes
                ' The ordinal case-insensitive comparison lets "PHOTO.JPG" match the stored
                ' "*.jpg" and return "image/jpeg".
                If String.Equals(MyMimeType.FileSuffix, Suf, System.StringComparison.OrdinalIgnoreCase) Then
                    Return MyMimeType.MimeType
                End If
            Next
        End If
        ' Any unmatched, dotless or dot-terminated name ends up here, so callers always receive a
        ' non-empty type and cannot tell "unknown" apart from a real HTML file.
        Return "text/html"
    End Function
    ''' <summary>
    ''' Returns the extension with its leading dot, such as ".pdf", for the first table entry whose
    ''' MIME type matches the argument; callers get "" when no entry fits.
    ''' </summary>
    Function GetMimeExtension(ByVal MimeType As String) As String
        For Each MyMimeType In SupportedMimeTypes
            ' Builds an alternative spelling with "x-" after the slash, so a caller passing
            ' "image/x-png" still matches the stored "image/png". For a stored type that already
            ' has the prefix, such as "audio/x-aiff", the variant becomes "audio/x-x-aiff", so
            ' only the exact comparison can match it.
            Dim tMime = MyMimeType.MimeType.Replace("/", "/x-")
            ' Either the stored type or its "x-" variant may equal the argument. Checking entries
            ' in list order makes "audio/x-aiff" return ".aif", the first of its three suffixes.
            If MyMimeType.MimeType = MimeType Or tMime = MimeType Then
                ' Removing every asterisk turns the stored "*.png" into ".png"; the dot is kept.
                Return MyMimeType.FileSuffix.Replace("*", "")
            End If
        Next
        ' An empty string signals that no entry carries this MIME type under either spelling.
        Return ""
    End Function
    ''' <summary>
    ''' Lower bound, in minutes, of a resolution range whose upper bound follows; nothing in this
    ''' module reads either constant.
    ''' </summary>
    Public Const Minimum_Minutes_Resolution As Integer = 5
    ''' <summary>
    ''' Upper bound of the same range, so valid resolutions run from 5 through 30 minutes inclusive.
    ''' </summary>
    Public Const Maximum_Minutes_Resolution As Integer = 30
    ''' <summary>
    ''' One row of the lookup table: a wildcard suffix plus its MIME type, with the top-level media
    ''' type derived on demand from the MIME string.
    ''' </summary>
    Public Class MyMimeType


        ''' <summary>
        ''' Recomputed on every read from the current MimeType field rather than cached, so changing
        ''' MimeType changes the result.
        ''' </summary>
        Public ReadOnly Property MediaTypeName() As MediaTypes
            Get
                ' Takes the part before the first slash, e.g. "x-world" from "x-world/x-3dmf" or
                ' "drawing" from "drawing/x-dwf". A MimeType of Nothing throws here.
                Dim stockpart = MimeType.Split("/")(0)
                ' Hyphens cannot appear in enum member names, so "x-world" is looked up as
                ' "x_world", matched ignoring case. Enum.Parse throws ArgumentException when the
                ' resulting name is not a member of MediaTypes. Its Object result is converted
                ' implicitly to the property type.
                Return [Enum].Parse(GetType(MediaTypes), stockpart.Replace("-", "_"), True)
            End Get
        End Property
        ''' <summary>
        ''' Stored in the "*.ext" wildcard form. GetMimeType compares against it ignoring case, and
        ''' GetMimeExtension strips the asterisk from it.
        ''' </summary>
        Public FileSuffix As String
        ''' <summary>
        ''' Full "type/subtype" string. MediaTypeName reads the part before the slash, and
        ''' GetMimeExtension compares the whole value.
        ''' </summary>
        Public MimeType As String
    End Class

End Module
End Namespace
