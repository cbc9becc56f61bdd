<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Me.HostPanel = New DevExpress.XtraEditors.PanelControl()
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl()
        Me.HeaderLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNBack = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNNext = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        CType(Me.HostPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'HostPanel
        '
        Me.HostPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.HostPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HostPanel.Location = New System.Drawing.Point(28, 76)
        Me.HostPanel.Name = "HostPanel"
        Me.HostPanel.Size = New System.Drawing.Size(536, 210)
        Me.HostPanel.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel1.Controls.Add(Me.HeaderLBL)
        Me.Panel1.Location = New System.Drawing.Point(12, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(572, 65)
        Me.Panel1.TabIndex = 3
        '
        'HeaderLBL
        '
        Me.HeaderLBL.Appearance.Options.UseFont = True
        Me.HeaderLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.HeaderLBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLBL.Location = New System.Drawing.Point(0, 0)
        Me.HeaderLBL.Name = "HeaderLBL"
        Me.HeaderLBL.Size = New System.Drawing.Size(572, 65)
        Me.HeaderLBL.TabIndex = 0
        Me.HeaderLBL.Text = "Label1"
        '
        'BTNBack
        '
        Me.BTNBack.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNBack.Appearance.Options.UseForeColor = True
        Me.BTNBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNBack.Location = New System.Drawing.Point(28, 326)
        Me.BTNBack.Name = "BTNBack"
        Me.BTNBack.Size = New System.Drawing.Size(75, 23)
        Me.BTNBack.TabIndex = 4
        Me.BTNBack.Text = "NButton1"
        '
        'BTNNext
        '
        Me.BTNNext.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BTNNext.Appearance.Options.UseForeColor = True
        Me.BTNNext.Location = New System.Drawing.Point(489, 326)
        Me.BTNNext.Name = "BTNNext"
        Me.BTNNext.Size = New System.Drawing.Size(75, 23)
        Me.BTNNext.TabIndex = 3
        Me.BTNNext.Text = "NButton1"
        '
        'Form1
        '
        Me.AcceptButton = Me.BTNNext
        Me.Appearance.Options.UseTextOptions = True
        Me.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNBack
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.BTNNext)
        Me.Controls.Add(Me.BTNBack)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.HostPanel)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.HostPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HostPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents HeaderLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNNext As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNBack As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
End Class
