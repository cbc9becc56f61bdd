<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Finish
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        StateLBL = New DevExpress.XtraEditors.LabelControl()
        ThanksLBL = New DevExpress.XtraEditors.LabelControl()
        SuspendLayout()
        ' 
        ' StateLBL
        ' 
        StateLBL.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        StateLBL.Appearance.ForeColor = Color.FromArgb(CByte(130), CByte(130), CByte(130))
        StateLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        StateLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        StateLBL.Location = New Point(3, 53)
        StateLBL.Name = "StateLBL"
        StateLBL.Size = New Size(145, 13)
        StateLBL.TabIndex = 3
        StateLBL.Text = "Label2"
        ' 
        ' ThanksLBL
        ' 
        ThanksLBL.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        ThanksLBL.Appearance.ForeColor = Color.FromArgb(CByte(130), CByte(130), CByte(130))
        ThanksLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        ThanksLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        ThanksLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        ThanksLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        ThanksLBL.Location = New Point(3, 0)
        ThanksLBL.Name = "ThanksLBL"
        ThanksLBL.Size = New Size(145, 47)
        ThanksLBL.TabIndex = 2
        ThanksLBL.Text = "Label1"
        ' 
        ' Finish
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(StateLBL)
        Controls.Add(ThanksLBL)
        Name = "Finish"
        Size = New Size(151, 66)
        ResumeLayout(False)
    End Sub
    Friend WithEvents StateLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ThanksLBL As DevExpress.XtraEditors.LabelControl

End Class
