''' <summary>
''' Immutable pair of integer bounds meant for use as a hash key: both bounds sit in one tuple, and
''' equality and hashing go through the same two values, so they agree.
''' </summary>
Public Class BoundsKey
    Private Key As Tuple(Of Integer, Integer)

    Public Sub New(lower As Integer, upper As Integer)
        Me.Key = New Tuple(Of Integer, Integer)(lower, upper)
    End Sub

    Public ReadOnly Property lower As Integer
        Get
            Return Me.Key.Item1
        End Get
    End Property
    Public ReadOnly Property upper As Integer
        Get
            Return Me.Key.Item2
        End Get
    End Property

    ''' <summary>
    ''' Equals compares both bounds, so two separate keys with equal bounds are equal
    ''' under = and under Equals.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return TypeOf obj Is BoundsKey AndAlso Me = DirectCast(obj, BoundsKey)
    End Function

    Public Shared Operator =(A As BoundsKey, B As BoundsKey) As Boolean
        If Not (A Is Nothing OrElse B Is Nothing) Then
            If (A.lower = B.lower AndAlso A.upper = B.upper) Then
                Return True
            Else
                Return False
            End If
        ElseIf Not A Is Nothing Or Not B Is Nothing Then
            Return False
        Else
            Return True
        End If

    End Operator

    Public Shared Operator <>(A As BoundsKey, B As BoundsKey) As Boolean

        Return Not (A = B)

    End Operator

    ''' <summary>
    ''' The tuple's hash comes from both bounds, so two separate keys built as (0, 10) compare equal
    ''' and also hash alike.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Me.Key.GetHashCode
    End Function
End Class
