<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListHolidayCountries
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.CountryList = New DevExpress.XtraEditors.ListBoxControl()
        Me.BtnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.CountryLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.CountryList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CountryList
        '
        Me.CountryList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountryList.Location = New System.Drawing.Point(2, 43)
        Me.CountryList.Name = "CountryList"
        Me.CountryList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.CountryList.Size = New System.Drawing.Size(232, 213)
        Me.CountryList.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.CountryList.TabIndex = 0
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(144, 262)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(90, 23)
        Me.BtnOK.TabIndex = 1
        Me.BtnOK.Text = "SimpleButton1"
        '
        'CountryLBL
        '
        Me.CountryLBL.Location = New System.Drawing.Point(2, 12)
        Me.CountryLBL.Name = "CountryLBL"
        Me.CountryLBL.Size = New System.Drawing.Size(95, 13)
        Me.CountryLBL.TabIndex = 2
        Me.CountryLBL.Text = "Select the countries"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(48, 262)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(90, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "SimpleButton1"
        '
        'ListHolidayCountries
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(238, 291)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.CountryLBL)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CountryList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ListHolidayCountries"
        Me.Text = "ListHolidayCountries"
        CType(Me.CountryList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CountryList As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents BtnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CountryLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
End Class
