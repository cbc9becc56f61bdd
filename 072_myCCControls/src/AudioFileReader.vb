Namespace Global.NAudio.Wave

    ''' <summary>
    ''' Reads a recording file for MediaPlayer (the NAudio class of this name is only in the NAudio
    ''' package that is not served): picks the reader by the file's extension, .mp3 through the ACM
    ''' frame decompressor, .aif/.aiff, else WAV.
    ''' </summary>
    Public Class AudioFileReader
        Inherits WaveStream

        Private ReadOnly source As WaveStream

        Public Sub New(fileName As String)
            Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
                Case ".mp3"
                    source = New Mp3FileReaderBase(fileName, Function(format As WaveFormat) New AcmMp3FrameDecompressor(format))
                Case ".aif", ".aiff"
                    source = New AiffFileReader(fileName)
                Case Else
                    source = New WaveFileReader(fileName)
            End Select
        End Sub

        Public Overrides ReadOnly Property WaveFormat As WaveFormat
            Get
                Return source.WaveFormat
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return source.Length
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return source.Position
            End Get
            Set(value As Long)
                ' Whole blocks only, so a sample is never split.
                source.Position = value - (value Mod source.BlockAlign)
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return source.Read(buffer, offset, count)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then source.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
