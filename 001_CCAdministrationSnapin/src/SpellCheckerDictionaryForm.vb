' Edits one spell checker dictionary record held on the admin server. The caller passes the server
' API and may set SpellCheckerDictionary, which asks the server for a fresh copy by ID. Server
' events with the same ID replace the record and refresh the controls through ReadDataInForm. If
' no record was set, the Shown handler starts a new one with ID -1. The load button reads a
' Hunspell .dic and .aff pair from a zip or from loose files, test-loads it with the DevExpress
' HunspellDictionary and stores its bytes, word count and a culture taken from the file name. Save
' sends the record built by CreateData.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports System.IO.Compression
Imports DevExpress.Utils
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization

Public Class SpellCheckerDictionaryForm
    ''' <summary>
    ''' The record being edited. The property getter returns this same object, so code that sets
    ''' members on Me.SpellCheckerDictionary changes it in place, while CreateData and the server
    ''' handler replace it outright.
    ''' </summary>
    Private _spellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary = Nothing

    ''' <summary>
    ''' Calls to the server go through this reference. Save and Cancel set it to Nothing before
    ''' closing, after which Help_Requested fails into its Catch.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI
    ''' <summary>
    ''' Second reference to the same server, kept so FormClosed can remove the event handlers even
    ''' after AdminAPI has been cleared.
    ''' </summary>
    Private _server As wellevex.AdminAPI

    Public Sub New(server As wellevex.AdminAPI)

        Try
            ' Dieser Aufruf ist erforderlich für den Designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            Me.AdminAPI = server
            _server = server
            ' Add, change and remove events all go to one handler, which takes the event's value
            ' as the dialog's dictionary when its ID matches.
            AddHandler server.SpellCheckerDictionaries.ValueAdded, AddressOf server_OnSpellCheckerDictionaryLoaded
            AddHandler server.SpellCheckerDictionaries.ValueChanged, AddressOf server_OnSpellCheckerDictionaryLoaded
            AddHandler server.SpellCheckerDictionaries.ValueRemoved, AddressOf server_OnSpellCheckerDictionaryLoaded

            Me.Text = Localizer.Localize("SpellCheckerDictionary")

            NameLabel.Text = Localizer.Localize("Name")
            CultureLabel.Text = Localizer.Localize("Culture")
            GeneralTAB.Text = Localizer.Localize("General")
            BTNCancel.Text = Localizer.Localize("Cancel")
            BTNSave.Text = Localizer.Localize("Save")
            BTNLoad.Text = Localizer.Localize("LoadDictionary")
            DictionaryHint.Text = Localizer.Localize("DictionaryHint")

            InitCultureListBox()

            ' Save stays off until a dictionary file passes the test load in LoadBTN_Click, and
            ' the culture box stays locked until ReadDataInForm finds no matching culture.
            BTNSave.Enabled = False
            CultureComboBox.Enabled = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitCultureListBox()
        Try
            Dim wantedCultures() As CultureTypes = {
                CultureTypes.NeutralCultures, CultureTypes.SpecificCultures,
                CultureTypes.InstalledWin32Cultures, CultureTypes.UserCustomCulture,
                CultureTypes.ReplacementCultures
                }
            ' Every culture the runtime reports is offered, in the order returned, and each item
            ' is built from the culture name alone, which is what ReadDataInForm and the Shown
            ' handler compare against.
            For Each cul As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
                Dim cultureInfoItem As New CultureInfoItem(cul.Name)
                Me.CultureComboBox.Properties.Items.Add(cultureInfoItem)
            Next
        Catch ex As Exception
            'An Exception happens when the computer hasn't got full language support pack installed
        End Try
    End Sub

    Public Property SpellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary
        Get
            Return _spellCheckerDictionary
        End Get
        Set(value As GeneralDefinitions.Struct_SpellCheckerDictionary)
            Try
                _spellCheckerDictionary = value
                ' A missing record or ID 0 is only stored. Any other ID triggers a server request
                ' whose reply reaches server_OnSpellCheckerDictionaryLoaded, which accepts it
                ' because the stored object carries the same ID.
                If value Is Nothing OrElse value.ID = 0 Then
                    Exit Property
                End If

                Me.AdminAPI.Request_SpellCheckerDictionary(value.ID)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Private Function CreateData() As GeneralDefinitions.Struct_SpellCheckerDictionary
        Try
            ' Builds a fresh object instead of editing the stored one. Culture and name come from
            ' the controls, while ID, dictionary and affix bytes, word count and original name are
            ' carried over from the current record, or become 0, Nothing and an empty string when
            ' there is none.
            Dim spellcheckerDictionary As New GeneralDefinitions.Struct_SpellCheckerDictionary
            With spellcheckerDictionary
                If Me.CultureComboBox.SelectedItem IsNot Nothing Then
                    .Culture = CType(Me.CultureComboBox.SelectedItem, CultureInfoItem).Name
                End If

                .Name = NameEdit.Text
                .ID = If(Me.SpellCheckerDictionary IsNot Nothing,
                    Me.SpellCheckerDictionary.ID, 0)
                .Dictionary = If(Me.SpellCheckerDictionary IsNot Nothing,
                    Me.SpellCheckerDictionary.Dictionary, Nothing)
                .Affix = If(Me.SpellCheckerDictionary IsNot Nothing,
                    Me.SpellCheckerDictionary.Affix, Nothing)
                .WordCount = If(Me.SpellCheckerDictionary IsNot Nothing,
                                Me.SpellCheckerDictionary.WordCount, 0)
                .DictionaryOriginalName = If(Me.SpellCheckerDictionary IsNot Nothing,
                                Me.SpellCheckerDictionary.DictionaryOriginalName, String.Empty)
            End With
            ' The new object becomes the stored record, so later server events are still matched
            ' against the same ID.
            _spellCheckerDictionary = spellcheckerDictionary
            Return spellcheckerDictionary
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' Reached only after an error was traced, and the save button then passes Nothing to the
        ' save message.
        Return Nothing
    End Function

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            ' A culture is required before anything is sent. Without one the dialog stays open
            ' with a warning.
            If CType(Me.CultureComboBox.SelectedItem, CultureInfoItem) IsNot Nothing Then
                Me.AdminAPI.SendSaveSpellCheckerDictionaryMessage(CreateData)
                ' Clearing AdminAPI leaves _server in place so FormClosed can still remove the
                ' handlers.
                Me.AdminAPI = Nothing
                Me.Close()
            Else
                XtraMessageBox.Show(Localizer.Localize("MustHaveLanguage"), Localizer.Localize("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub SpellCheckerDictionaryForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Text = Localizer.Localize("SpellCheckerDictionary")
            ' Nothing here means the caller set no record, so the dialog edits a new one. ID -1
            ' marks it, and the culture box is pointed at the item whose name equals the current
            ' UI culture name, such as de-DE.
            If Me.SpellCheckerDictionary Is Nothing Then
                Me.SpellCheckerDictionary = New GeneralDefinitions.Struct_SpellCheckerDictionary
                With Me.SpellCheckerDictionary
                    .ID = -1

                    For Each cultureInfoItem As CultureInfoItem In Me.CultureComboBox.Properties.Items
                        If cultureInfoItem.Name = Thread.CurrentThread.CurrentUICulture.Name Then
                            Me.CultureComboBox.SelectedItem = cultureInfoItem
                            Exit For
                        End If
                    Next
                End With
            End If
            ' ReadDataInForm then shows the record's fields and decides whether the culture box is
            ' locked.
            ReadDataInForm()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub server_OnSpellCheckerDictionaryLoaded(sender As Object, e As EventArgs)
        Dim spellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary

        ' The value is taken only when it and the stored record both exist and their IDs agree, so
        ' events for other dictionaries in the server's collection are ignored.
        spellCheckerDictionary = CType(e, ValueEventArgs(Of GeneralDefinitions.Struct_SpellCheckerDictionary)).Value
        If spellCheckerDictionary Is Nothing OrElse _spellCheckerDictionary Is Nothing OrElse spellCheckerDictionary.ID <> _spellCheckerDictionary.ID Then Exit Sub
        Try
            _spellCheckerDictionary = spellCheckerDictionary
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        ReadDataInForm()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ReadDataInForm()
        Dim spellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary
        Dim cultureFound As Boolean

        Try
            If Me.SpellCheckerDictionary Is Nothing Then
                Exit Sub
            End If
            spellCheckerDictionary = Me.SpellCheckerDictionary

            Me.NameEdit.EditValue = spellCheckerDictionary.Name
            ' Each byte array is divided by 1024 and rounded separately by CInt, which rounds
            ' halves to even. A 1,500-byte dictionary gives 1 and a 512-byte affix gives 0, shown
            ' as 1 Kb, and a missing array counts 0.
            Me.SizeLabel.Text = (If(spellCheckerDictionary.Dictionary IsNot Nothing, CInt(spellCheckerDictionary.Dictionary.Length / 1024), 0) +
                If(spellCheckerDictionary.Affix IsNot Nothing, CInt(spellCheckerDictionary.Affix.Length / 1024), 0)).ToString & " Kb"
            cultureFound = False
            ' Matching is by exact culture name. A found culture is selected and locked, and
            ' anything else clears the selection for the user to pick one, which BTNSave_Click
            ' then requires.
            For Each cultureInfoItem As CultureInfoItem In Me.CultureComboBox.Properties.Items
                If cultureInfoItem.Name = spellCheckerDictionary.Culture Then
                    Me.CultureComboBox.SelectedItem = cultureInfoItem
                    Me.CultureComboBox.Enabled = False 'Nichts anderes erlaubt!
                    cultureFound = True
                    Exit For
                End If
            Next
            If Not cultureFound Then
                Me.CultureComboBox.SelectedItem = Nothing
                Me.CultureComboBox.Enabled = True 'Irgendeines erlauben
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            ' AdminAPI is cleared as in BTNSave_Click, and the handlers are removed later in
            ' FormClosed through _server.
            Me.AdminAPI = Nothing
            Me.Close()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Me.Close()
    End Sub

    Private Sub LoadBTN_Click(sender As Object, e As EventArgs) Handles BTNLoad.Click
        Try
            ' opens a file dialog and asks for the path of a dict file
            Dim dicPath As New OpenFileDialog
            ' The filter offers zipped Hunspell dictionaries and loose .dic files, but the choice
            ' between the two paths below is made from the file name alone.
            dicPath.Filter = $"{Localizer.Localize("Zipped")} {Localizer.Localize("HunspellDic")} (*.zip)|*.zip|{Localizer.Localize("HunspellDic")} (*.dic)|*.dic"
            Dim fileOpenDialog As OpenFileDialog = dicPath
            Dim exceptionInDic As Exception = Nothing
            If fileOpenDialog.ShowDialog() = DialogResult.OK Then
                ' Save is enabled at once, and each failure path below that returns switches it
                ' off again.
                Me.BTNSave.Enabled = True
                ' Upper-casing both sides makes the test case-insensitive, and it is a substring
                ' search over the whole path, not only the extension.
                If fileOpenDialog.FileName.ToUpper.Contains(".zip".ToUpper) Then
                    Try
                        Using zip As ZipArchive = ZipFile.OpenRead(fileOpenDialog.FileName)
                        Dim dictionaryData As MemoryStream = New MemoryStream()
                        Dim affixData As MemoryStream = New MemoryStream()
                        For Each entry As ZipArchiveEntry In zip.Entries
                            ' An entry whose name contains .dic is read into an array sized from
                            ' its uncompressed length. The bytes become the record's Dictionary,
                            ' their leading number the word count, and a copy goes into
                            ' dictionaryData for the test load.
                            If entry.FullName.ToUpper.Contains(".dic".ToUpper) Then
                                Dim content() As Byte = New Byte(CInt(entry.Length - 1)) {}
                                Using entryStream As Stream = entry.Open()
                                    entryStream.Read(content, 0, CInt(entry.Length))
                                End Using
                                Me.SpellCheckerDictionary.Dictionary = content
                                Me.SpellCheckerDictionary.WordCount = GetWordCount(content)
                                dictionaryData.Write(content, 0, content.Length)
                                dictionaryData.Flush()
                            End If
                            ' Entries containing .aff are handled the same way for Affix and
                            ' affixData.
                            If entry.FullName.ToUpper.Contains(".aff".ToUpper) Then
                                Dim content() As Byte = New Byte(CInt(entry.Length - 1)) {}
                                Using entryStream As Stream = entry.Open()
                                    entryStream.Read(content, 0, CInt(entry.Length))
                                End Using
                                Me.SpellCheckerDictionary.Affix = content
                                affixData.Write(content, 0, content.Length)
                                affixData.Flush()
                            End If
                            ' Once both streams hold data, the pair is test-loaded after each
                            ' entry. Both streams are rewound first because the writes left their
                            ' positions at the end.
                            If dictionaryData.Length > 0 AndAlso affixData.Length > 0 Then
                                Dim realHsDictionary As New HunspellDictionary()
                                Try
                                    dictionaryData.Position = 0
                                    affixData.Position = 0
                                    realHsDictionary.LoadFromStream(dictionaryData, affixData) ' Try out the Dic and the Aff file.
                                Catch ex As Exception
                                    exceptionInDic = ex
                                End Try ' to prevent load failure in HisDictionary the loaded property will be checked
                                ' The message shows the caught exception's text if LoadFromStream
                                ' threw, otherwise the generic defective-dictionary text.
                                If Not realHsDictionary.Loaded Then
                                    XtraMessageBox.Show(If(exceptionInDic Is Nothing,
                                        Localizer.Localize("DictionaryDefective"),
                                        exceptionInDic.Message), Localizer.Localize("Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Me.BTNSave.Enabled = False
                                    Return
                                End If
                            End If
                        Next
                        ' An archive lacking either a .dic or an .aff entry is rejected after the
                        ' loop.
                        If dictionaryData.Length = 0 OrElse affixData.Length = 0 Then
                            XtraMessageBox.Show(Localizer.Localize("NoDictionaryFound"))
                            Me.BTNSave.Enabled = False
                            Return
                        End If
                        End Using
                    Catch ex As InvalidDataException
                        ' ZipFile.OpenRead raises InvalidDataException for a file that is not a
                        ' valid archive, and its text is shown. Other errors are only traced, and
                        ' both cases disable Save.
                        Trace.Error(ex)
                        XtraMessageBox.Show(ex.Message, Localizer.Localize("Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.BTNSave.Enabled = False
                        Return
                    Catch ex As Exception
                        Trace.Error(ex)
                        Me.BTNSave.Enabled = False
                        Return
                    End Try
                Else
                    Dim dicFileName As String = String.Empty
                    Dim affFileName As String = String.Empty
                    If fileOpenDialog.FileName.ToUpper.Contains(".dic".ToUpper) Then
                        dicFileName = fileOpenDialog.FileName
                        ' The .aff file is expected beside the .dic with the same base name.
                        ' The extension is swapped whatever its case.
                        affFileName = IO.Path.ChangeExtension(fileOpenDialog.FileName, ".aff")
                        ' For a loose file the word count comes from the first text line, not from
                        ' the byte scan used for zip entries.
                        Me.SpellCheckerDictionary.WordCount = GetWordCount(fileOpenDialog.FileName)
                    Else
                        XtraMessageBox.Show(Localizer.Localize("NoDictionaryFound"))
                    End If
                    If Not String.IsNullOrEmpty(dicFileName) Then Me.SpellCheckerDictionary.Dictionary = My.Computer.FileSystem.ReadAllBytes(dicFileName)
                    ' If no .aff file lies beside the .dic, ReadAllBytes throws and the outer
                    ' Catch traces it and disables Save.
                    If Not String.IsNullOrEmpty(affFileName) Then Me.SpellCheckerDictionary.Affix = My.Computer.FileSystem.ReadAllBytes(affFileName)

                    ' The test load here reads from the two paths with the invariant culture. As
                    ' in the zip path, Loaded decides, and a caught exception only supplies the
                    ' message text.
                    Dim realHsDictionary As New HunspellDictionary(dicFileName, affFileName, Globalization.CultureInfo.InvariantCulture)
                    Try
                        realHsDictionary.Load() 'This Function throws no exception and close the dictionary files immediately
                    Catch ex As Exception
                        exceptionInDic = ex
                    End Try ' to prevent load failure in HisDictionary the loaded property will be checked
                    If Not realHsDictionary.Loaded Then
                        XtraMessageBox.Show(If(exceptionInDic Is Nothing,
                            Localizer.Localize("DictionaryDefective"),
                            exceptionInDic.Message), Localizer.Localize("Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.BTNSave.Enabled = False
                        Return
                    End If
                End If
                Dim file As New IO.FileInfo(fileOpenDialog.FileName)
                ' The culture comes from the chosen file's name: extension removed, underscores
                ' turned into hyphens, and only the first two parts kept. So de_DE_frami.dic gives
                ' de-DE-frami and then de-DE, and de_DE.zip gives de-DE.
                SpellCheckerDictionary.Culture = file.Name.Replace(file.Extension, "").Replace("_", "-")
                If SpellCheckerDictionary.Culture.Split("-"c).Length > 2 Then
                    Dim splitedCultureString As String = String.Empty
                    Dim counter As Integer = 0
                    For Each part As String In SpellCheckerDictionary.Culture.Split("-"c)
                        ' Counter 0 adds the part with a hyphen, counter 1 adds the part alone,
                        ' and counter 2 stops, so exactly two parts survive.
                        If counter = 2 Then Exit For
                        If counter = 1 Then
                            splitedCultureString &= part
                        Else
                            splitedCultureString &= part & "-"
                        End If
                        counter += 1

                    Next
                    SpellCheckerDictionary.Culture = splitedCultureString
                End If
                ' The original name keeps the underscores and any third part, for example
                ' de_DE_frami.
                SpellCheckerDictionary.DictionaryOriginalName = file.Name.Replace(file.Extension, "")

                ' ReadDataInForm now tries to match the derived culture. A name that is not a
                ' known culture leaves the box empty and unlocked.
                Me.BeginInvokeIfRequired(
                    Sub()
                        Try
                            ReadDataInForm()
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            Me.BTNSave.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Hunspell .dic files begin with a word count on their first line. Bytes are taken one by one
    ''' as characters, and the leading run of digits is parsed at the first non-digit, so 52345
    ''' followed by a line break gives 52345. A non-digit first byte, content of only digits, or a
    ''' number too large for Integer gives 0.
    ''' </summary>
    Private Function GetWordCount(serializedFile As Byte()) As Integer
        Dim wordCount As String = String.Empty
        For Each item As Byte In serializedFile
            Dim digit As Char = Convert.ToChar(item)
            Dim valueInt As Integer = 0
            If Integer.TryParse(digit, valueInt) Then
                wordCount &= digit
            Else
                Dim number As Integer = 0
                If Integer.TryParse(wordCount, number) Then
                    Return number
                Else
                    Return 0
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Opens the file as text and parses only its first line. A missing file, an empty file or a
    ''' first line that is not a whole number gives 0, while spaces around the number are accepted
    ''' by Integer.TryParse.
    ''' </summary>
    Private Function GetWordCount(fileName As String) As Integer
        If IO.File.Exists(fileName) Then
            Dim count As Integer = 0
            Using reader As IO.StreamReader = IO.File.OpenText(fileName)
                If Integer.TryParse(reader.ReadLine, count) Then
                    Return count
                Else
                    Return 0
                End If
            End Using
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The name field follows the chosen culture through the item's ToString, so each selection
    ''' change that raises this event replaces any name typed before, and clearing the selection
    ''' empties it.
    ''' </summary>
    Private Sub CultureComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CultureComboBox.SelectedIndexChanged
        Try
            If Me.CultureComboBox.SelectedItem IsNot Nothing Then
                Me.NameEdit.Text = CType(Me.CultureComboBox.SelectedItem, CultureInfoItem).ToString
            Else
                Me.NameEdit.Text = String.Empty
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removing the three handlers stops the server's collection from calling into a closed form.
    ''' _server is used because AdminAPI may already be Nothing.
    ''' </summary>
    Private Sub SpellCheckerDictionaryForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If _server IsNot Nothing Then
                RemoveHandler _server.SpellCheckerDictionaries.ValueAdded, AddressOf server_OnSpellCheckerDictionaryLoaded
                RemoveHandler _server.SpellCheckerDictionaries.ValueChanged, AddressOf server_OnSpellCheckerDictionaryLoaded
                RemoveHandler _server.SpellCheckerDictionaries.ValueRemoved, AddressOf server_OnSpellCheckerDictionaryLoaded
                _server = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Help_Requested(sender As Object, helpEvent As HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Starts a process for the help location the server reports. After Save or Cancel has
            ' cleared AdminAPI, the call fails and is only traced.
            System.Diagnostics.Process.Start(Me.AdminAPI.GetHelpLocation)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
