<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HeadedLabelControl
    Inherits System.Windows.Forms.UserControl

    'UserControl Fehler bei Dispose außer Kraft setzen, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HeaderLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ValueLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'HeaderLBL
        '
        Me.HeaderLBL.AutoSize = True
        Me.HeaderLBL.Location = New System.Drawing.Point(32, 21)
        Me.HeaderLBL.Name = "HeaderLBL"
        Me.HeaderLBL.Size = New System.Drawing.Size(39, 13)
        Me.HeaderLBL.TabIndex = 0
        Me.HeaderLBL.Text = "Label1"
        '
        'ValueLBL
        '
        Me.ValueLBL.AutoSize = True
        Me.ValueLBL.Location = New System.Drawing.Point(32, 76)
        Me.ValueLBL.Name = "ValueLBL"
        Me.ValueLBL.Size = New System.Drawing.Size(39, 13)
        Me.ValueLBL.TabIndex = 1
        Me.ValueLBL.Text = "Label2"
        '
        'HeadedLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ValueLBL)
        Me.Controls.Add(Me.HeaderLBL)
        Me.Name = "HeadedLabel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ValueLBL As DevExpress.XtraEditors.LabelControl
End Class
