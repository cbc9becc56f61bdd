Imports System.Globalization

''' <summary>
''' An HTML text editor: a ribbon (with a comments group) over the rich edit body. The
''' administration's boilerplate form edits template texts with it.
''' </summary>
Public Class TextEditorControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents Ribbon As DevExpress.XtraBars.Ribbon.RibbonControl
    Public WithEvents BodyEB As DevExpress.XtraRichEdit.RichEditControl
    Public CommentPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend SpellChecker As DevExpress.XtraSpellChecker.SpellChecker

    ''' <summary>Whether the editor offers adding attachments.</summary>
    Public Property addAttachmentsAllowed As Boolean

    ''' <summary>Shows the ribbon collapsed to its tabs.</summary>
    Public Property RibbonMenuMinimized As Boolean
        Get
            Return Ribbon.Minimized
        End Get
        Set(value As Boolean)
            Ribbon.Minimized = value
        End Set
    End Property

    ''' <summary>The body as HTML.</summary>
    Public Property HtmlText As String
        Get
            Return BodyEB.HtmlText
        End Get
        Set(value As String)
            BodyEB.HtmlText = value
        End Set
    End Property

    Public Sub New()
        Me.Ribbon = New DevExpress.XtraBars.Ribbon.RibbonControl With {.Dock = DockStyle.Top}
        Me.CommentPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup With {.Text = "Comments"}
        Me.SpellChecker = New DevExpress.XtraSpellChecker.SpellChecker()
        Me.BodyEB = New DevExpress.XtraRichEdit.RichEditControl With {.Dock = DockStyle.Fill, .SpellChecker = Me.SpellChecker}
        Me.Controls.Add(Me.BodyEB)
        Me.Controls.Add(Me.Ribbon)
    End Sub

    ''' <summary>Checks the spelling as the user types, with the shared dictionaries of the given culture.</summary>
    Public Sub SpellCheckDictionary(ByVal Culture As CultureInfo)
        BodyEB.Options.SpellChecker.AutoDetectDocumentCulture = False
        SpellChecker.Culture = Culture
        SpellChecker.SpellCheckMode = DevExpress.XtraSpellChecker.SpellCheckMode.AsYouType
        SpellChecker.UseSharedDictionaries = True
    End Sub
End Class
