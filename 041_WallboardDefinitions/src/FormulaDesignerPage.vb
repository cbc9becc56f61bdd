' Supplies a gauge designer page for editing an IFormula's text. The constructor keeps the formula
' and docks a FormulaEditorUC built on it over the whole page. The editor recompiles the formula
' as the user types, and ApplyChanges writes the edit box's final text into FormulaString. The
' other overrides return fixed values or do nothing.
Imports System
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Win.Gauges.Common
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports DevExpress.XtraGauges.Win.Wizard
Imports DevExpress.Utils.Editors
Imports DevExpress.XtraGauges.Win.Wizard.DefaultGaugeDesigner.UserControls

Public Class FormulaDesignerPage
    Inherits BaseGaugeDesignerPage
    Public Sub New(ByVal group As Integer, ByVal index As Integer, ByVal caption As String, ByVal Formula As IFormula)
        MyBase.New(group, index, caption, Nothing)
        Try
            ' Held so that ApplyChanges writes back into the same formula object the editor was
            ' given.
            Me.Formula = Formula
            FormulaEditior = New FormulaEditorUC(Formula)
            Controls.Add(FormulaEditior)
            FormulaEditior.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try
    End Sub

    Private Formula As IFormula
    Public WithEvents FormulaEditior As FormulaEditorUC


    Protected Overrides Sub ApplyChanges()
        ' Not wrapped in Try, unlike the other members, so an exception here reaches the caller.
        Formula.FormulaString = FormulaEditior.FormulaEdit.Text
    End Sub


    Protected Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsHidden() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property IsModified() As Boolean
        Get
            ' Always reports modified, whether or not the text was edited.
            Return True
        End Get
    End Property

    Protected Overrides Sub LayoutChanged()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnCreate()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnDispose()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnSetDesignerControl(ByVal designer As GaugeDesignerControl)
        Try
        Catch ex As Exception

        End Try
    End Sub
End Class
