Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashScreen))
        Me.ServerName = New DevExpress.XtraEditors.LabelControl()
        Me.CopyRight = New DevExpress.XtraEditors.LabelControl()
        Me.Version = New DevExpress.XtraEditors.LabelControl()
        Me.ApplicationTitle = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'ServerName
        '
        Me.ServerName.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ServerName.Appearance.Options.UseBackColor = True
        Me.ServerName.Location = New System.Drawing.Point(12, 61)
        Me.ServerName.Name = "ServerName"
        Me.ServerName.Size = New System.Drawing.Size(0, 13)
        Me.ServerName.TabIndex = 13
        '
        'CopyRight
        '
        Me.CopyRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CopyRight.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CopyRight.Appearance.Options.UseBackColor = True
        Me.CopyRight.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.CopyRight.Location = New System.Drawing.Point(12, 510)
        Me.CopyRight.Name = "CopyRight"
        Me.CopyRight.Size = New System.Drawing.Size(376, 13)
        Me.CopyRight.TabIndex = 11
        Me.CopyRight.Text = "(c)"
        '
        'Version
        '
        Me.Version.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Version.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Version.Appearance.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.Appearance.Options.UseBackColor = True
        Me.Version.Appearance.Options.UseFont = True
        Me.Version.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.Version.Location = New System.Drawing.Point(12, 478)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(376, 15)
        Me.Version.TabIndex = 10
        Me.Version.Text = "Version"
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Appearance.Options.UseBackColor = True
        Me.ApplicationTitle.Appearance.Options.UseFont = True
        Me.ApplicationTitle.Appearance.Options.UseTextOptions = True
        Me.ApplicationTitle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ApplicationTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.ApplicationTitle.Location = New System.Drawing.Point(12, 12)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(385, 21)
        Me.ApplicationTitle.TabIndex = 9
        Me.ApplicationTitle.Text = "Applikationsname"
        '
        'SplashScreen
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayoutStore = System.Windows.Forms.ImageLayout.Zoom
        Me.BackgroundImageStore = CType(resources.GetObject("$this.BackgroundImageStore"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(400, 533)
        Me.ControlBox = False
        Me.Controls.Add(Me.ServerName)
        Me.Controls.Add(Me.CopyRight)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SplashScreen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SplashScreen"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ServerName As LabelControl
    Friend WithEvents CopyRight As LabelControl
    Friend WithEvents Version As LabelControl
    Friend WithEvents ApplicationTitle As LabelControl
End Class
