' Edits a single string in a dialog: Value reads and writes the text box, the constructor
' localizes the button captions, and Save closes with DialogResult OK.
Imports wellevex.Localization

Public Class TextEntryForm

#Region "Private methods"
    ' Purpose   : Sets the user interface

    Private Sub SetUI()
        BTNSave.Text = Localizer.Localize(BTNSave)
        BTNCancel.Text = Localizer.Localize(BTNCancel)
    End Sub
#End Region

#Region "Public methods"
    Public Property Value() As String
        Get
            Return TextElement.Text
        End Get
        Set(value As String)
            TextElement.Text = value
        End Set
    End Property
#End Region

#Region "Event handlers"
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Closing without setting DialogResult makes a ShowDialog caller see Cancel.
        Me.Close()
    End Sub
#End Region


#Region "Standard Constructors/Destructors"
    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, since the buttons it relabels do not exist before then.
        SetUI()
    End Sub
#End Region


End Class
