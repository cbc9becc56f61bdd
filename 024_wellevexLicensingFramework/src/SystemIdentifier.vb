Imports wellevex.Util
Imports ProtoBuf

''' <summary>
''' This class represents the sysId of pay per use systems.
''' </summary>
Public Class SystemIdentifier
    '''
    '''     <summary>
    '''     The indicator for <see cref="F:wellevex.LicensingFramework.SystemIdentifier._KeyUsageIdentifier" />
    '''     identifier.
    '''     </summary>
    ''' 
    Private Const _KeyUsageIdentifier As String = "K"

    '''
    '''     <summary>
    '''     The indicator for <see cref="F:wellevex.LicensingFramework.SystemIdentifier._PayPerUseIdentifier" />
    '''     identifier.
    '''     </summary>
    ''' 
    Private Const _PayPerUseIdentifier As String = "P"


    '''
    '''     <summary>
    '''     The separator when writing the string representation.
    '''     </summary>
    ''' 
    Private Const _Separator As String = "-"

    '''
    '''     <summary>
    '''     The index of the first character after <see cref="F:wellevex.LicensingFramework.SystemIdentifier._PayPerUseIdentifier" />/<see cref="F:wellevex.LicensingFramework.SystemIdentifier._KeyUsageIdentifier" /> and
    '''     <see cref="F:wellevex.LicensingFramework.SystemIdentifier._Separator" />
    '''     of the number.
    '''     </summary>
    ''' 
    Private Const _StartIndexOfNumberInString As Integer = 2

    '''
    '''     <summary>The number.</summary>
    ''' 
    <ProtoMember(1)>
    Private _number As Integer

    '''
    '''     <summary>The mode.</summary>
    ''' 
    <ProtoMember(2)>
    Private _mode As Mode


    '''
    '''     <summary>Gets the number.</summary>
    ''' 
    Public ReadOnly Property Number As Integer
        Get
            Return _number
        End Get
    End Property


    '''
    '''     <summary>Gets the mode.</summary>
    ''' 
    Public ReadOnly Property Mode As Mode
        Get
            Return _mode
        End Get
    End Property


    '''
    '''     <summary>Creates a new instance of the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> class.</summary>
    ''' 
    Private Sub New()
    End Sub

    '''
    '''     <summary>Creates a new instance of the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> class.</summary>
    ''' <param name="number">The number.</param>
    ''' <param name="mode">The mode.</param>
    Public Sub New(ByVal number As Integer, ByVal mode As Mode)
        ' No validation happens here. A number of 0 or less is kept, and IsValid then returns
        ' False.
        _number = number
        _mode = mode
    End Sub

    '''
    '''     <summary>Returns a value indicating whether the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> is valid.</summary>
    ''' <returns>True if the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> is valid, false otherwise.</returns>
    Public Function IsValid() As Boolean
        ' Zero and negative numbers are invalid, so Parse rejects them too.
        Return Me.Number > 0
    End Function

    '''
    '''     <summary>Returns the string representation of the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" />.</summary>
    ''' <returns>The string representation or an undefined marker if <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> is not valid.</returns>
    Public Overrides Function ToString() As String
        ' A valid identifier gives "K-42" for KeyUsage and "P-42" for every other mode. An
        ' invalid one gives "Undefined (K)" or "Undefined (P)", which Parse rejects.
        Try
            If IsValid() Then
                If Me.Mode = Mode.KeyUsage Then
                    Return $"{_KeyUsageIdentifier}{_Separator}{Me.Number}"
                End If

                Return $"{_PayPerUseIdentifier}{_Separator}{Me.Number}"
            End If

            If Me.Mode = Mode.KeyUsage Then
                Return $"Undefined ({_KeyUsageIdentifier})"
            End If

            Return $"Undefined ({_PayPerUseIdentifier})"
        Catch ex As Exception
        End Try
        ' This is reached only if formatting throws.
        Return NameOf(SystemIdentifier)
    End Function

    '''
    '''     <summary>Returns the hash code of the <see cref="T:wellevex.LicensingFramework.SystemIdentifier" />.</summary>
    ''' <returns>The hash code.</returns>
    Public Overrides Function GetHashCode() As Integer
        Try
            ' The hash uses the same fields as the = operator, so equal identifiers hash
            ' equally.
            Return HashCodeCombiner.CombineHashCodes(Me.Number, Me.Mode)
        Catch ex As Exception
        End Try
        Return 0
    End Function


    '''
    '''     <summary>Parses the string representation of a <see cref="T:wellevex.LicensingFramework.SystemIdentifier" />.</summary>
    ''' <param name="s">The string representation.</param>
    ''' <returns>The system identifier.</returns>
    ''' <exception cref="T:System.ArgumentNullException">Throws if <paramref name="s" /> is <c>null</c>.</exception>
    ''' <exception cref="T:System.FormatException">Throws if <paramref name="s" /> is not a valid string representation.</exception>
    ''' <seealso cref="M:wellevex.LicensingFramework.SystemIdentifier.ToString" />
    Public Shared Function Parse(ByVal s As String) As SystemIdentifier
        If s Is Nothing Then
            Throw New ArgumentNullException("s")
        End If

        ' At least three characters are needed: the mode letter, the separator and one digit.
        ' "K-" fails here.
        If s.Count() <= _StartIndexOfNumberInString Then
            Throw New FormatException($"System identifier {s} is NOT valid.")
        End If

        ' The comparison is case-sensitive, so "k-5" is rejected.
        Dim modeString As String = s(0)
        If modeString <> _KeyUsageIdentifier AndAlso
           modeString <> _PayPerUseIdentifier Then
            Throw New FormatException($"System identifier {s} is NOT valid.")
        End If

        Dim sep As String = s(1)
        If sep <> _Separator Then
            Throw New FormatException($"System identifier {s} is NOT valid.")
        End If

        Dim num As Int32
        ' Everything after index 2 is parsed. Int32.TryParse accepts a sign and surrounding
        ' whitespace: "P-+5" gives 5, and "P--5" gives -5, which IsValid then rejects. Values
        ' beyond Int32 fail and throw a FormatException.
        Dim numberString = s.Substring(_StartIndexOfNumberInString, s.Count() - _StartIndexOfNumberInString)
        If Not Int32.TryParse(numberString, num) Then
            Throw New FormatException($"System identifier {s} is NOT valid.")
        End If

        ' Only "K" maps to KeyUsage. Every other prefix that reaches here is "P" and maps to
        ' PayPerUse.
        If modeString = _KeyUsageIdentifier Then
            Dim sysId As New SystemIdentifier(num, Mode.KeyUsage)
            If sysId.IsValid() Then
                Return sysId
            End If

            Throw New FormatException($"System identifier {s} is NOT valid.")
        End If

        Dim sysId2 As New SystemIdentifier(num, Mode.PayPerUse)
        If sysId2.IsValid() Then
            Return sysId2
        End If

        Throw New FormatException($"System identifier {s} is NOT valid.")
    End Function


    '''
    '''     <summary>
    '''     Determines whether two <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> have the same value.
    '''     </summary>
    ''' <param name="valueA">The first value.</param>
    ''' <param name="valueB">The second value.</param>
    ''' <returns>
    '''     True if the two values are equal, false otherwise.
    ''' </returns>
    Public Shared Operator =(ByVal valueA As SystemIdentifier, ByVal valueB As SystemIdentifier) As Boolean
        ' Two Nothing values are equal. One Nothing against an instance is unequal.
        Try
            If valueA IsNot Nothing AndAlso valueB IsNot Nothing Then
                Return valueA.Number = valueB.Number AndAlso valueA.Mode = valueB.Mode
            End If

            Return valueA Is Nothing AndAlso valueB Is Nothing
        Catch ex As Exception
        End Try
        Return False
    End Operator

    '''
    '''     <summary>Determines whether two <see cref="T:wellevex.LicensingFramework.SystemIdentifier" /> have different values.</summary>
    ''' <param name="valueA">The first value.</param>
    ''' <param name="valueB">The second value.</param>
    ''' <returns>True if the two values are different, false otherwise.</returns>
    Public Shared Operator <>(ByVal valueA As SystemIdentifier, ByVal valueB As SystemIdentifier) As Boolean
        Return Not valueA = valueB
    End Operator

    '''
    '''     <summary>
    '''     Returns a value indicating whether this instance is equal to the specified object.
    '''     </summary>
    ''' <param name="obj">The object.</param>
    ''' <returns>true if <paramref name="obj" /> is equal to this instance; otherwise, false.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Try
            If obj IsNot Nothing Then
                ' TryCast yields Nothing for other types, so the comparison with Me returns
                ' False.
                Return Me = TryCast(obj, SystemIdentifier)
            End If

            Return False
        Catch ex As Exception
        End Try
        Return False
    End Function
End Class
