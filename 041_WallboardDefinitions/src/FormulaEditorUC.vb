''' <summary>
''' Edit box for a formula's text that writes each edit into the formula, compiles it and shows the
''' result: a coral background and the error text on failure, and the normal back color with an
''' empty label on success.
''' </summary>
Public Class FormulaEditorUC
    Private Formula As IFormula
    Public OrgFormula As String = String.Empty
    Public Sub New(ByVal Formula As IFormula)

        ' This call is required by the designer.
        Try
            Me.Formula = Formula
            InitializeComponent()
            ' Captured before any edit, because each change is written straight into
            ' Formula.FormulaString.
            OrgFormula = Formula.FormulaString
            ' Add any initialization after the InitializeComponent() call.
            FormulaEdit.Text = Formula.FormulaString
            ErrorLBL.Text = String.Empty
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormulaEdit_EditValueChanged() Handles FormulaEdit.EditValueChanged
        Try
            Formula.FormulaString = FormulaEdit.EditValue
            Formula.Compile()
            If Formula.ErrorString = String.Empty Then
                Me.FormulaEdit.ResetBackColor()
                Me.ErrorLBL.Text = String.Empty
            Else
                Me.FormulaEdit.BackColor = Color.Coral
                Me.ErrorLBL.Text = Formula.ErrorString
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
