''' <summary>
''' Gives server-adjusted UTC time, with Now being the clock function's result minus the shared
''' TimeDiff, and measures elapsed time from a start, returning zero for MinValue, MaxValue, future
''' starts or any error.
''' </summary>
Public Class ServerTime

    Public Shared Property TimeDiff As TimeSpan = TimeSpan.Zero
    Public Shared ReadOnly Property Now As Date
        Get
            Return GetNow.Invoke - TimeDiff
        End Get
    End Property
    Friend Shared GetNow As Func(Of DateTime) = Function() Date.UtcNow

    Public Shared Function GetTimeSpanSince(startTime As Date) As TimeSpan
        Try
            If (startTime > Date.MinValue) AndAlso (startTime < Date.MaxValue) AndAlso (Now > startTime) Then
                Return Now - startTime
            Else
                Return TimeSpan.Zero
            End If
        Catch
        End Try
        Return TimeSpan.Zero
    End Function

End Class
