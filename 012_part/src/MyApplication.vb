Namespace My

    ''' <summary>
    ''' The application's open forms, and its questions and notices to the user.
    ''' </summary>
    Partial Friend Class MyApplication

        Public ReadOnly Property OpenForms As FormCollection
            Get
                Return System.Windows.Forms.Application.OpenForms
            End Get
        End Property

        ''' <summary>
        ''' A question (Yes/No) to the user over the owner window.
        ''' </summary>
        Public Function Question(Optional ByVal Owner As IWin32Window = Nothing) As UserMessage
            Return New UserMessage(Owner, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Function

        ''' <summary>
        ''' A notice (OK) to the user over the owner window.
        ''' </summary>
        Public Function Information(Optional ByVal Owner As IWin32Window = Nothing) As UserMessage
            Return New UserMessage(Owner, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

    End Class

    ''' <summary>
    ''' A message to the user: a short text as the title and the long one as the message, with the details below.
    ''' </summary>
    Friend Class UserMessage

        Private ReadOnly Owner As IWin32Window
        Private ReadOnly Buttons As MessageBoxButtons
        Private ReadOnly Icon As MessageBoxIcon

        Public Sub New(ByVal Owner As IWin32Window, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon)
            Me.Owner = Owner
            Me.Buttons = Buttons
            Me.Icon = Icon
        End Sub

        Public Function OrMax(ByVal ShortText As Func(Of String), ByVal LongText As Func(Of String), Optional ByVal Details As Object = Nothing) As MsgBoxResult
            Dim Text As String = LongText()
            If Details IsNot Nothing Then Text &= Environment.NewLine & Environment.NewLine & Details.ToString()
            Return CType(MessageBox.Show(Owner, Text, ShortText(), Buttons, Icon), MsgBoxResult)
        End Function

    End Class

End Namespace
