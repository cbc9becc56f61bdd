<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StrategyUseControl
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
        Me.UseInboundCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseOutboundCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseFaxCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseEMailCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ApplyToLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UseChatCB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.UseInboundCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseOutboundCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseFaxCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseEMailCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseChatCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UseInboundCB
        '
        Me.UseInboundCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.UseInboundCB.Location = New System.Drawing.Point(80, -1)
        Me.UseInboundCB.Name = "UseInboundCB"
        Me.UseInboundCB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseInboundCB.Properties.Appearance.Options.UseFont = True
        Me.UseInboundCB.Properties.Caption = "!CheckEdit1"
        Me.UseInboundCB.Size = New System.Drawing.Size(101, 19)
        Me.UseInboundCB.TabIndex = 0
        '
        'UseOutboundCB
        '
        Me.UseOutboundCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.UseOutboundCB.Location = New System.Drawing.Point(181, -1)
        Me.UseOutboundCB.Name = "UseOutboundCB"
        Me.UseOutboundCB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseOutboundCB.Properties.Appearance.Options.UseFont = True
        Me.UseOutboundCB.Properties.Caption = "!CheckEdit2"
        Me.UseOutboundCB.Size = New System.Drawing.Size(101, 19)
        Me.UseOutboundCB.TabIndex = 1
        '
        'UseFaxCB
        '
        Me.UseFaxCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.UseFaxCB.Location = New System.Drawing.Point(282, -1)
        Me.UseFaxCB.Name = "UseFaxCB"
        Me.UseFaxCB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseFaxCB.Properties.Appearance.Options.UseFont = True
        Me.UseFaxCB.Properties.Caption = "!CheckEdit3"
        Me.UseFaxCB.Size = New System.Drawing.Size(101, 19)
        Me.UseFaxCB.TabIndex = 2
        '
        'UseEMailCB
        '
        Me.UseEMailCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.UseEMailCB.Location = New System.Drawing.Point(383, -1)
        Me.UseEMailCB.Name = "UseEMailCB"
        Me.UseEMailCB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseEMailCB.Properties.Appearance.Options.UseFont = True
        Me.UseEMailCB.Properties.Caption = "!CheckEdit4"
        Me.UseEMailCB.Size = New System.Drawing.Size(101, 19)
        Me.UseEMailCB.TabIndex = 3
        '
        'ApplyToLBL
        '
        Me.ApplyToLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ApplyToLBL.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyToLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ApplyToLBL.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ApplyToLBL.Location = New System.Drawing.Point(0, 3)
        Me.ApplyToLBL.Name = "ApplyToLBL"
        Me.ApplyToLBL.Size = New System.Drawing.Size(107, 13)
        Me.ApplyToLBL.TabIndex = 69
        Me.ApplyToLBL.Text = "!Longest Idle"
        '
        'UseChatCB
        '
        Me.UseChatCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.UseChatCB.Location = New System.Drawing.Point(484, -1)
        Me.UseChatCB.Name = "UseChatCB"
        Me.UseChatCB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseChatCB.Properties.Appearance.Options.UseFont = True
        Me.UseChatCB.Properties.Caption = "!CheckEdit4"
        Me.UseChatCB.Size = New System.Drawing.Size(101, 19)
        Me.UseChatCB.TabIndex = 70
        '
        'StrategyUse
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UseChatCB)
        Me.Controls.Add(Me.UseEMailCB)
        Me.Controls.Add(Me.UseFaxCB)
        Me.Controls.Add(Me.UseOutboundCB)
        Me.Controls.Add(Me.UseInboundCB)
        Me.Controls.Add(Me.ApplyToLBL)
        Me.Name = "StrategyUse"
        Me.Size = New System.Drawing.Size(588, 19)
        CType(Me.UseInboundCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseOutboundCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseFaxCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseEMailCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseChatCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents UseInboundCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents UseOutboundCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents UseFaxCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents UseEMailCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents ApplyToLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents UseChatCB As DevExpress.XtraEditors.CheckEdit
End Class
