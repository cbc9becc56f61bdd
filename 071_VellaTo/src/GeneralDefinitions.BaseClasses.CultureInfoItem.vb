' Wraps a CultureInfo chosen by exact name for display in lists. It shows the native name, or "-"
' for the invariant culture, and sorts items by culture name.
Option Explicit On
Option Strict On
Imports System.Globalization

Public Class CultureInfoItem
    Implements IComparable
    Private CultureInfo As System.Globalization.CultureInfo
    Public ReadOnly Property IsInvariant As Boolean
        Get
            ' Falls back to the invariant culture if the field is still Nothing. The invariant
            ' culture reports "iv" as its two-letter code, which is what makes IsInvariant true.
            If CultureInfo Is Nothing Then
                CultureInfo = CultureInfo.InvariantCulture
            End If
            Return CultureInfo.TwoLetterISOLanguageName.ToUpper = "IV"
        End Get
    End Property

    ''' <summary>
    ''' Matches the exact name case-sensitively, e.g. "de-DE" but not "de-de". No match falls
    ''' back to the invariant culture.
    ''' </summary>
    Public Sub New(ByVal Culture As String)
        Try
            For Each Item As CultureInfo In System.Globalization.CultureInfo.GetCultures(CultureTypes.AllCultures)
                If Item.Name = Culture Then
                    CultureInfo = Item
                    Exit For
                End If
            Next
            ' The scan over all cultures found no exact name match, e.g. "xx-YY", so the invariant
            ' culture is used instead.
            If CultureInfo Is Nothing Then
                CultureInfo = CultureInfo.InvariantCulture
            End If
        Catch ex As Exception
            CultureInfo = CultureInfo.InvariantCulture
        End Try
    End Sub

    Public Overrides Function ToString() As String
        If IsInvariant Then
            Return "-"
        Else
            ' NativeName is the name in the culture's own language, for example "Deutsch
            ' (Deutschland)" for "de-DE".
            Return CultureInfo.NativeName
        End If
    End Function

    Public Function Name() As String
        Return CultureInfo.Name
    End Function
    Public Function LongName() As String
        Return CultureInfo.DisplayName
    End Function

    ''' <summary>
    ''' Orders by Name using VB string comparison under the project's Option Compare setting, so
    ''' "de-DE" sorts before "en-US". An argument that is not a CultureInfoItem throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If Name() < CType(obj, CultureInfoItem).Name Then
            Return -1
        ElseIf Name() = CType(obj, CultureInfoItem).Name Then
            Return 0
        Else
            Return 1
        End If
    End Function

End Class
