<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSelector
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.DomainLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UserLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DomainLB = New DevExpress.XtraEditors.ListBoxControl()
        Me.UsersLB = New DevExpress.XtraEditors.ListBoxControl()
        CType(Me.DomainLB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsersLB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DomainLBL
        '
        Me.DomainLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.DomainLBL.Location = New System.Drawing.Point(5, 9)
        Me.DomainLBL.Name = "DomainLBL"
        Me.DomainLBL.Size = New System.Drawing.Size(31, 13)
        Me.DomainLBL.TabIndex = 5
        Me.DomainLBL.Text = "Label1"
        '
        'UserLBL
        '
        Me.UserLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.UserLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.UserLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.UserLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.UserLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.UserLBL.Location = New System.Drawing.Point(5, 74)
        Me.UserLBL.Name = "UserLBL"
        Me.UserLBL.Size = New System.Drawing.Size(288, 17)
        Me.UserLBL.TabIndex = 6
        Me.UserLBL.Text = "Label2"
        '
        'DomainLB
        '
        Me.DomainLB.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.DomainLB.Appearance.Options.UseForeColor = True
        Me.DomainLB.Location = New System.Drawing.Point(5, 26)
        Me.DomainLB.Name = "DomainLB"
        Me.DomainLB.Size = New System.Drawing.Size(288, 45)
        Me.DomainLB.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.DomainLB.TabIndex = 7
        '
        'UsersLB
        '
        Me.UsersLB.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.UsersLB.Appearance.Options.UseForeColor = True
        Me.UsersLB.Location = New System.Drawing.Point(5, 92)
        Me.UsersLB.Name = "UsersLB"
        Me.UsersLB.Size = New System.Drawing.Size(288, 198)
        Me.UsersLB.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.UsersLB.TabIndex = 8
        '
        'UserSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 302)
        Me.Controls.Add(Me.DomainLB)
        Me.Controls.Add(Me.UsersLB)
        Me.Controls.Add(Me.UserLBL)
        Me.Controls.Add(Me.DomainLBL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "UserSelector"
        Me.Text = "UserSelector"
        CType(Me.DomainLB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsersLB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DomainLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DomainLB As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents UsersLB As DevExpress.XtraEditors.ListBoxControl
End Class
