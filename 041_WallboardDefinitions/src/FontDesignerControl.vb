' Keeps a Font in sync with a font-family picker and four style checkboxes. Assigning MyFont
' pushes its family and style flags into the controls, and user edits to those controls rebuild
' MyFont from them. Because the setter updates the controls, which can raise their change events,
' the handlers ignore events while the control is hidden. If building a font throws, they re-read
' the current font into the controls instead.
Imports DevExpress.Utils
Imports wellevex.Localization

Public Class FontDesignerControl

    Public Property MyFont() As Font
        Get
            Return _MyFont
        End Get
        Set(ByVal value As Font)
            _MyFont = value
            ' Every assignment, including those made by the handlers below, repopulates the picker
            ' and checkboxes from the new font.
            GetFontData()
        End Set
    End Property
    Private _MyFont As Font
    Private Sub GetFontData()

        Try
            ' With no font assigned, the control's own Font is adopted, and that assignment
            ' re-enters this method through the setter.
            If MyFont Is Nothing Then
                'set the font 
                FontEdit.SelectedItem = Font.FontFamily.Name
                MyFont = Font
            Else
                FontEdit.SelectedItem = MyFont.FontFamily.Name
            End If

            'set the font style
            BoldCB.Checked = (MyFont.Style And FontStyle.Bold) = FontStyle.Bold
            ItalicsCB.Checked = (MyFont.Style And FontStyle.Italic) = FontStyle.Italic
            StrikeOutCB.Checked = (MyFont.Style And FontStyle.Strikeout) = FontStyle.Strikeout
            UnderlineCB.Checked = (MyFont.Style And FontStyle.Underline) = FontStyle.Underline

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FontEdit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontEdit.SelectedIndexChanged
        Try
            If Not Me.Visible Then Return

            If MyFont Is Nothing Then
                MyFont = Font

            Else
                ' Only the family changes here; size and style stay the same. If the font cannot
                ' be built, the catch restores the controls from the unchanged font.
                MyFont = New Font(CStr(FontEdit.SelectedItem), MyFont.Size, MyFont.Style)
            End If
        Catch ex As Exception
            GetFontData()
        End Try

    End Sub

    Private Sub CB_CheckdChanged() Handles BoldCB.CheckedChanged, ItalicsCB.CheckedChanged, UnderlineCB.CheckedChanged, StrikeOutCB.CheckedChanged
        If Not Me.Visible Then Return
        Try
            ' Starts with no flags set. For example, Bold and Underline checked gives Bold Or
            ' Underline.
            Dim Style As FontStyle = Nothing
            If BoldCB.Checked Then Style = Style Or FontStyle.Bold
            If ItalicsCB.Checked Then Style = Style Or FontStyle.Italic
            If StrikeOutCB.Checked Then Style = Style Or FontStyle.Strikeout
            If UnderlineCB.Checked Then Style = Style Or FontStyle.Underline
            ' The size comes from the current font, or from the control's own font when none is
            ' assigned yet.
            MyFont = New Font(CStr(FontEdit.SelectedItem), If(MyFont Is Nothing, Font.Size, MyFont.Size), Style)
        Catch ex As Exception
            GetFontData()
        End Try
    End Sub

    Private Sub FontDesignerControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' If a localization call throws, the captions not yet set keep their designer text.
            BoldCB.Text = Localizer.Localize("Bold")
            ItalicsCB.Text = Localizer.Localize("Italics")
            UnderlineCB.Text = Localizer.Localize("Underline")
            StrikeOutCB.Text = Localizer.Localize("StrikeOut")
            FontLBL.Text = Localizer.Localize("Font")
        Catch : End Try
    End Sub

End Class
