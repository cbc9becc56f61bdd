<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowserControl
    Inherits myCCLayoutControl


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BrowserControl))
        Me.BrowserLink = New DevExpress.XtraEditors.ComboBoxEdit
        Me.WebBrowser = New System.Windows.Forms.WebBrowser
        Me.BrowserBack = New DevExpress.XtraEditors.SimpleButton
        Me.BrowserForward = New DevExpress.XtraEditors.SimpleButton
        Me.BrowserHome = New DevExpress.XtraEditors.SimpleButton
        CType(Me.BrowserLink.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BrowserLink
        '
        Me.BrowserLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowserLink.Location = New System.Drawing.Point(102, 0)
        Me.BrowserLink.Name = "BrowserLink"
        Me.BrowserLink.Properties.AutoHeight = False
        Me.BrowserLink.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BrowserLink.Properties.Sorted = True
        Me.BrowserLink.Size = New System.Drawing.Size(233, 32)
        Me.BrowserLink.TabIndex = 6
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.Location = New System.Drawing.Point(0, 35)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(11, 13)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.ScriptErrorsSuppressed = True
        Me.WebBrowser.Size = New System.Drawing.Size(335, 130)
        Me.WebBrowser.TabIndex = 5
        Me.WebBrowser.Url = New System.Uri("", System.UriKind.Relative)
        '
        'BrowserBack
        '
        Me.BrowserBack.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BrowserBack.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.BrowserBack.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.BrowserBack.Appearance.Options.UseBackColor = True
        Me.BrowserBack.Appearance.Options.UseBorderColor = True
        Me.BrowserBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BrowserBack.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.BrowserBack.Image = CType(resources.GetObject("BrowserBack.Image"), System.Drawing.Image)
        Me.BrowserBack.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BrowserBack.Location = New System.Drawing.Point(0, 0)
        Me.BrowserBack.Margin = New System.Windows.Forms.Padding(0)
        Me.BrowserBack.Name = "BrowserBack"
        Me.BrowserBack.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False
        Me.BrowserBack.Size = New System.Drawing.Size(32, 32)
        Me.BrowserBack.TabIndex = 79
        '
        'BrowserForward
        '
        Me.BrowserForward.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BrowserForward.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.BrowserForward.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.BrowserForward.Appearance.Options.UseBackColor = True
        Me.BrowserForward.Appearance.Options.UseBorderColor = True
        Me.BrowserForward.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BrowserForward.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.BrowserForward.Image = CType(resources.GetObject("BrowserForward.Image"), System.Drawing.Image)
        Me.BrowserForward.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BrowserForward.Location = New System.Drawing.Point(32, 0)
        Me.BrowserForward.Margin = New System.Windows.Forms.Padding(0)
        Me.BrowserForward.Name = "BrowserForward"
        Me.BrowserForward.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False
        Me.BrowserForward.Size = New System.Drawing.Size(32, 32)
        Me.BrowserForward.TabIndex = 80
        '
        'BrowserHome
        '
        Me.BrowserHome.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BrowserHome.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.BrowserHome.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.BrowserHome.Appearance.Options.UseBackColor = True
        Me.BrowserHome.Appearance.Options.UseBorderColor = True
        Me.BrowserHome.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BrowserHome.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.BrowserHome.Image = CType(resources.GetObject("BrowserHome.Image"), System.Drawing.Image)
        Me.BrowserHome.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BrowserHome.Location = New System.Drawing.Point(64, 0)
        Me.BrowserHome.Margin = New System.Windows.Forms.Padding(0)
        Me.BrowserHome.Name = "BrowserHome"
        Me.BrowserHome.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False
        Me.BrowserHome.Size = New System.Drawing.Size(32, 32)
        Me.BrowserHome.TabIndex = 81
        '
        'BrowserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BrowserHome)
        Me.Controls.Add(Me.BrowserForward)
        Me.Controls.Add(Me.BrowserBack)
        Me.Controls.Add(Me.WebBrowser)
        Me.Controls.Add(Me.BrowserLink)
        Me.Name = "BrowserControl"
        Me.Size = New System.Drawing.Size(336, 165)
        CType(Me.BrowserLink.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BrowserLink As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents BrowserBack As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BrowserForward As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BrowserHome As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser

End Class
