' Fetches conversation content through the client API and writes it to disk, either exporting
' every conversation of the tickets in FindControl's ticket view or opening content that arrives
' outside an export. The Export button asks for a folder and sets shouldExport. It then requests
' each e-mail, phone call and chat in turn, blocking on a per-kind AutoResetEvent until the
' matching content handler signals or ten seconds pass. The three handlers share shouldExport and
' Exportpath. While exporting they write .eml, .wav or .rtf files into the chosen folder;
' otherwise they write a fixed-named file in the user's Personal folder and open it with the
' shell.
Imports wellevex.Tickets
Imports VellaTo
Imports System.IO
Imports DevExpress.XtraEditors
Imports MimeKit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit
Imports wellevex.Client

Public Class TicketFindAndExportToolset
    Implements IUITranslation

    ''' <summary>
    ''' Starts as the shared Documents folder and is replaced by each folder chosen for export; the
    ''' later choice persists into the next export.
    ''' </summary>
    Dim Exportpath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)

    ''' <summary>
    ''' One event per content kind, each set only by its own received-handler, so an e-mail reply
    ''' cannot release a wait for a phone call.
    ''' </summary>
    Dim waitForEmailContent As New System.Threading.AutoResetEvent(False)
    Dim waitForPhonecallContent As New System.Threading.AutoResetEvent(False)
    Dim waitForChatContent As New System.Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Switches the three content handlers between writing into Exportpath and opening a temporary
    ''' file; true only while the export loop runs.
    ''' </summary>
    Dim shouldExport As Boolean = False

    Private WithEvents _Api As wellevex.Client.ClientAPI

    Public Property Api As wellevex.Client.ClientAPI
        Get
            Return _Api
        End Get
        Set(value As wellevex.Client.ClientAPI)
            ' Assigning through WithEvents moves the content handlers to the new client and also
            ' hands the same client to FindControl.
            _Api = value
            FindControl.API = Api
        End Set
    End Property


    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        FindControl.TranslateUI()
        ExportSimpleButton.Text = wellevex.Localization.Localizer.Localize("Export")
    End Sub

    Private Sub ExportSimpleButton_Click(sender As Object, e As EventArgs) Handles ExportSimpleButton.Click
        Try
            If XtraFolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                shouldExport = True
                Exportpath = XtraFolderBrowserDialog.SelectedPath

                ' Requests run strictly one at a time: each wait is reset, the content is
                ' requested, and the wait lasts up to 10000 ms, so a ticket with three unanswered
                ' e-mails blocks for about 30 seconds.
                For Each t In FindControl.TicketView.Tickets
                    If t.EMails IsNot Nothing Then
                        For Each em In t.EMails
                            ' Resetting before the request stops a signal left over from an
                            ' earlier reply from releasing this wait at once.
                            waitForEmailContent.Reset()
                            _Api.Request_ConversationContent(em.GUID, em.ID)
                            waitForEmailContent.WaitOne(10000)
                        Next
                    End If
                    If t.PhoneCalls IsNot Nothing Then
                        For Each pc In t.PhoneCalls
                            waitForPhonecallContent.Reset()
                            _Api.Request_ConversationContent(pc.GUID, pc.ID)
                            waitForPhonecallContent.WaitOne(10000)
                        Next
                    End If
                    If t.Chats IsNot Nothing Then
                        For Each c In t.Chats
                            waitForChatContent.Reset()
                            _Api.Request_ConversationContent(c.GUID, c.ID)
                            waitForChatContent.WaitOne(10000)
                        Next
                    End If
                Next
                ' The message appears even when some waits timed out, since WaitOne's result is
                ' not checked.
                XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("ExportFinished"), wellevex.Localization.Localizer.Localize("Info"))
                shouldExport = False
            End If

        Catch ex As Exception
            Trace.Error(ex)
        Finally
            ' Clears the flag again even after an exception, so later content is opened rather
            ' than written into the export folder.
            shouldExport = False
        End Try
    End Sub

    ''' <summary>
    ''' Parses the received bytes as a MIME message; the Finally block always releases the export
    ''' loop's e-mail wait, whether writing succeeded or failed.
    ''' </summary>
    Private Sub Api_MailFaxContentReceived(sender As Object, e As MailFaxContentReceiveEventArgs) Handles _Api.MailFaxContentReceived
        Try
            Dim ms = New MemoryStream(e.Data.Data)
            ms.Position = 0
            Dim msg As MimeMessage
            msg = MimeMessage.Load(ms)
            If shouldExport Then
                ' The name is built from sender, date and channel and then cleaned; for example, a
                ' time such as 12:30:00 loses its colons and becomes 123000.
                Dim FileSaveName As String = String.Format("{0}-{1} ({2}).eml", msg.From, msg.Date, e.ChannelType)
                FileSaveName = CleanFileName(FileSaveName)
                FileSaveName = String.Format("{0}\\{1}", Exportpath, FileSaveName)
                msg.WriteTo(FileSaveName)
            Else
                ' Outside an export the same Email.eml file in the Personal folder is overwritten
                ' each time and opened with its associated program.
                Dim tempFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\Email.eml"

                msg.WriteTo(tempFile)
                System.Diagnostics.Process.Start(tempFile)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            waitForEmailContent.Set()
        End Try
    End Sub

    ''' <summary>
    ''' Strips every character that Path.GetInvalidFileNameChars reports, one Replace per character;
    ''' for example, "a&lt;b&gt;:c" becomes "abc". Callers clean the bare name before adding the
    ''' folder, so the separator they add survives.
    ''' </summary>
    Private Function CleanFileName(fileName As String) As String
        Return Path.GetInvalidFileNameChars().Aggregate(fileName, Function(current, c) current.Replace(c.ToString(), String.Empty))
    End Function

    ''' <summary>
    ''' Trims whitespace and leading dots after cleaning, then accepts the extension only if its
    ''' HKEY_CLASSES_ROOT entry has PerceivedType "audio", compared without case; " .MP3" yields
    ''' "MP3" when registered as audio, while Nothing, an empty string or "exe" fall back to "wav".
    ''' </summary>
    Private Function RecordingExtension(extension As String) As String
        Dim ext As String = CleanFileName(If(extension, String.Empty)).Trim().TrimStart("."c)
        If ext.Length > 0 Then
            Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("." & ext)
                If key IsNot Nothing AndAlso String.Equals(TryCast(key.GetValue("PerceivedType"), String), "audio", StringComparison.OrdinalIgnoreCase) Then
                    Return ext
                End If
            End Using
        End If
        Return "wav"
    End Function

    Private Sub Api_PhonecallContentReceived(sender As Object, e As PhonecallContentReceiveEventArgs) Handles _Api.PhonecallContentReceived
        Try
            ' Counts recordings within one reply from 1, so parts sharing sender and start time
            ' still get distinct names.
            Dim i As Integer = 0
            For Each p In e.Data
                i += 1
                If shouldExport Then
                    ' Exported recordings always get a .wav name; only the open-now branch
                    ' consults RecordingExtension.
                    Dim FileSaveName As String = String.Format("{0}-{1}-{2}.wav", p.Sender, p.Start, i)
                    FileSaveName = CleanFileName(FileSaveName)
                    FileSaveName = String.Format("{0}\\{1}", Exportpath, FileSaveName)
                    Using fs As New FileStream(FileSaveName, FileMode.Create)
                        fs.Write(p.PhoneCallData.Data, 0, p.PhoneCallData.Data.Length)
                    End Using
                Else
                    ' The temporary names Recording1, Recording2 and so on are reused, so each
                    ' view overwrites the previous recordings before opening them.
                    Dim tempFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\Recording" + i.ToString() + "." + RecordingExtension(p.FileExtension)
                    Using fs As New FileStream(tempFile, FileMode.Create)
                        fs.Write(p.PhoneCallData.Data, 0, p.PhoneCallData.Data.Length)
                    End Using
                    System.Diagnostics.Process.Start(tempFile)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            waitForPhonecallContent.Set()
        End Try
    End Sub


    Private Sub Api_ChatContentReceived(sender As Object, e As ChatContentReceiveEventArgs) Handles _Api.ChatContentReceived
        Try
            Dim fileName As String = String.Empty
            If shouldExport Then
                ' The conversation id in the name keeps chats with the same sender and start
                ' apart.
                Dim FileSaveName As String = String.Format("{0}-{1}-{2}.rtf", e.Chat.Sender, e.Chat.Start, e.Chat.ConversationID)
                FileSaveName = CleanFileName(FileSaveName)
                FileSaveName = String.Format("{0}\\{1}", Exportpath, FileSaveName)
                CreateChatExport(e.Chat.ChatData, FileSaveName)
            Else
                ' Chat.rtf in the Personal folder is overwritten on every view.
                Dim tempFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\Chat.rtf"
                CreateChatExport(e.Chat.ChatData, tempFile)
                System.Diagnostics.Process.Start(tempFile)
            End If
        Catch ex As Exception
            ' CreateChatExport logs and rethrows, so a failed document build is logged here a
            ' second time before the wait is released.
            Trace.Error(ex)
        Finally
            waitForChatContent.Set()
        End Try

    End Sub

    ''' <summary>
    ''' Writes one paragraph per message, shaded by participant type, with the message added as
    ''' HTML. Errors are logged and passed to the caller.
    ''' </summary>
    Private Sub CreateChatExport(chatData As IEnumerable(Of ChatData), fileName As String)
        Try
            Using server = New RichEditDocumentServer()
                Dim doc As Document = server.Document
                For Each c In chatData
                    Dim p As Paragraph = doc.Paragraphs.Append()
                    ' Agent messages are shaded AliceBlue and every other participant type
                    ' DarkOrange.
                    If c.ParticipantType = ParticipantType.Agent Then
                        p.BackColor = Drawing.Color.AliceBlue
                    Else
                        p.BackColor = Drawing.Color.DarkOrange
                    End If

                    ' The header text and the HTML message are appended to the end of the
                    ' document, after the paragraph just created.
                    doc.AppendText(String.Format("{0} ({1}):", c.PeerName, c.Time))
                    doc.AppendHtmlText(c.Message)
                Next
                server.SaveDocument(fileName, DocumentFormat.Rtf)
            End Using
        Catch ex As Exception
            Trace.Error(ex)
            Throw
        End Try
    End Sub

End Class
