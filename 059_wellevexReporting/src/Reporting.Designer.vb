<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reporting
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ParameterPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.Hint = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'ParameterPanel
        '
        Me.ParameterPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParameterPanel.ColumnCount = 1
        Me.ParameterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ParameterPanel.Location = New System.Drawing.Point(3, 3)
        Me.ParameterPanel.Name = "ParameterPanel"
        Me.ParameterPanel.RowCount = 1
        Me.ParameterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ParameterPanel.Size = New System.Drawing.Size(225, 314)
        Me.ParameterPanel.TabIndex = 0
        '
        'CrystalReportViewer
        '
        Me.CrystalReportViewer.ActiveViewIndex = -1
        Me.CrystalReportViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrystalReportViewer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrystalReportViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.CrystalReportViewer.Location = New System.Drawing.Point(234, 4)
        Me.CrystalReportViewer.Name = "CrystalReportViewer"
        Me.CrystalReportViewer.Size = New System.Drawing.Size(252, 313)
        Me.CrystalReportViewer.TabIndex = 6
        '
        'Hint
        '
        Me.Hint.Appearance.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hint.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Hint.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.Hint.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Hint.Location = New System.Drawing.Point(222, 306)
        Me.Hint.Name = "Hint"
        Me.Hint.Size = New System.Drawing.Size(66, 13)
        Me.Hint.TabIndex = 7
        Me.Hint.Text = "LabelControl1"
        Me.Hint.Visible = False
        '
        'Reporting
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Hint)
        Me.Controls.Add(Me.CrystalReportViewer)
        Me.Controls.Add(Me.ParameterPanel)
        Me.Name = "Reporting"
        Me.Size = New System.Drawing.Size(489, 320)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ParameterPanel As System.Windows.Forms.TableLayoutPanel
    Public WithEvents CrystalReportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents Hint As DevExpress.XtraEditors.LabelControl

End Class
