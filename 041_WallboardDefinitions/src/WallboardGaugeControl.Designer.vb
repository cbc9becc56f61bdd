Imports System.ComponentModel
Imports wellevex.MCCParser
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Current
Imports DevExpress.XtraGauges.Win

<Serializable>
Partial Class WallboardGaugeControl
#Region "Properties"
#Region "Designer Properties"
    Friend WithEvents GaugeControl As DevExpress.XtraGauges.Win.GaugeControl

#End Region 'Designer Properties
#End Region 'Properties
#Region "Methods"
#Region "Private and Protected Methods"

#Region "Designer Methods"

    Private Sub InitializeComponent()
        Me.GaugeControl = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.SuspendLayout()
        '
        'GaugeControl
        '
        Me.GaugeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeControl.Location = New System.Drawing.Point(0, 0)
        Me.GaugeControl.Name = "GaugeControl1"
        Me.GaugeControl.Size = New System.Drawing.Size(150, 150)
        Me.GaugeControl.TabIndex = 4
        '
        'WallboardGaugeControl
        '
        Me.Controls.Add(Me.GaugeControl)
        Me.Name = WallboardControlGUID
        Me.Controls.SetChildIndex(Me.GaugeControl, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region 'Designer Methods

#End Region 'Private and Protected Methods
#End Region 'Methods
End Class
