Partial Class myccReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Designer 
    'It can be modified using the Designer.  Do not modify it  
    'using the code editor. 
    Friend WithEvents TopMarginBand As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents DetailBand As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents BottomMarginBand As DevExpress.XtraReports.UI.BottomMarginBand
    Private Sub InitializeComponent()

        Me.TopMarginBand = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.DetailBand = New DevExpress.XtraReports.UI.DetailBand()
        Me.BottomMarginBand = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMarginBand
        '
        Me.TopMarginBand.Name = "TopMarginBand1"
        '
        'DetailBand
        '
        Me.DetailBand.Name = "DetailBand1"
        '
        'BottomMarginBand
        '
        Me.BottomMarginBand.Name = "BottomMarginBand1"
        '
        'myccReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMarginBand, Me.DetailBand, Me.BottomMarginBand})
        Me.Version = "18.2"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
