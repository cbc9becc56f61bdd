' Private helpers that walk a control tree and dispose of the disposable members they find through
' reflection.
Imports System.Windows.Forms

Public Module Extensions

    Private Sub DisposeAllIDisposable(ByVal Obj As Object)
        For Each p As System.Reflection.PropertyInfo In Obj.GetType().GetProperties
            ' Only members whose declared type is exactly IDisposable match, and a member typed as
            ' a concrete disposable class is not included.
            If (p IsNot Nothing) AndAlso (p.PropertyType Is GetType(IDisposable)) Then
                Dim disposable As IDisposable = p.GetValue(Obj)
                If disposable IsNot Nothing Then disposable.Dispose()
            End If
        Next

        ' GetFields without binding flags returns public fields only.
        For Each F As System.Reflection.FieldInfo In Obj.GetType().GetFields()
            If (F IsNot Nothing) AndAlso (F.FieldType Is GetType(IDisposable)) Then
                Dim disposable As IDisposable = F.GetValue(Obj)
                If disposable IsNot Nothing Then disposable.Dispose()
            End If
        Next
    End Sub

    Private Sub DisposeOffIDisposables(ByVal Control As Control)
        If Control.Controls IsNot Nothing Then
            For Each C As Control In Control.Controls
                ' Children are handled before their parent, depth first.
                DisposeOffIDisposables(C)
            Next
        End If

        DisposeAllIDisposable(Control)
    End Sub
End Module
