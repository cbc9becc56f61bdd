Imports System.Threading
Imports wellevex.Localization

''' <summary>
''' A message box built step by step: the text, a headline kind, an optional header line and its buttons (OK, or
''' Yes/No whose Yes starts the given thread).
''' </summary>
Public Class MessageBoxController

    Private ReadOnly Owner As IWin32Window
    Private ReadOnly Text As String
    Private ReadOnly Headline As Agent.MessageBoxHeadline
    Private Header As String = String.Empty
    Private OnConfirm As Thread

    Public Sub New(ByVal Owner As IWin32Window, ByVal Text As String, ByVal Headline As Agent.MessageBoxHeadline)
        Me.Owner = Owner
        Me.Text = Text
        Me.Headline = Headline
    End Sub

    ''' <summary>
    ''' A line above the text, localized.
    ''' </summary>
    Public Function AddHeader(ByVal Header As Object) As MessageBoxController
        Me.Header = Localizer.Localize(Header.ToString())
        Return Me
    End Function

    ''' <summary>
    ''' Yes and No; Yes starts the thread.
    ''' </summary>
    Public Function AddConfirmationButtons(ByVal OnConfirm As Thread) As MessageBoxController
        Me.OnConfirm = OnConfirm
        Return Me
    End Function

    Public Function AddOkButton() As MessageBoxController
        OnConfirm = Nothing
        Return Me
    End Function

    Public Sub Show()
        Dim Icon As MessageBoxIcon = If(Headline = Agent.MessageBoxHeadline.ErrorMessage, MessageBoxIcon.Error, If(Headline = Agent.MessageBoxHeadline.WarningMessage, MessageBoxIcon.Warning, MessageBoxIcon.Question))
        Dim Message As String = If(String.IsNullOrEmpty(Header), Text, Header & Environment.NewLine & Environment.NewLine & Text)
        Dim Buttons As MessageBoxButtons = If(OnConfirm Is Nothing, MessageBoxButtons.OK, MessageBoxButtons.YesNo)
        If MessageBox.Show(Owner, Message, Localizer.Localize(Headline.ToString()), Buttons, Icon) = DialogResult.Yes AndAlso OnConfirm IsNot Nothing Then
            OnConfirm.Start()
        End If
    End Sub

End Class
