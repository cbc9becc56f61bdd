' Reads ODBC metadata for setting up a campaign. The registry is read for the machine's ODBC data
' source names, and the campaign's DataSource connection string is opened to list tables, views or
' one table's columns from the driver's schema collections. Each function returns a dictionary
' keyed by name. On an OdbcException the schema functions return a one-entry dictionary keyed
' "ERROR" that holds the exception text, and any other exception gives Nothing. Nothing is kept
' between calls, because each schema function opens and disposes its own connection.
Imports VellaTo.GeneralDefinitions
Imports System
Imports System.Data.Odbc
Imports VellaTo.GeneralStructures
Imports Microsoft.Win32

Module CampaignODBCHandling


    Public Function Get_All_ODBCSources(ByVal Campaign As VellaTo.GeneralDefinitions.Struct_Campaign) As Dictionary(Of String, String)
        Try
            ServerTrace.Info("Get all ODBC Sources")
            Dim tmpListOfTables As New Dictionary(Of String, String)

            ' Value names under HKLM\Software\ODBC\ODBC.INI\ODBC Data Sources are the DSN names,
            ' and each is stored as both key and value. If any key in the chain is missing,
            ' OpenSubKey returns Nothing, and the next call throws into the Catch below.
            For Each dsn As String In Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("ODBC").OpenSubKey("ODBC.INI").OpenSubKey("ODBC Data Sources").GetValueNames()
                ServerTrace.Info("ODBC found: ", dsn)
                tmpListOfTables.Add(dsn, dsn)
            Next


            ' An empty key is not an error here: the event is logged, but the empty dictionary is
            ' still returned rather than Nothing.
            If (tmpListOfTables.Count = 0) Then
                'got no ODBC sources -> maybe we are on a 64 bit os with no 32 bit drivers
                VellaTo.EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.Server, VellaTo.GeneralEnums.EventLogID.ODBCNotConfigured, String.Empty)
            End If

            Return tmpListOfTables
        Catch ex As Exception
            'this is normal -> we just have no ODBC Sources configured
            ServerTrace.Info("No ODBC sources configured. Please configure 32 Bit ODBC source for Campaign system")
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.Server, VellaTo.GeneralEnums.EventLogID.ODBCNotConfigured, String.Empty)
        End Try

        ' Reached only through the Catch, so callers must treat Nothing as "could not read the
        ' registry".
        Return Nothing
    End Function

    Public Function Get_All_ODBCSource_Tables(ByVal Source As String, ByVal Campaign As VellaTo.GeneralDefinitions.Struct_Campaign) As Dictionary(Of String, String)
        Try
            ServerTrace.Info("Get all ODBC Source Tables for ODBC Source ", Source)

            Using oConnection As New OdbcConnection(Campaign.DataSource)
            oConnection.Open()

            ' The driver's "Tables" schema gives one row per object. The code reads it by
            ' position: column 2 is the object name and column 3 is its type.
            Dim oTableSchema As DataTable = oConnection.GetSchema("Tables")

            Dim tmpListOfTables As New Dictionary(Of String, String)


            For Each oMetaData As DataRow In oTableSchema.Rows
                ' Traces every column of each row and labels the first four, which helps compare
                ' what different drivers put in those positions.
                For i As Integer = 0 To oMetaData.ItemArray.Length - 1

                    ServerTrace.Info("MetaEntry ", i, " Type: ", oMetaData.Item(i))
                    Select Case i
                        Case 0
                            ServerTrace.Info("Database Name: ", oMetaData.Item(i))
                        Case 1
                            ServerTrace.Info("IsObject: ", oMetaData.Item(i))
                        Case 2
                            ServerTrace.Info("Table Name: ", oMetaData.Item(i))
                        Case 3
                            ServerTrace.Info("Object Type: ", oMetaData.Item(i))
                    End Select
                Next


                ' Rows whose type is DBNull are skipped. The type is upper-cased, so "table" and
                ' "TABLE" both match.
                If (Not IsDBNull(oMetaData.Item(3))) Then
                    If (oMetaData.Item(3).ToString().ToUpper() = "TABLE") Then
                        ' Dictionary.Add throws if two rows share a name, for example the same
                        ' table in two schemas. That ArgumentException falls to the generic Catch,
                        ' and the whole call returns Nothing.
                        tmpListOfTables.Add(oMetaData.Item(2).ToString(), oMetaData.Item(2).ToString())
                    End If
                End If
            Next

            Return tmpListOfTables
            End Using
        Catch ex As OdbcException
            ' Callers can tell a driver failure from a real result by checking for the "ERROR"
            ' key, whose value is the full exception text.
            Dim tmpDictionary As New Dictionary(Of String, String)
            tmpDictionary.Add("ERROR", ex.ToString())
            ServerTrace.Error("", ex)
            Return tmpDictionary
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same steps as the table listing, but reads the "Views" schema and keeps rows whose type
    ''' column upper-cases to "VIEW".
    ''' </summary>
    Public Function Get_All_ODBCSource_Views(ByVal Source As String, ByVal Campaign As VellaTo.GeneralDefinitions.Struct_Campaign) As Dictionary(Of String, String)
        Try
            ServerTrace.Info("Get all ODBC Source Tables for ODBC Source ", Source)

            Using oConnection As New OdbcConnection(Campaign.DataSource)
            oConnection.Open()

            Dim oTableSchema As DataTable = oConnection.GetSchema("Views")

            Dim tmpListOfTables As New Dictionary(Of String, String)


            For Each oMetaData As DataRow In oTableSchema.Rows
                For i As Integer = 0 To oMetaData.ItemArray.Length - 1

                    ServerTrace.Info("MetaEntry ", i, " Type: ", oMetaData.Item(i))
                    Select Case i
                        Case 0
                            ServerTrace.Info("Database Name: ", oMetaData.Item(i))
                        Case 1
                            ServerTrace.Info("IsObject: ", oMetaData.Item(i))
                        Case 2
                            ServerTrace.Info("Table Name: ", oMetaData.Item(i))
                        Case 3
                            ServerTrace.Info("Object Type: ", oMetaData.Item(i))
                    End Select
                Next


                If (Not IsDBNull(oMetaData.Item(3))) Then
                    If (oMetaData.Item(3).ToString().ToUpper() = "VIEW") Then
                        ' Duplicate view names throw here and end in the generic Catch, as with
                        ' tables.
                        tmpListOfTables.Add(oMetaData.Item(2).ToString(), oMetaData.Item(2).ToString())
                    End If
                End If
            Next

            Return tmpListOfTables
            End Using
        Catch ex As OdbcException
            Dim tmpDictionary As New Dictionary(Of String, String)
            tmpDictionary.Add("ERROR", ex.ToString())
            ServerTrace.Error("", ex)
            Return tmpDictionary
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns one ODBCField per column of the named table, keyed by the column name as the driver
    ''' reports it.
    ''' </summary>
    Public Function Get_All_ODBCSource_Table_Fields(ByVal Source As String, ByVal Table As String, ByVal Campaign As VellaTo.GeneralDefinitions.Struct_Campaign) As Dictionary(Of String, VellaTo.GeneralStructures.ODBCField)
        Try
            ServerTrace.Info("Get all ODBC Source Table Fields for ODBC Source ", Source, " and Table ", Table)

            Using oConnection As New OdbcConnection(Campaign.DataSource)
            oConnection.Open()

            ' "Columns" is fetched without restrictions, so rows for every table arrive. They are
            ' filtered below by comparing column 2 with Table without regard to case.
            Dim oTableFieldsSchema As DataTable = oConnection.GetSchema("Columns")

            Dim tmpListOfTables As New Dictionary(Of String, VellaTo.GeneralStructures.ODBCField)

            For Each oMetaData As DataRow In oTableFieldsSchema.Rows

                If oMetaData.Item(2).ToString().ToUpper = Table.ToUpper() Then
                    Dim tmpField As New ODBCField()

                    ' Only positions 3 and 5 fill the field: 3 becomes Name and 5 becomes
                    ' DataType. The other positions are traced only.
                    For i As Integer = 0 To oMetaData.ItemArray.Length - 1
                        ServerTrace.Info("MetaEntry ", i, " Type: ", oMetaData.Item(i))
                        Select Case i
                            Case 0
                                ServerTrace.Info("Database Name: ", oMetaData.Item(i))
                            Case 1
                                ServerTrace.Info("Login Name: ", oMetaData.Item(i))
                            Case 2
                                ServerTrace.Info("Table Name: ", oMetaData.Item(i))
                            Case 3
                                ServerTrace.Info("Field Name: ", oMetaData.Item(i))
                                tmpField.Name = oMetaData.Item(i).ToString()
                            Case 5
                                ServerTrace.Info("Field Type: ", oMetaData.Item(i))
                                tmpField.DataType = oMetaData.Item(i).ToString()
                        End Select
                    Next

                    ' Columns with an empty name are left out.
                    If (oMetaData.Item(3).ToString().ToUpper() <> "") Then
                        tmpListOfTables.Add(oMetaData.Item(3).ToString(), tmpField)
                    End If
                End If
            Next

            Return tmpListOfTables
            End Using
        Catch ex As OdbcException
            Dim tmpDictionary As New Dictionary(Of String, VellaTo.GeneralStructures.ODBCField)
            ' On a driver failure the exception text is carried in the Name of the single "ERROR"
            ' field.
            tmpDictionary.Add("ERROR", New ODBCField() With {.Name = ex.ToString()})
            ServerTrace.Error("", ex)
            Return tmpDictionary
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function


End Module
