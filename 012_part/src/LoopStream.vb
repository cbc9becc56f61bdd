Imports NAudio.Wave

''' <summary>
''' Plays its source stream over and over: at the end it starts again from the beginning.
''' </summary>
Public Class LoopStream
    Inherits WaveStream

    Private ReadOnly SourceStream As WaveStream

    Public Sub New(ByVal SourceStream As WaveStream)
        Me.SourceStream = SourceStream
    End Sub

    Public Overrides ReadOnly Property WaveFormat As WaveFormat
        Get
            Return SourceStream.WaveFormat
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return SourceStream.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return SourceStream.Position
        End Get
        Set(ByVal value As Long)
            SourceStream.Position = value
        End Set
    End Property

    Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim TotalRead As Integer = 0
        Do While TotalRead < count
            Dim BytesRead As Integer = SourceStream.Read(buffer, offset + TotalRead, count - TotalRead)
            If BytesRead = 0 Then
                If SourceStream.Position = 0 Then Exit Do
                SourceStream.Position = 0
            End If
            TotalRead += BytesRead
        Loop
        Return TotalRead
    End Function

End Class
