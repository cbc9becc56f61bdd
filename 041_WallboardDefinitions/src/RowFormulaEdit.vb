' Dialog for editing the row filter formula of an ExpressionTable passed in by the caller. On show
' it loads the table's current formula into the editor. Each edit writes the text back into the
' table and compiles it, so the caller's table always holds the last typed formula, valid or not.
Imports wellevex.MCCParser
Imports wellevex.Client
Imports wellevex.Localization

Public Class RowFormulaEdit
    Private ExpTable As ExpressionTable

    Public Sub New(ByVal ExpTable As ExpressionTable)
        InitializeComponent()
        Me.ExpTable = ExpTable

        Me.Text = Localizer.Localize(Me)
        BTNOK.Text = Localizer.Localize(BTNOK)
        BTNCancel.Text = Localizer.Localize(BTNCancel)
        ErrorLabel.Text = String.Empty
    End Sub

    ''' <summary>
    ''' An empty formula counts as valid and clears any error. A compile error colors the field
    ''' coral and shows the table's error string. An exception colors it coral too but leaves
    ''' ErrorLabel as it was.
    ''' </summary>
    Private Sub FormulaTextEdit_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles FormulaTextEdit.EditValueChanged

        Try
            ' A fresh data object is bound on every edit so the formula compiles against a bound
            ' table.
            Dim ComputedData As New FilteredWallboardData()
            'temp Filter bind to check filterstring
            ExpTable.BindData(ComputedData)
            ExpTable.RowFilterFormula = FormulaTextEdit.Text

            If Not (String.IsNullOrEmpty(ExpTable.RowFilterFormula)) Then
                ExpTable.CompileRowFilterFormula()
                If String.IsNullOrEmpty(ExpTable.RowFilterFormulaErrorString) Then
                    FormulaTextEdit.ResetBackColor()
                    ErrorLabel.Text = String.Empty
                Else
                    FormulaTextEdit.BackColor = Color.Coral
                    ErrorLabel.Text = ExpTable.RowFilterFormulaErrorString
                End If
            Else
                FormulaTextEdit.ResetBackColor()
                ErrorLabel.Text = String.Empty
            End If


        Catch ex As Exception

            FormulaTextEdit.BackColor = Color.Coral
        End Try
    End Sub

    Private Sub RowFormulaEdit_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Any exception while loading is swallowed, leaving the editor as it was.
        Try
            FormulaTextEdit.EditValue = ExpTable.RowFilterFormula
        Catch ex As Exception
        End Try
    End Sub


End Class
