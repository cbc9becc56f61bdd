<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConversationRawDataReport
    Inherits Global.myccReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CustomSqlQuery1 As DevExpress.DataAccess.Sql.CustomSqlQuery = New DevExpress.DataAccess.Sql.CustomSqlQuery()
        Dim QueryParameter1 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim QueryParameter2 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim QueryParameter3 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim QueryParameter4 As DevExpress.DataAccess.Sql.QueryParameter = New DevExpress.DataAccess.Sql.QueryParameter()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConversationRawDataReport))
        Dim StaticListLookUpSettings1 As DevExpress.XtraReports.Parameters.StaticListLookUpSettings = New DevExpress.XtraReports.Parameters.StaticListLookUpSettings()
        Dim StaticListLookUpSettings2 As DevExpress.XtraReports.Parameters.StaticListLookUpSettings = New DevExpress.XtraReports.Parameters.StaticListLookUpSettings()
        Dim StaticListLookUpSettings3 As DevExpress.XtraReports.Parameters.StaticListLookUpSettings = New DevExpress.XtraReports.Parameters.StaticListLookUpSettings()
        Dim StaticListLookUpSettings4 As DevExpress.XtraReports.Parameters.StaticListLookUpSettings = New DevExpress.XtraReports.Parameters.StaticListLookUpSettings()
        Dim StaticListLookUpSettings5 As DevExpress.XtraReports.Parameters.StaticListLookUpSettings = New DevExpress.XtraReports.Parameters.StaticListLookUpSettings()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.SqlDataSource = New DevExpress.DataAccess.Sql.SqlDataSource(Me.components)
        Me.Title = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.FieldCaption = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.PageInfo = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.DataField = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.StartTime = New DevExpress.XtraReports.Parameters.Parameter()
        Me.EndTime = New DevExpress.XtraReports.Parameters.Parameter()
        Me.TimeGroupBase = New DevExpress.XtraReports.Parameters.Parameter()
        Me.TimeGroupCount = New DevExpress.XtraReports.Parameters.Parameter()
        Me.Skills = New DevExpress.XtraReports.Parameters.Parameter()
        Me.Languages = New DevExpress.XtraReports.Parameters.Parameter()
        Me.ConversationTypes = New DevExpress.XtraReports.Parameters.Parameter()
        Me.Culture = New DevExpress.XtraReports.Parameters.Parameter()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 25.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 25.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'SqlDataSource
        '
        Me.SqlDataSource.ConnectionName = "ws-sample-1_myContactCenter_Connection"
        Me.SqlDataSource.Name = "SqlDataSource"
        CustomSqlQuery1.Name = "ConversationTrackingDetails"
        QueryParameter1.Name = "StartTime"
        QueryParameter1.Type = GetType(DevExpress.DataAccess.Expression)
        QueryParameter1.Value = New DevExpress.DataAccess.Expression("[Parameters.StartTime]", GetType(Date))
        QueryParameter2.Name = "EndTime"
        QueryParameter2.Type = GetType(DevExpress.DataAccess.Expression)
        QueryParameter2.Value = New DevExpress.DataAccess.Expression("[Parameters.EndTime]", GetType(Date))
        QueryParameter3.Name = "Skills"
        QueryParameter3.Type = GetType(Integer)
        QueryParameter3.ValueInfo = "0"
        QueryParameter4.Name = "Languages"
        QueryParameter4.Type = GetType(Integer)
        QueryParameter4.ValueInfo = "0"
        CustomSqlQuery1.Parameters.Add(QueryParameter1)
        CustomSqlQuery1.Parameters.Add(QueryParameter2)
        CustomSqlQuery1.Parameters.Add(QueryParameter3)
        CustomSqlQuery1.Parameters.Add(QueryParameter4)
        CustomSqlQuery1.Sql = resources.GetString("CustomSqlQuery1.Sql")
        Me.SqlDataSource.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {CustomSqlQuery1})
        Me.SqlDataSource.ResultSchemaSerializable = resources.GetString("SqlDataSource.ResultSchemaSerializable")
        '
        'Title
        '
        Me.Title.BackColor = System.Drawing.Color.Transparent
        Me.Title.BorderColor = System.Drawing.Color.Black
        Me.Title.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.Title.BorderWidth = 1.0!
        Me.Title.Font = New DevExpress.Drawing.DXFont("Times New Roman", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Title.ForeColor = System.Drawing.Color.Maroon
        Me.Title.Name = "Title"
        '
        'FieldCaption
        '
        Me.FieldCaption.BackColor = System.Drawing.Color.Transparent
        Me.FieldCaption.BorderColor = System.Drawing.Color.Black
        Me.FieldCaption.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.FieldCaption.BorderWidth = 1.0!
        Me.FieldCaption.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.FieldCaption.ForeColor = System.Drawing.Color.Maroon
        Me.FieldCaption.Name = "FieldCaption"
        '
        'PageInfo
        '
        Me.PageInfo.BackColor = System.Drawing.Color.Transparent
        Me.PageInfo.BorderColor = System.Drawing.Color.Black
        Me.PageInfo.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.PageInfo.BorderWidth = 1.0!
        Me.PageInfo.Font = New DevExpress.Drawing.DXFont("Times New Roman", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.PageInfo.ForeColor = System.Drawing.Color.Black
        Me.PageInfo.Name = "PageInfo"
        '
        'DataField
        '
        Me.DataField.BackColor = System.Drawing.Color.Transparent
        Me.DataField.BorderColor = System.Drawing.Color.Black
        Me.DataField.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.DataField.BorderWidth = 1.0!
        Me.DataField.Font = New DevExpress.Drawing.DXFont("Times New Roman", 10.0!)
        Me.DataField.ForeColor = System.Drawing.Color.Black
        Me.DataField.Name = "DataField"
        Me.DataField.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        '
        'StartTime
        '
        Me.StartTime.Name = "StartTime"
        Me.StartTime.Type = GetType(Date)
        Me.StartTime.ValueInfo = "2015-07-01"
        '
        'EndTime
        '
        Me.EndTime.Name = "EndTime"
        Me.EndTime.Type = GetType(Date)
        Me.EndTime.ValueInfo = "2015-08-01"
        '
        'TimeGroupBase
        '
        StaticListLookUpSettings1.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("Minute", Nothing))
        StaticListLookUpSettings1.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("Hour", Nothing))
        StaticListLookUpSettings1.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("Day", Nothing))
        StaticListLookUpSettings1.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("Month", Nothing))
        StaticListLookUpSettings1.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("Year", Nothing))
        Me.TimeGroupBase.LookUpSettings = StaticListLookUpSettings1
        Me.TimeGroupBase.Name = "TimeGroupBase"
        Me.TimeGroupBase.ValueInfo = "Day"
        '
        'TimeGroupCount
        '
        Me.TimeGroupCount.Name = "TimeGroupCount"
        Me.TimeGroupCount.Type = GetType(Integer)
        Me.TimeGroupCount.ValueInfo = "1"
        '
        'Skills
        '
        StaticListLookUpSettings2.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue(1, "SKILL"))
        Me.Skills.LookUpSettings = StaticListLookUpSettings2
        Me.Skills.MultiValue = True
        Me.Skills.Name = "Skills"
        Me.Skills.Type = GetType(Integer)
        Me.Skills.ValueInfo = "0"
        '
        'Languages
        '
        StaticListLookUpSettings3.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue(1, "LANGUAGE"))
        Me.Languages.LookUpSettings = StaticListLookUpSettings3
        Me.Languages.MultiValue = True
        Me.Languages.Name = "Languages"
        Me.Languages.Type = GetType(Integer)
        Me.Languages.ValueInfo = "0"
        '
        'ConversationTypes
        '
        Me.ConversationTypes.LookUpSettings = StaticListLookUpSettings4
        Me.ConversationTypes.MultiValue = True
        Me.ConversationTypes.Name = "ConversationTypes"
        '
        'Culture
        '
        Me.Culture.Description = "Culture"
        StaticListLookUpSettings5.LookUpValues.Add(New DevExpress.XtraReports.Parameters.LookUpValue("xx", "xx"))
        Me.Culture.LookUpSettings = StaticListLookUpSettings5
        Me.Culture.Name = "Culture"
        Me.Culture.ValueInfo = "de"
        '
        'ConversationRawDataReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SqlDataSource})
        Me.DataMember = "ConversationTrackingDetails"
        Me.DataSource = Me.SqlDataSource
        Me.Landscape = True
        Me.Margins = New DevExpress.Drawing.DXMargins(100.0!, 100.0!, 25.0!, 25.0!)
        Me.PageHeight = 827
        Me.PageWidth = 1169
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.Parameters.AddRange(New DevExpress.XtraReports.Parameters.Parameter() {Me.StartTime, Me.EndTime, Me.TimeGroupBase, Me.TimeGroupCount, Me.Skills, Me.Languages, Me.ConversationTypes, Me.Culture})
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.Title, Me.FieldCaption, Me.PageInfo, Me.DataField})
        Me.Version = "17.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Title As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents FieldCaption As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents PageInfo As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents DataField As DevExpress.XtraReports.UI.XRControlStyle
    Public WithEvents SqlDataSource As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents StartTime As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents EndTime As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents TimeGroupBase As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents TimeGroupCount As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents Skills As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents Languages As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents ConversationTypes As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents Culture As DevExpress.XtraReports.Parameters.Parameter
End Class
