' Three event data classes carry ODBC browsing results as string-keyed dictionaries: the list of
' sources, the tables of one source, and the fields of one table.
Imports VellaTo.GeneralStructures
Imports System.Collections.Generic

Public Class ODBCDataSourcesEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Sources As Dictionary(Of String, String)
#End Region
End Class

Public Class ODBCDataSourceTableFieldsEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Source As String
    Public Table As String
    ''' <summary>
    ''' Source and Table name the table whose fields this dictionary holds; it starts as Nothing.
    ''' </summary>
    Public Fields As Dictionary(Of String, ODBCField)
#End Region
End Class


Public Class ODBCDataSourceTablesEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Source As String
    Public Tables As Dictionary(Of String, String)
#End Region
End Class
