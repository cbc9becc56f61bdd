Imports wellevex.Tracing
Imports wellevex.Versioning

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports OEMSettings.ProjectSpecifics

Imports VellaTo.GeneralDefinitions

''' <summary>General routines concerning reports</summary>
''' <remarks />
Public Module ReportGeneral
#Region "Declarations"
    ''' <summary>
    ''' This module traces to the statistics facility, while ReportManager instances use the
    ''' reporting facility.
    ''' </summary>
    Private Trace As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(TraceFacilities.StatisticsTraceFacility, TraceSwitches.StatisticsTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
#End Region
#Region "Functions"
#Region "CreateFile"
    ''' <summary>
    ''' Create a temporary report file on disk from report definition
    ''' </summary>
    ''' <param name="Report">Struct_CrystalReport: Report definition</param>
    ''' <returns>String: Full path of temporary report file</returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Function CreateFile(ByVal Report As Struct_CrystalReport) As String
        ' Only the definition itself is checked here. A missing SerializedReportFile is caught
        ' inside ReportFilePath, which traces the error and throws it on to the caller.
        If Not Report Is Nothing Then
            Dim FullTempReportFilePath As String = ReportFilePath(Report)
            ' Existing bytes are overwritten, not appended. Definitions with the same ID share one
            ' file.
            My.Computer.FileSystem.WriteAllBytes(FullTempReportFilePath, Report.SerializedReportFile, False)
            Return FullTempReportFilePath
        Else
            Throw New System.ArgumentException("Serialized report data is empty")
        End If
    End Function
#End Region

#Region "FilePath"
    ''' <summary>
    ''' Get the full physical path of temporary report file
    ''' </summary>
    ''' <param name="Report">Struct_CrystalReport: Report definition</param>
    ''' <returns>String: Full path of temporary report file</returns>
    ''' <remarks>
    ''' The temporary report file is physically stored in the "My_Documents" folder on disk.
    ''' </remarks>
    Public Function ReportFilePath(ByVal Report As Struct_CrystalReport) As String
Try
        If Not Report Is Nothing Then
            If Not Report.SerializedReportFile Is Nothing Then
                ' The folder under My Documents is created on first use. For ID 12 the path is
                ' <Documents>\<OEMPath>\Report12.rpt.
                If System.IO.Directory.Exists(String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath)) = False Then System.IO.Directory.CreateDirectory(String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath))
                Return String.Format("{0}\{1}\Report{2}.rpt", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath, Report.ID)
            Else
                Throw New System.ArgumentException("Serialized report data is empty")
            End If
        Else
            Throw New System.ArgumentException("Serialized report data is empty")
        End If
Catch exc As Exception
    Trace.Error(exc)
    Throw
End Try
        Return String.Empty
    End Function
    Public Function ExportFilePath(ByVal Report As Struct_CrystalReport) As String
Try
        If Not Report Is Nothing Then
            If Not Report.SerializedReportFile Is Nothing Then
                If System.IO.Directory.Exists(String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath)) = False Then System.IO.Directory.CreateDirectory(String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath))
                ' This matches ReportFilePath but has no extension. The caller appends one to suit
                ' the export format.
                Return String.Format("{0}\{1}\Report{2}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), ProjectConstants.OEMPath, Report.ID)
            Else
                Throw New System.ArgumentException("Serialized report data is empty")
            End If
        Else
            Throw New System.ArgumentException("Serialized report data is empty")
        End If
Catch exc As Exception
    Trace.Error(exc)
    Throw
End Try
        Return String.Empty
    End Function
#End Region
#End Region
End Module

''' <summary>manage Crystal Reports</summary>
''' <remarks />
Public Class CrystalReportManager
    Inherits ReportManager

#Region "Declarations"
    Private WithEvents ReportDocument As ReportDocument
    Private mReportDefinition As Struct_CrystalReport
    Private disposed As Boolean = False
#End Region
#Region "Properties"
    Public Overrides Property ReportDefinition() As Struct_CrystalReport
        Set(ByVal value As Struct_CrystalReport)
            mReportDefinition = value
        End Set
        Get
            Return mReportDefinition
        End Get
    End Property
#End Region
#Region "Functions"
    ''' <summary>
    ''' Creates and export the Crystal Report to a file getting file path/name
    ''' </summary>
    ''' <param name="ExportType">CrystalDecisions.Shared.ExportFormatType: What kind of export</param>
    ''' <param name="UserName">String: User name for database connection</param>
    ''' <param name="Password">String: Password for database connection</param>
    ''' <param name="Server">String: Server for database connection</param>
    ''' <param name="Database">String: Database name</param>
    ''' <param name="Culture">System.Globalization.CultureInfo: Language settings</param>
    ''' <returns>Exported file name</returns>
    ''' <remarks />
    Public Function CreateReportExportFile(ByVal ExportType As ExportFormatType, ByVal UserName As String, ByVal Password As String, ByVal Server As String, ByVal Database As String, ByVal Culture As System.Globalization.CultureInfo, ByVal StartTime As Date, ByVal EndTime As Date) As String
        ' These must be set before CreateReportDocument, because SetParameters reads them from
        ' DateParameters when it builds the document.
        Me.ReportDefinition.DateParameters.Item("Select_Begin_Time") = StartTime
        Me.ReportDefinition.DateParameters.Item("Select_End_Time") = EndTime
        ' ExportFilePath has no extension, so one is added from the export type. For report ID 12
        ' and a PDF export the name is Report12.PDF. If the path lookup fails, its error is thrown
        ' to the caller.
        Dim ExportFileName As String = String.Format("{0}.{1}", ReportGeneral.ExportFilePath(Me.ReportDefinition), GetFileExtension(ExportType))
        ' CreateReportDocument traces any failing step and throws its error to the caller.
        Dim Report As ReportDocument = Me.CreateReportDocument(UserName, Password, Server, Database, Culture)
        Report.ExportToDisk(ExportType, ExportFileName)
        Return ExportFileName
    End Function
    ''' <summary>
    ''' Creates and export the Crystal Report getting the raw data
    ''' </summary>
    ''' <param name="UserName">String: User name for database connection</param>
    ''' <param name="Password">String: Password for database connection</param>
    ''' <param name="Server">String: Server for database connection</param>
    ''' <param name="Database">String: Database name</param>
    ''' <param name="Culture">System.Globalization.CultureInfo: Language settings</param>
    ''' <returns>ReportDocument</returns>
    ''' <remarks />
    Public Function CreateReportDocument(ByVal UserName As String, ByVal Password As String, ByVal Server As String, ByVal Database As String, ByVal Culture As System.Globalization.CultureInfo) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Return CreateReportDocument(UserName, Password, Server, Database, Culture, False)
    End Function
    ''' <summary>
    ''' Creates and export the Crystal Report getting the raw data
    ''' </summary>
    ''' <param name="UserName">String: User name for database connection</param>
    ''' <param name="Password">String: Password for database connection</param>
    ''' <param name="Server">String: Server for database connection</param>
    ''' <param name="Database">String: Database name</param>
    ''' <param name="Culture">System.Globalization.CultureInfo: Language settings</param>
    ''' <returns>ReportDocument</returns>
    ''' <remarks />
    Public Function CreateReportDocument(ByVal UserName As String,
                                         ByVal Password As String,
                                         ByVal Server As String,
                                         ByVal Database As String,
                                         ByVal Culture As System.Globalization.CultureInfo,
                                         ByVal VerifyDatabase As Boolean) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            ' Culture is applied to the calling thread only when the document is first created.
            ' Later calls with another culture leave the thread culture unchanged.
            If ReportDocument Is Nothing Then
                Threading.Thread.CurrentThread.CurrentCulture = Culture
                Threading.Thread.CurrentThread.CurrentUICulture = Culture
                ReportDocument = New ReportDocument
            End If
            With ReportDocument
                Trace.Info("Load Report")
                ' The definition is written and loaded only once per manager. Later calls reuse
                ' the loaded document and only reconnect and re-apply the parameters.
                If Not .IsLoaded Then .Load(ReportGeneral.CreateFile(ReportDefinition))

                Trace.Info("Attach Data Source Server[", Server, "] Database[", Database, "] User[", UserName, "]")
                ' Only the first data source connection is set, so the report needs at least one.
                ' The password is passed here but is left out of the trace above.
                .DataSourceConnections.Item(0).SetConnection(Server, Database, UserName, Password)
                If VerifyDatabase Then .VerifyDatabase()

                ' Every subreport gets the same server, database and credentials as the main
                ' report.
                For Each rptDocSub As ReportDocument In .Subreports
                    rptDocSub.DataSourceConnections.Item(0).SetConnection(Server, Database, UserName, Password)
                    If VerifyDatabase Then rptDocSub.VerifyDatabase()
                Next
            End With

            ' Parameters are applied after the connections on every call, so changes to
            ' ReportDefinition show up in the next document.
            SetParameters()

            Return ReportDocument
        Catch ex As Exception
            Trace.Error(ex)
            Throw
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Get ReportDocument without specified data source
    ''' </summary>
    ''' <param name="Culture">System.Globalization.CultureInfo: Language settings</param>
    ''' <returns>ReportDocument</returns>
    ''' <remarks>Report is used for example for Export an RPTR file - XML of empty case filled later at Server side
    ''' <para>Or if the Crystal Report Engine must produce the complete request itself. 
    ''' (Suggested to be less performant than SELECT ... FROM ... )</para></remarks>
    Public Function GetReportDocument(ByVal Culture As System.Globalization.CultureInfo) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Unlike CreateReportDocument, this sets no connection and no parameters.
        If ReportDocument Is Nothing Then
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Threading.Thread.CurrentThread.CurrentUICulture = Culture
            ReportDocument = New ReportDocument
        End If
        If Not ReportDocument.IsLoaded Then ReportDocument.Load(ReportGeneral.CreateFile(ReportDefinition))
        Return ReportDocument
    End Function
    ''' <summary>
    ''' Set all parameters found in the report document
    ''' </summary>
    ''' <remarks>
    ''' NOTE: Discrete values in the report can be set by using multiple values
    ''' separated by "," in the ParameterService.Parameters.GetParameter(...)
    ''' If a value is unknown or missing you can use long.Minvalue, the value which
    ''' crystal reports produces if converting an empty string to long. 
    ''' All unused parameters should be set to their minimum/maximum 
    ''' Some reports may still have a problem, if all values are set to empty.
    ''' Range checks in the report would be considered as all values while
    ''' an optional value in a list of selected values cannot be set to "empty".
    ''' </remarks>
    Private Sub SetParameters()
        For Each parameterField As ParameterField In ReportDocument.ParameterFields
            ' The match is case-insensitive and by substring, so any parameter whose name contains
            ' one of these three words is treated as a list.
            If parameterField.Name.ToUpper.Contains("SELECT_AGENTS") Or
               parameterField.Name.ToUpper.Contains("SELECT_SKILLS") Or
               parameterField.Name.ToUpper.Contains("SELECT_LANGUAGES") Then
                Dim ParameterValues As New ParameterValues
                ' Each comma-separated item becomes one discrete value, so "3,7,x" gives the
                ' values 3 and 7 and traces an error for "x".
                For Each PV As String In ReportDefinition.Parameters.Item(parameterField.Name).Split(","c)
                    Dim ParameterValue As New ParameterDiscreteValue
                    ' Integer is tried before Double so that whole numbers stay Integer. A value
                    ' beyond Integer range, such as "3000000000", falls through and is stored as a
                    ' Double.
                    If Integer.TryParse(PV, New Integer) Then
                        ParameterValue.Value = CInt(PV)
                        ParameterValues.Add(ParameterValue)
                    ElseIf Double.TryParse(PV, New Double) Then
                        ParameterValue.Value = CDbl(PV)
                        ParameterValues.Add(ParameterValue)
                    Else
                        Trace.Error("Parameter ", parameterField.Name, " of kind ", parameterField.ParameterValueType, " has no data")
                    End If
                Next
                ' If no item parsed, Long.MinValue is passed as the single value. This is the
                ' placeholder the report expects for an unknown list.
                If ParameterValues.Count = 0 Then
                    ParameterValues.Add(New ParameterDiscreteValue() With {.Value = Long.MinValue})
                    ReportDocument.SetParameterValue(parameterField.Name, ParameterValues)
                Else
                    ReportDocument.SetParameterValue(parameterField.Name, ParameterValues)
                End If

            Else
                Select Case parameterField.ParameterValueType
                    Case ParameterValueKind.NumberParameter
                        ReportDocument.SetParameterValue(parameterField.Name, ReportDefinition.Parameters.Item(parameterField.Name))
                    ' All date and time kinds are read from DateParameters under the report's
                    ' parameter name. CreateReportExportFile fills only the two Select_ keys.
                    Case ParameterValueKind.DateParameter, ParameterValueKind.DateTimeParameter, ParameterValueKind.TimeParameter, ParameterValueKind.DateTimeParameter
                        ReportDocument.SetParameterValue(parameterField.Name, ReportDefinition.DateParameters.Item(parameterField.Name))
                    Case Else
                        ReportDocument.SetParameterValue(parameterField.Name, ReportDefinition.Parameters.Item(parameterField.Name))
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Get extension for different export formats
    ''' </summary>
    ''' <param name="ExportFormatType">CrystalDecisions.Shared.ExportFormatType: Export format</param>
    ''' <returns>String: Extension of file depending on ExportFormatType specification</returns>
    ''' <remarks />
    Private Function GetFileExtension(ByVal ExportFormatType As CrystalDecisions.Shared.ExportFormatType) As String
        ' Several formats share one extension: tab-separated text gets CSV and all Excel kinds get
        ' XLS. Any format not listed gets TXT.
        Select Case ExportFormatType
            Case CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                Return "PDF"
            Case CrystalDecisions.Shared.ExportFormatType.CharacterSeparatedValues, CrystalDecisions.Shared.ExportFormatType.TabSeperatedText
                Return "CSV"
            Case CrystalDecisions.Shared.ExportFormatType.CrystalReport
                Return "RPT"
            Case CrystalDecisions.Shared.ExportFormatType.RichText, CrystalDecisions.Shared.ExportFormatType.EditableRTF
                Return "RTF"
            Case CrystalDecisions.Shared.ExportFormatType.Excel, CrystalDecisions.Shared.ExportFormatType.ExcelRecord, CrystalDecisions.Shared.ExportFormatType.ExcelWorkbook
                Return "XLS"
            Case CrystalDecisions.Shared.ExportFormatType.HTML32, CrystalDecisions.Shared.ExportFormatType.HTML40
                Return "HTM"
            Case CrystalDecisions.Shared.ExportFormatType.RPTR
                Return "RPTR"
            Case CrystalDecisions.Shared.ExportFormatType.Text
                Return "TXT"
            Case CrystalDecisions.Shared.ExportFormatType.WordForWindows
                Return "DOC"
            Case CrystalDecisions.Shared.ExportFormatType.Xml
                Return "XML"
            Case Else
                Return "TXT"
        End Select
    End Function
#End Region
#Region "Events"
    ''' <summary>
    ''' Dispose all components
    ''' </summary>
    ''' <param name="disposing">Boolean: Indicate the method has already been called</param>
    ''' <remarks>Implementation is done according to Garbage Collector</remarks>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me.disposed Then
                If disposing Then
                    ' The loaded document is released, but the temporary .rpt file written by
                    ' CreateFile stays on disk.
                    If Not ReportDocument Is Nothing Then
                        ReportDocument.Dispose()
                        ReportDocument = Nothing
                    End If
                    mReportDefinition = Nothing
                End If
                Me.disposed = True
            End If
        Catch ignore As Exception
        Finally
            ' The base class is called in Finally, so its own flag is set even if releasing the
            ' document throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region
End Class

''' <summary>manage internal and external reports</summary>
''' <remarks />
Public MustInherit Class ReportManager
    Implements IDisposable

#Region "Declarations"
    ''' <summary>
    ''' Trace is shared with derived classes and has its own facility and switch, separate from the
    ''' ReportGeneral module.
    ''' </summary>
    Protected Friend Trace As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(TraceFacilities.ReportingTraceFacility, TraceSwitches.ReportingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
    Dim disposed As Boolean = False
#End Region
#Region "Properties"
    ''' <summary>
    ''' Derived managers hold the definition that parameters and file paths are read from.
    ''' </summary>
    Public MustOverride Property ReportDefinition() As Struct_CrystalReport
#End Region
#Region "Events"
    ''' <summary>
    ''' Dispose all components
    ''' </summary>
    ''' <param name="disposing">Boolean: Indicate the method has already been called</param>
    ''' <remarks>Implementation is done according to Garbage Collector</remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me.disposed Then
                If disposing Then
                End If
                Me.disposed = True
            End If
        Catch ignore As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tell Garbage Collector no finalizer is required
    ''' </summary>
    ''' <remarks>Instead I dispose everything any disposable object is supposed to free</remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exceptions from disposing are swallowed, so Dispose never throws to the caller.
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ignore As Exception
        End Try
    End Sub
#End Region
End Class
