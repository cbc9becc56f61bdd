' Writes an SNMP MIB text file through a single StreamWriter held in a field. CreateMIBFile must
' be called first: it replaces the file and optionally writes the module header. AddObject and
' AddMIBFile then append content in call order, and CloseMIBFile writes END and closes the writer.
' CustomerObjectIDs records which customer nodes have already been declared, so each node is
' emitted only once per instance. Indentation comes from Tab, which maps levels 0 to 4 onto fixed
' space counts.
Imports VellaTo.SNMP.SNMPAccessLevel
Imports System.Linq
Imports System.Text

Namespace SNMP
    Public Class MIBBase
        Private MIBFile As System.IO.StreamWriter
        ''' <summary>
        ''' Space counts for indentation levels 0 to 4; Tab throws IndexOutOfRangeException for any
        ''' other level.
        ''' </summary>
        Private TabLevels() As Int32 = New Integer() {0, 5, 10, 15, 20}
        ''' <summary>
        ''' Customer IDs stored as strings; the list is never cleared, so it spans every file
        ''' written by this instance.
        ''' </summary>
        Private CustomerObjectIDs As List(Of String) = New List(Of String)()

        Public Sub CreateMIBFile(ByVal Path As String, Optional ByVal CreateHead As Boolean = True)
            Dim S As String = Path
            Try
                ' Any exception from the delete, such as for a missing file, is ignored so that
                ' creation continues.
                My.Computer.FileSystem.DeleteFile(S)
            Catch ex As Exception
            End Try
            MIBFile = New System.IO.StreamWriter(S, True)
            If CreateHead Then CreateMIBFileHeader()
            ' AutoFlush is switched on only after the header, so the header lines stay buffered
            ' until the next write.
            MIBFile.AutoFlush = True
        End Sub

        ''' <summary>
        ''' Call once, after the last object, because it writes END (unless CreateTail is False) and then
        ''' closes the writer.
        ''' </summary>
        Public Sub CloseMIBFile(Optional ByVal CreateTail As Boolean = True)
            If CreateTail Then CreateMIBFileTail()
            ' The writer is not reopened, so any later call that writes fails unless CreateMIBFile
            ' runs again.
            MIBFile.Close()
        End Sub

        Private Sub CreateMIBFileHeader()
            ' Spaces in the organisation name become underscores and the result is upper-cased to
            ' form the module name.
            WriteLine(0, "wellevex Limited".Replace(" ", "_").ToUpper() + "-MIB DEFINITIONS ::= BEGIN")
            WriteLine()
            WriteLine(1, "IMPORTS")
            WriteLine(2, "MODULE-IDENTITY, OBJECT-TYPE, TRAP-TYPE, " + SNMPObjectType.Integer32.ToString() + ", " + SNMPObjectType.Counter32.ToString() + ",  " + SNMPObjectType.Integer64.ToString() + ", " + SNMPObjectType.Gauge32.ToString() + ", " + SNMPObjectType.OCTETTSTRING.ToString())
            WriteLine(3, "FROM SNMPv2-SMI;")
            WriteLine()
            WriteLine(1, "    -- module")
            WriteLine()
            WriteLine(1, "wellevex Limited".Replace(" ", "_") + " MODULE-IDENTITY")
            WriteLine(2, "LAST-UPDATED " + """" + SNMPTimeStamp() + """")
            WriteLine(2, "ORGANIZATION " + """" + "wellevex Limited".Replace(" ", "_") + """")
            WriteLine(2, "CONTACT-INFO " + """" + "support@wellevex.de" + """")
            WriteLine(2, "DESCRIPTION")
            WriteLine(3, """" + "The MIB module for " + "wellevex Limited".Replace(" ", "_") + " Contact Centers." + """")
            WriteLine(2, " ::= { enterprises 40594}")
            WriteLine(1, "-- sub-tree for fixed counters")
            WriteLine()
        End Sub

        Private Sub CreateMIBFileTail()
            WriteLine(0, "END")
        End Sub

        Public Sub AddMIBFile(ByVal Path As String)
            ' This local reader hides the writer field, which is why the writer is addressed as
            ' Me.MIBFile below.
            Dim MIBFile As System.IO.StreamReader = New System.IO.StreamReader(Path, System.Text.Encoding.ASCII)
            ' EndOfStream is checked only after the first read, so an empty source still produces
            ' one blank line; errors on individual lines are ignored.
            Do
                Try
                    Me.MIBFile.WriteLine(MIBFile.ReadLine())
                Catch ex As Exception
                End Try
            Loop Until MIBFile.EndOfStream
            MIBFile.Close()
            Me.MIBFile.Flush()
        End Sub

        Public Sub AddObject(ByVal CustomerID As UInteger, ByVal CustomerName As String, ByVal ObjectType As String, ByVal Description As String, ByVal ObjectID As Int32, ByVal AccessLevel As SNMPAccessLevel, ByVal SNMPSyntax As SNMPObjectType)
            ' The first object for a customer also declares its node, e.g. ID 7 and name "Main
            ' Site" give "Main_Site OBJECT IDENTIFIER ::= { <module> 7 }".
            If Not CustomerObjectIDs.Contains(CStr(CustomerID)) Then
                WriteLine(1, String.Format("{0} OBJECT IDENTIFIER ::= {{ {1} {2} }}", CustomerName.Replace(" ", "_"), "wellevex Limited".Replace(" ", "_"), CustomerID))
                CustomerObjectIDs.Add(CStr(CustomerID))
            End If
            WriteLine(2, ObjectType + " OBJECT-TYPE")

            WriteLine(3, String.Format("SYNTAX{0}{0}{0}{1}", vbTab, SNMPSyntax.DisplayName))
            ' Underscores in the access-level name become hyphens.
            WriteLine(3, String.Format("MAX-ACCESS{0}{0}{0}{1}", vbTab, AccessLevel.ToString().Replace("_", "-")))
            WriteLine(3, String.Format("STATUS{0}{0}{0}{1}", vbTab, SNMPObjectStatus.current))
            WriteLine(3, "DESCRIPTION")
            WriteLine(4, String.Format("""{0}""", Description))
            ' The object is placed under the customer node at ObjectID.
            WriteLine(3, String.Format("::= {{ {0} {1} }}", CustomerName.Replace(" ", "_"), ObjectID))
            WriteLine()
        End Sub


        Private Sub WriteLine(ByVal TabIndex As Int32, ByVal Value As String)
            MIBFile.WriteLine(Tab(TabIndex) + Value)
        End Sub

        Private Sub WriteLine()
            MIBFile.WriteLine()
        End Sub

        ''' <summary>
        ''' Builds TabLevels(Level) spaces, e.g. level 3 gives 15 spaces.
        ''' </summary>
        Private Function Tab(ByVal Level As Integer) As String
            Dim Ret As String = String.Empty
            Dim Length As Integer = TabLevels(Level)
            For i As Integer = 1 To Length
                Ret += " "
            Next
            Return Ret
        End Function


        Private Function SNMPTimeStamp() As String
            Dim Ret As String = String.Empty
            ' Gives year, zero-padded month and day, then "0000Z"; for example, month 3 becomes
            ' "03".
            Ret = wellevex.ServerTime.Now.Year.ToString() + wellevex.ServerTime.Now.Month.ToString().PadLeft(2, "0"c) + wellevex.ServerTime.Now.Day.ToString().PadLeft(2, "0"c) + "0000Z"
            Return Ret
        End Function
    End Class

    Module Extensions
        <System.Runtime.CompilerServices.Extension> _
        Public Function DisplayName(ByVal Value As SNMPObjectType) As String
            Select Case Value
                Case SNMPObjectType.OCTETTSTRING
                    Return "OCTET STRING (SIZE(0..1024))"
            End Select

            Return Value.ToString()
        End Function
    End Module
End Namespace
