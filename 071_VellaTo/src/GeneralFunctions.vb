' Shared helpers for the program: time and duration text, ID and name lists, trace and table
' dumps, host comparison through DNS, copies of qualification dictionaries, and overlaying one
' image on another. Most functions swallow exceptions and return a neutral value such as an empty
' string, an empty list, Nothing or a default array, so callers see no error. DataTableToString,
' ContainsUnicodeCharacters and MergeImages have no handler, and SecondsBetween traces its error
' before returning 0. The public IDList and NameList entry points take an untyped list or
' dictionary and pick a private typed overload by its exact runtime type.
' MakeCumulationPointString and MakeCumulationPointField are inverses sharing one default list, as
' are MakeHour and MakeValue for seconds and colon-separated time. The only mutable state is the
' lazily initialised culture.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports System.Threading
Imports wellevex.Tracing
Imports VellaTo.GeneralDefinitions


Public Module GeneralFunctions
    ''' <summary>Identifies this system (the machine name) towards the server.</summary>
    Public ReadOnly Property SystemID As String
        Get
            Return Environment.MachineName
        End Get
    End Property


    ''' <summary>
    ''' Backing field for CurrentCulture; Nothing means not yet initialised. As a module field it
    ''' holds one value for the whole process, shared by all threads without locking.
    ''' </summary>
    Private _currentCulture As CultureInfo = Nothing
    Public Property CurrentCulture() As CultureInfo
        Get
            ' On the first read, the parent of the calling thread's UI culture is captured, so a
            ' specific culture such as de-DE yields the neutral de; whichever thread reads first
            ' decides the default.
            If _currentCulture Is Nothing Then
                _currentCulture = Thread.CurrentThread.CurrentUICulture.Parent
            End If
            Return _currentCulture
        End Get
        Set(ByVal value As CultureInfo)
            ' Nothing is ignored, so once the culture is initialised or assigned it stays set.
            If Not (value Is Nothing) Then _currentCulture = value
        End Set
    End Property

    Private Structure IPCacheEntry
        Dim CacheTime As DateTime
        Dim IPAddresses() As IPAddress
    End Structure

    ''' <summary>
    ''' Builds a stamp of the form yyyy.MM.dd_HH.mm.ss that is safe for file names, zero-padding
    ''' each part to a fixed width so the names sort chronologically as text. Hours come from
    ''' DateTime.Hour, so the clock is 24-hour.
    ''' </summary>
    Public Function CreateFileNameTime(Time As DateTime) As String
        Dim RetVal As String = String.Empty

        Try
            RetVal &= Time.Year.ToString.PadLeft(4, "0")
            RetVal &= "." & Time.Month.ToString.PadLeft(2, "0")
            RetVal &= "." & Time.Day.ToString.PadLeft(2, "0")
            RetVal &= "_" & Time.Hour.ToString.PadLeft(2, "0")
            RetVal &= "." & Time.Minute.ToString.PadLeft(2, "0")
            RetVal &= "." & Time.Second.ToString.PadLeft(2, "0")
        Catch ex As Exception

        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Produces a one-line trace dump: the runtime type name, then each public property and then
    ''' each public field as Name[value], with Name[] for Nothing values. If any getter throws, for
    ''' example an indexed property that needs arguments, the whole dump is dropped and
    ''' Data.ToString is returned instead. A Nothing Data makes that fallback throw to the caller.
    ''' </summary>
    Public Function GetTraceString(Data As Object) As String
        Try
            Dim Value As System.String = Data.GetType.ToString & " :: "
            For Each PI In Data.GetType().GetProperties()
                If Not (PI Is Nothing) Then
                    Dim v As Object = PI.GetValue(Data, Nothing)
                    Dim n As String = PI.Name
                    If Not (v Is Nothing) Then
                        Value &= n & "[" & v.ToString & "] "
                    Else
                        Value &= n & "[] "
                    End If
                End If
            Next

            For Each FI In Data.GetType().GetFields()
                If Not (FI Is Nothing) Then
                    Dim v As Object = FI.GetValue(Data)
                    Dim n As String = FI.Name
                    If Not (v Is Nothing) Then
                        Value &= n & "[" & v.ToString & "] "
                    Else
                        Value &= n & "[] "
                    End If
                End If
            Next
            Return Value
        Catch
        End Try

        Return Data.ToString
    End Function

    ''' <summary>
    ''' Looks up the AudioFile for a skill key and then a language key in the nested dictionary.
    ''' Keys are unique, so each Where yields at most one pair and the first inner match is returned
    ''' at once. Returns Nothing when either key is absent or when AudioFiles is Nothing, because
    ''' that exception is swallowed.
    ''' </summary>
    Public Function GetElement(
           AudioFiles As Dictionary(Of Integer, Dictionary(Of Integer, AudioFile)),
           SkillID As Integer, LanguageID As Integer
           ) As AudioFile
        Try
            For Each SKF As KeyValuePair(Of Integer, Dictionary(Of Integer, AudioFile)) In AudioFiles.Where(Function(S) S.Key = SkillID)
                For Each LGF As KeyValuePair(Of Integer, AudioFile) In SKF.Value.Where(Function(L) L.Key = LanguageID)
                    Return LGF.Value
                Next
            Next
        Catch
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors the nested skill/language dictionary, replacing each AudioFile with its Name, or
    ''' with String.Empty when the entry is Nothing.
    ''' </summary>
    Public Function FileNames(AudioFileNames As Dictionary(Of Integer, Dictionary(Of Integer, AudioFile))) _
        As Dictionary(Of Integer, Dictionary(Of Integer, String))

        Dim RetVal As New Dictionary(Of Integer, Dictionary(Of Integer, String))

        Try
            For Each SKF As KeyValuePair(Of Integer, Dictionary(Of Integer, AudioFile)) In AudioFileNames
                For Each LGF As KeyValuePair(Of Integer, AudioFile) In SKF.Value
                    ' The outer key is created only inside the inner loop, so a skill whose inner
                    ' dictionary is empty is absent from the result.
                    If Not (RetVal.ContainsKey(SKF.Key)) Then
                        RetVal.Add(SKF.Key, New Dictionary(Of Integer, String))
                    End If

                    If Not (RetVal(SKF.Key).ContainsKey(LGF.Key)) Then
                        If Not (LGF.Value Is Nothing) Then
                            RetVal(SKF.Key).Add(LGF.Key, LGF.Value.Name)
                        Else
                            RetVal(SKF.Key).Add(LGF.Key, String.Empty)
                        End If
                    End If
                Next
            Next
        Catch
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Projects agents to their IDs in enumeration order. Agent IDs are Long, while the other ToIDs
    ''' overloads return Integer lists. A Nothing input yields an empty list, and an exception
    ''' part-way returns the IDs gathered so far.
    ''' </summary>
    Public Function ToIDs(List As IEnumerable(Of Struct_Agent)) As List(Of Long)
        Dim RetVal As New List(Of Long)

        Try
            For Each S As Struct_Agent In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Same projection for ACD entries, returning Integer IDs. A Nothing input and failures behave
    ''' as in the agent overload.
    ''' </summary>
    Public Function ToIDs(List As IEnumerable(Of Struct_ACD)) As List(Of Integer)
        Dim RetVal As New List(Of Integer)

        Try
            For Each S As Struct_ACD In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    Public Function ToIDs(List As IEnumerable(Of Struct_Campaign)) As List(Of Integer)
        Dim RetVal As New List(Of Integer)

        Try
            For Each S As Struct_Campaign In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    Public Function ToIDs(List As IEnumerable(Of Struct_LanguageGroup)) As List(Of Integer)
        Dim RetVal As New List(Of Integer)

        Try
            For Each S As Struct_LanguageGroup In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    Public Function ToIDs(List As IEnumerable(Of Struct_SkillGroup)) As List(Of Integer)
        Dim RetVal As New List(Of Integer)

        Try
            For Each S As Struct_SkillGroup In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    Public Function ToIDs(List As IEnumerable(Of Struct_UserProfileGroup)) As List(Of Integer)
        Dim RetVal As New List(Of Integer)

        Try
            For Each S As Struct_UserProfileGroup In List
                RetVal.Add(S.ID)
            Next
        Catch
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Dispatches on the exact runtime type, so only List(Of T) of the five listed structure types
    ''' is handled. A derived list type, any other element type or Nothing returns String.Empty.
    ''' </summary>
    Public Function IDList(List As Object, Optional SetApostrophes As Boolean = False) As String
        Try
            Select Case List.GetType()
                Case GetType(List(Of Struct_Agent))
                    Return IDList(DirectCast(List, List(Of Struct_Agent)), SetApostrophes)
                Case GetType(List(Of Struct_ACD))
                    Return IDList(DirectCast(List, List(Of Struct_ACD)), SetApostrophes)
                Case GetType(List(Of Struct_Campaign))
                    Return IDList(DirectCast(List, List(Of Struct_Campaign)), SetApostrophes)
                Case GetType(List(Of Struct_Language))
                    Return IDList(DirectCast(List, List(Of Struct_Language)), SetApostrophes)
                Case GetType(List(Of Struct_Skill))
                    Return IDList(DirectCast(List, List(Of Struct_Skill)), SetApostrophes)
            End Select
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' With SetApostrophes False, IDs 3 and 7 give "3,7," trimmed to "3,7". With True, the string
    ''' starts with a quote and each ID adds ID',', giving '3','7',' before the last two characters
    ''' are cut to leave '3','7'. An empty list gives String.Empty either way. The other IDList
    ''' overloads follow the same scheme.
    ''' </summary>
    Private Function IDList(Skills As List(Of Struct_Skill), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Skill In Skills
                If (SetApostrophes) Then
                    RetVal &= CStr(E.ID) & "','"
                Else
                    RetVal &= CStr(E.ID) & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    ' Mid is 1-based. The length check covers the empty list, where only the
                    ' opening quote was written and the result must be empty rather than a lone
                    ' apostrophe.
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function IDList(Languages As List(Of Struct_Language), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Language In Languages
                If (SetApostrophes) Then
                    RetVal &= CStr(E.ID) & "','"
                Else
                    RetVal &= CStr(E.ID) & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function IDList(Campaigns As List(Of Struct_Campaign), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Campaign In Campaigns
                If (SetApostrophes) Then
                    RetVal &= CStr(E.ID) & "','"
                Else
                    RetVal &= CStr(E.ID) & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function IDList(Agents As List(Of Struct_Agent), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Agent In Agents
                If (SetApostrophes) Then
                    RetVal &= CStr(E.ID) & "','"
                Else
                    RetVal &= CStr(E.ID) & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function IDList(ACDs As List(Of Struct_ACD), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_ACD In ACDs
                If (SetApostrophes) Then
                    RetVal &= CStr(E.ID) & "','"
                Else
                    RetVal &= CStr(E.ID) & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Name counterpart of IDList: it uses the same exact-type dispatch and the same joining and
    ''' trimming rules, but takes each element's Name instead of its ID.
    ''' </summary>
    Public Function NameList(List As IList, Optional SetApostrophes As Boolean = False) As String
        Try
            Select Case List.GetType()
                Case GetType(List(Of Struct_Agent))
                    Return NameList(DirectCast(List, List(Of Struct_Agent)), SetApostrophes)
                Case GetType(List(Of Struct_ACD))
                    Return NameList(DirectCast(List, List(Of Struct_ACD)), SetApostrophes)
                Case GetType(List(Of Struct_Campaign))
                    Return NameList(DirectCast(List, List(Of Struct_Campaign)), SetApostrophes)
                Case GetType(List(Of Struct_Language))
                    Return NameList(DirectCast(List, List(Of Struct_Language)), SetApostrophes)
                Case GetType(List(Of Struct_Skill))
                    Return NameList(DirectCast(List, List(Of Struct_Skill)), SetApostrophes)
            End Select
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Accepts a dictionary keyed by ID, Long for agents and Integer for the others. It copies the
    ''' Values into a new list in the dictionary's enumeration order and joins their names. Any
    ''' other dictionary type returns String.Empty.
    ''' </summary>
    Public Function NameList(Dictionary As IDictionary, Optional SetApostrophes As Boolean = False) As String
        Try
            Select Case Dictionary.GetType()
                Case GetType(Dictionary(Of Long, Struct_Agent))
                    Return NameList(New List(Of Struct_Agent)(DirectCast(Dictionary, Dictionary(Of Long, Struct_Agent)).Values), SetApostrophes)
                Case GetType(Dictionary(Of Integer, Struct_ACD))
                    Return NameList(New List(Of Struct_ACD)(DirectCast(Dictionary, Dictionary(Of Integer, Struct_ACD)).Values), SetApostrophes)
                Case GetType(Dictionary(Of Integer, Struct_Campaign))
                    Return NameList(New List(Of Struct_Campaign)(DirectCast(Dictionary, Dictionary(Of Integer, Struct_Campaign)).Values), SetApostrophes)
                Case GetType(Dictionary(Of Integer, Struct_Language))
                    Return NameList(New List(Of Struct_Language)(DirectCast(Dictionary, Dictionary(Of Integer, Struct_Language)).Values), SetApostrophes)
                Case GetType(Dictionary(Of Integer, Struct_Skill))
                    Return NameList(New List(Of Struct_Skill)(DirectCast(Dictionary, Dictionary(Of Integer, Struct_Skill)).Values), SetApostrophes)
            End Select
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Example: names A and B give "A,B", or 'A','B' when SetApostrophes is set. An empty list
    ''' gives String.Empty.
    ''' </summary>
    Private Function NameList(Skills As List(Of Struct_Skill), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Skill In Skills
                If (SetApostrophes) Then
                    RetVal &= E.Name & "','"
                Else
                    RetVal &= E.Name & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function NameList(Languages As List(Of Struct_Language), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Language In Languages
                If (SetApostrophes) Then
                    RetVal &= E.Name & "','"
                Else
                    RetVal &= E.Name & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function NameList(Agents As List(Of Struct_Agent), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Agent In Agents
                If (SetApostrophes) Then
                    RetVal &= E.Name & "','"
                Else
                    RetVal &= E.Name & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function NameList(ACDs As List(Of Struct_ACD), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_ACD In ACDs
                If (SetApostrophes) Then
                    RetVal &= E.Name & "','"
                Else
                    RetVal &= E.Name & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    Private Function NameList(Campaigns As List(Of Struct_Campaign), SetApostrophes As Boolean) As String
        Dim RetVal As String = String.Empty

        Try
            If (SetApostrophes) Then RetVal = "'"

            For Each E As Struct_Campaign In Campaigns
                If (SetApostrophes) Then
                    RetVal &= E.Name & "','"
                Else
                    RetVal &= E.Name & ","
                End If
            Next

            If RetVal.Length > 0 Then
                If (SetApostrophes) Then
                    RetVal = If(RetVal.Length > 1, Mid(RetVal, 1, RetVal.Length - 2), String.Empty)
                Else
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
            End If
        Catch
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Compares two hosts and returns a TriState. It returns False when either is empty and True on
    ''' an exact string match. Otherwise each side is taken as a literal IP address or resolved
    ''' through DNS, and True is returned as soon as any address of A equals any address of B.
    ''' Boolean results convert to TriState.True and TriState.False, while UseDefault means
    ''' resolution or comparison threw, so the answer is unknown.
    ''' </summary>
    Public Function HostsEqual(HostA As String, HostB As String) As TriState
        Try
            If String.IsNullOrEmpty(HostA) OrElse String.IsNullOrEmpty(HostB) Then
                Return False
            ElseIf HostA = HostB Then
                Return True
            End If

            Dim AIPs() As IPAddress
            Dim AIP As IPAddress = Nothing
            ' A literal address skips DNS, so an address and a host name still compare equal when
            ' the name resolves to that address.
            If IPAddress.TryParse(HostA, AIP) Then
                AIPs = {AIP}
            Else
                AIPs = Dns.GetHostAddresses(HostA)
            End If

            Dim BIPs() As IPAddress
            Dim BIP As IPAddress = Nothing
            If IPAddress.TryParse(HostB, BIP) Then
                BIPs = {BIP}
            Else
                BIPs = Dns.GetHostAddresses(HostB)
            End If

            ' Every pair is compared, so hosts that share just one address count as equal.
            ' Addresses of different families never compare equal.
            For Each A In AIPs
                For Each B In BIPs
                    If A.Equals(B) Then
                        Return True
                    End If
                Next
            Next
        Catch
            Return TriState.UseDefault
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Joins the points with commas, so {5, 10, 30} gives "5,10,30". Nothing, an empty array and
    ''' any exception all yield the same default list, so the result is never empty.
    ''' </summary>
    Public Function MakeCumulationPointString(CumulationPoints As Integer()) As String
        Try
            If CumulationPoints Is Nothing Then
                Return "5,10,15,30,60,90,120"
            End If

            If CumulationPoints.Length > 0 Then
                Dim RetVal As String = String.Empty
                For Each CPV As Integer In CumulationPoints
                    RetVal &= CPV & ","
                Next
                If RetVal.Length > 0 Then
                    RetVal = Mid(RetVal, 1, RetVal.Length - 1)
                End If
                Return RetVal
            End If

            Return "5,10,15,30,60,90,120"
        Catch ex As Exception
            Return "5,10,15,30,60,90,120"
        End Try
    End Function

    ''' <summary>
    ''' Inverse of MakeCumulationPointString. Each comma-separated piece is converted to Integer
    ''' implicitly, so a blank or non-numeric piece, as in "5,,10" or "5,x", throws. The whole
    ''' result then falls back to the default array, as it does for a Nothing or empty input.
    ''' </summary>
    Public Function MakeCumulationPointField(CumulationPoints As String) As Integer()
        Try
            If CumulationPoints.Length > 0 Then
                If CumulationPoints.Contains(",") Then
                    Dim RetVal As Integer() = New Integer() {}
                    For Each CPS As String In CumulationPoints.Split(","c)
                        ' Grows the array by one: the new upper bound equals the old length, and
                        ' the next line fills that last slot.
                        ReDim Preserve RetVal(RetVal.Length)
                        RetVal(RetVal.Length - 1) = CPS
                    Next
                    Return RetVal
                Else
                    ' With no comma, the whole string must be a single number, giving a
                    ' one-element array.
                    Return New Integer() {CumulationPoints}
                End If
            Else
                Return New Integer() {5, 10, 15, 30, 60, 90, 120}
            End If
        Catch ex As Exception
            Return New Integer() {5, 10, 15, 30, 60, 90, 120}
        End Try
    End Function

    ''' <summary>
    ''' Splits seconds into hours, minutes and seconds. For example, 3725 gives HH 1 with 125 left,
    ''' then MM 2 with 5 left, shown as "   1:02:05". Hours are space-padded to four characters, and
    ''' minutes and seconds are zero-padded to two. CLng rounds before each integer division, and
    ''' the final CInt rounds the remaining seconds.
    ''' </summary>
    Public Function MakeHour(Seconds As Double) As String
        Try
            Dim HH As Double = CLng(Seconds) \ 3600 : Seconds -= HH * 3600
            Dim MM As Double = CLng(Seconds) \ 60 : Seconds -= MM * 60
            Dim SS As Double = Seconds
            Return CInt(HH).ToString.PadLeft(4, " ") & ":" & CInt(MM).ToString.PadLeft(2, "0") & ":" & CInt(SS).ToString.PadLeft(2, "0")
        Catch

        End Try
        ' Reached only when a conversion throws, for instance on a value too large for Long.
        Return "00:00:00"
    End Function

    ''' <summary>
    ''' Inverse of MakeHour for an H:MM:SS string: "1:02:05" gives 3600 + 120 + 5 = 3725. Fewer than
    ''' three parts or a non-numeric part returns 0, and parts beyond the third are ignored.
    ''' </summary>
    Public Function MakeValue(HourValue As String) As Integer
        Try
            Return CInt(HourValue.Split(":"c)(0)) * 3600 + CInt(HourValue.Split(":"c)(1)) * 60 + CInt(HourValue.Split(":"c)(2))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns today's date at the given number of seconds past midnight, so 3725 gives today at
    ''' 01:02:05. Only the hours, minutes and seconds of Now are removed, so its millisecond part
    ''' remains. Values of 86400 or more roll into later days, and negative values roll into earlier
    ''' ones.
    ''' </summary>
    Public Function MakeTimeFromSeconds(Seconds As Integer) As Date
        Try
            Dim RetVal As Date = Now
            RetVal = RetVal.AddHours(-RetVal.Hour)
            RetVal = RetVal.AddMinutes(-RetVal.Minute)
            RetVal = RetVal.AddSeconds(-RetVal.Second)
            RetVal = RetVal.AddSeconds(Seconds)
            Return RetVal
        Catch
            ' Fallback when the addition leaves the DateTime range.
            Return Today
        End Try
    End Function

    ''' <summary>
    ''' Display helper: Nothing, an object whose text is empty, or an exception from ToString all
    ''' become "-".
    ''' </summary>
    Public Function OTOS(obj As Object) As String
        Try
            If obj IsNot Nothing AndAlso obj.ToString() <> "" Then
                Return obj.ToString
            Else
                Return "-"
            End If
        Catch
        End Try

        Return "-"
    End Function

    ''' <summary>
    ''' Formats a table as fixed-width text for logs: a line of column names, then one line per row
    ''' numbered from 1. Each line is prefixed with Header, and each cell is right-aligned to 15
    ''' characters between | separators, with longer values left untruncated. A table with no rows
    ''' yields an empty string, without even the column line. A Nothing table throws to the caller.
    ''' </summary>
    Public Function DataTableToString(DataTable As DataTable, Header As String) As String
        Dim RetVal As New StringBuilder

        If DataTable.Rows.Count = 0 Then
            Return RetVal.ToString()
        End If

        RetVal.Append(Header)
        RetVal.Append("| Columns  | ")
        For Each DC As DataColumn In DataTable.Columns
            RetVal.Append(DC.ColumnName.ToString.PadLeft(15))
            RetVal.Append(" | ")
        Next
        RetVal.AppendLine()

        Dim RoNo As Integer = 1
        For Each DR As DataRow In DataTable.Rows
            RetVal.Append(Header)
            RetVal.Append("| Row ")
            RetVal.Append(RoNo.ToString.PadLeft(4))
            RetVal.Append(" | ")
            For Each DC As DataColumn In DataTable.Columns
                RetVal.Append(DR.Item(DC.ColumnName).ToString.PadLeft(15))
                RetVal.Append(" | ")
            Next
            ' Line breaks go only between rows, so the text has no trailing newline. The counter
            ' still reaches each row's number because it is incremented on every row except the
            ' last.
            If RoNo < DataTable.Rows.Count Then
                RetVal.AppendLine()

                RoNo += 1
            End If
        Next

        Return RetVal.ToString()
    End Function

    ''' <summary>
    ''' Returns a new dictionary with the same keys, whose values come from each entry's DeepClone.
    ''' Nothing in gives Nothing out, and if anything throws, the original dictionary itself is
    ''' returned rather than a copy.
    ''' </summary>
    Public Function Clone(Value As Dictionary(Of Int32, Struct_SkillQualificationEntry)) As Dictionary(Of Int32, Struct_SkillQualificationEntry)
        Try
            If Value IsNot Nothing Then
                Dim RetVal As New Dictionary(Of Int32, Struct_SkillQualificationEntry)

                For Each KVP As KeyValuePair(Of Int32, Struct_SkillQualificationEntry) In Value
                    Dim Entry As New Struct_SkillQualificationEntry()
                    Entry = KVP.Value.DeepClone()
                    RetVal.Add(KVP.Key, Entry)
                Next

                Return RetVal
            End If

            Return Nothing
        Catch
        End Try

        Return Value
    End Function

    ''' <summary>
    ''' Builds each new entry from ID, LanguageID and Qualification only, so any other members keep
    ''' their defaults in the copy. Nothing input and failures are handled as in the skill overload.
    ''' </summary>
    Public Function Clone(Value As Dictionary(Of Int32, Struct_LanguageQualificationEntry)) As Dictionary(Of Int32, Struct_LanguageQualificationEntry)
        Try
            If Value IsNot Nothing Then
                Dim RetVal As New Dictionary(Of Int32, Struct_LanguageQualificationEntry)

                For Each KVP As KeyValuePair(Of Int32, Struct_LanguageQualificationEntry) In Value
                    Dim Entry As New Struct_LanguageQualificationEntry() With {
                        .ID = KVP.Value.ID,
                        .LanguageID = KVP.Value.LanguageID,
                        .Qualification = KVP.Value.Qualification
                        }
                    RetVal.Add(KVP.Key, Entry)
                Next

                Return RetVal
            End If

            Return Nothing
        Catch
        End Try

        Return Value
    End Function

    ''' <summary>
    ''' Value must not be Nothing. Returns True at the first character whose code is above 127.
    ''' </summary>
    Public Function ContainsUnicodeCharacters(Value As String) As Boolean
        ' An empty string has no characters to test and returns False.
        For Each V As Char In Value.ToCharArray()
            If AscW(V) <= 127 Then
                'Do Nothing
            Else
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares two separated lists regardless of order. Both empty or Nothing gives True, and if
    ''' only one is Nothing, Split throws and the result is False. The lengths must match and each
    ''' part of A must occur somewhere in B, but repeats are not counted. So "a,b" equals "b,a", and
    ''' "a,a,b" also equals "a,b,b".
    ''' </summary>
    Public Function SplittableStringsEqual(A As String, B As String, SplitChar As Char) As Boolean
        Try
            If String.IsNullOrEmpty(A) AndAlso String.IsNullOrEmpty(B) Then
                Return True
            Else
                Dim ComponentsA() As String = A.Split(SplitChar)
                Dim ComponentsB() As String = B.Split(SplitChar)

                If (ComponentsA Is Nothing AndAlso ComponentsB Is Nothing) Then Return True
                If (ComponentsA Is Nothing) Then Return False
                If (ComponentsB Is Nothing) Then Return False
                If (ComponentsA.Length <> ComponentsB.Length) Then Return False

                For Each CA As String In ComponentsA
                    Dim MatchFound As Boolean = False
                    For Each CB As String In ComponentsB
                        If (CA = CB) Then
                            MatchFound = True
                            Exit For
                        End If
                    Next
                    If (Not MatchFound) Then Return False
                Next

                Return True
            End If
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Absolute difference in whole seconds, rounded by CLng, so a span of -90.6 s gives 91. A
    ''' non-negative MaxValue caps the result, turning that 91 into 60 when MaxValue is 60, while a
    ''' negative MaxValue disables the cap. On an error the exception is traced and 0 is returned.
    ''' </summary>
    Public Function SecondsBetween(a As DateTime, b As DateTime, MaxValue As Int64) As Int64
        Try
            Dim c As Int64 = Math.Abs(CLng((a - b).TotalSeconds))
            Return If(MaxValue >= 0 AndAlso c >= MaxValue, MaxValue, c)
        Catch ex As Exception
            TraceObjects.DefaultTrace.[Error](ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Draws ForeGround over the top-right corner of BackGround at half opacity and returns the
    ''' same BackGround object, which is modified in place. Graphics.FromImage requires a
    ''' non-indexed pixel format, and with no handler here its errors reach the caller.
    ''' </summary>
    Public Function MergeImages(ByVal BackGround As Image, ByVal ForeGround As Image) As Image
        Dim mg As Graphics = Graphics.FromImage(BackGround)

        ' Identity colour matrix except for the alpha entry, whose 0.5 halves every foreground
        ' pixel's alpha and leaves the colour channels unchanged.
        Dim ColorMatrixElements As Single()() = {
            New Single() {1, 0, 0, 0, 0},
            New Single() {0, 1, 0, 0, 0},
            New Single() {0, 0, 1, 0, 0},
            New Single() {0, 0, 0, 0.5F, 0},
            New Single() {0, 0, 0, 0, 1}
        }

        Dim ColorMatrix As New ColorMatrix(ColorMatrixElements)
        Dim ImgAttributes As New ImageAttributes()
        ImgAttributes.SetColorMatrix(ColorMatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)

        ' Right-aligns the foreground at the top edge: x is the width difference, so 200 - 32
        ' gives 168. A foreground wider than the background gets a negative x and is cut off on
        ' the left.
        Dim locationpoint As New Point((BackGround.Size.Width - ForeGround.Size.Width), 0)

        ' The source rectangle is the full foreground in pixels and the destination has the same
        ' size, so nothing is scaled. The attributes apply the alpha matrix.
        mg.DrawImage(ForeGround, New Rectangle(locationpoint, ForeGround.Size), 0, 0, ForeGround.Width, ForeGround.Height, GraphicsUnit.Pixel, ImgAttributes)

        ImgAttributes.Dispose()
        mg.Dispose()

        Return BackGround
    End Function

End Module
