<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DragDropListPairControl(Of ElementType As IComparable)
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.AvailableElements = New DevExpress.XtraEditors.ListBoxControl()
        Me.SelectedElements = New DevExpress.XtraEditors.ListBoxControl()
        Me.AvailableElementsHeader = New DevExpress.XtraEditors.LabelControl()
        Me.SelectedElementsHeader = New DevExpress.XtraEditors.LabelControl()
        CType(Me.AvailableElements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectedElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AvailableElements
        '
        Me.AvailableElements.AllowDrop = True
        Me.AvailableElements.Location = New System.Drawing.Point(3, 27)
        Me.AvailableElements.Name = "AvailableElements"
        Me.AvailableElements.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.AvailableElements.Size = New System.Drawing.Size(251, 443)
        Me.AvailableElements.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.AvailableElements.TabIndex = 0
        '
        'SelectedElements
        '
        Me.SelectedElements.AllowDrop = True
        Me.SelectedElements.Location = New System.Drawing.Point(268, 27)
        Me.SelectedElements.Name = "SelectedElements"
        Me.SelectedElements.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SelectedElements.Size = New System.Drawing.Size(249, 443)
        Me.SelectedElements.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.SelectedElements.TabIndex = 1
        '
        'AvailableElementsHeader
        '
        Me.AvailableElementsHeader.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AvailableElementsHeader.Location = New System.Drawing.Point(3, 8)
        Me.AvailableElementsHeader.Name = "AvailableElementsHeader"
        Me.AvailableElementsHeader.Size = New System.Drawing.Size(249, 13)
        Me.AvailableElementsHeader.TabIndex = 2
        Me.AvailableElementsHeader.Text = "LabelControl1"
        '
        'SelectedElementsHeader
        '
        Me.SelectedElementsHeader.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SelectedElementsHeader.Location = New System.Drawing.Point(268, 8)
        Me.SelectedElementsHeader.Name = "SelectedElementsHeader"
        Me.SelectedElementsHeader.Size = New System.Drawing.Size(249, 13)
        Me.SelectedElementsHeader.TabIndex = 3
        Me.SelectedElementsHeader.Text = "LabelControl2"
        '
        'DragDropListPair
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SelectedElementsHeader)
        Me.Controls.Add(Me.AvailableElementsHeader)
        Me.Controls.Add(Me.SelectedElements)
        Me.Controls.Add(Me.AvailableElements)
        Me.Name = "DragDropListPair"
        Me.Size = New System.Drawing.Size(522, 473)
        CType(Me.AvailableElements, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectedElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents AvailableElements As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents SelectedElements As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents AvailableElementsHeader As DevExpress.XtraEditors.LabelControl
    Public WithEvents SelectedElementsHeader As DevExpress.XtraEditors.LabelControl
End Class
