<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Realtime_Overview
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.AgentsListViewControl = New myCCControls.AgentsListViewControl()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.ContactAttachedDataGrid = New myCCControls.ConversationAttachedDataGridControl()
        Me.ContactsListViewControl = New myCCControls.ConversationListViewControl()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'AgentsListViewControl
        '
        Me.AgentsListViewControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AgentsListViewControl.Location = New System.Drawing.Point(0, 0)
        Me.AgentsListViewControl.Name = "AgentsListViewControl"
        Me.AgentsListViewControl.Size = New System.Drawing.Size(819, 141)
        Me.AgentsListViewControl.TabIndex = 0
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AgentsListViewControl)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.SplitContainerControl2)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(819, 391)
        Me.SplitContainerControl1.SplitterPosition = 141
        Me.SplitContainerControl1.TabIndex = 2
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'SplitContainerControl2
        '
        Me.SplitContainerControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl2.Horizontal = False
        Me.SplitContainerControl2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        '
        'SplitContainerControl2.Panel1
        '
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.ContactsListViewControl)
        Me.SplitContainerControl2.Panel1.Text = "Panel1"
        '
        'SplitContainerControl2.Panel2
        '
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.ContactAttachedDataGrid)
        Me.SplitContainerControl2.Panel2.Text = "Panel2"
        Me.SplitContainerControl2.Size = New System.Drawing.Size(819, 245)
        Me.SplitContainerControl2.SplitterPosition = 107
        Me.SplitContainerControl2.TabIndex = 2
        Me.SplitContainerControl2.Text = "SplitContainerControl2"
        '
        'ContactAttachedDataGrid1
        '
        Me.ContactAttachedDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactAttachedDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.ContactAttachedDataGrid.MinimumSize = New System.Drawing.Size(0, 30)
        Me.ContactAttachedDataGrid.Name = "ContactAttachedDataGrid1"
        Me.ContactAttachedDataGrid.Size = New System.Drawing.Size(819, 133)
        Me.ContactAttachedDataGrid.TabIndex = 0
        '
        'ContactsListViewControl
        '
        Me.ContactsListViewControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactsListViewControl.Location = New System.Drawing.Point(0, 0)
        Me.ContactsListViewControl.Name = "ContactsListViewControl"
        Me.ContactsListViewControl.Size = New System.Drawing.Size(819, 107)
        Me.ContactsListViewControl.TabIndex = 0
        '
        'Realtime_Overview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "Realtime_Overview"
        Me.Size = New System.Drawing.Size(819, 391)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AgentsListViewControl As myCCControls.AgentsListViewControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents ContactAttachedDataGrid As ConversationAttachedDataGridControl
    Friend WithEvents ContactsListViewControl As ConversationListViewControl

End Class
