''' <summary>
''' Dialog for choosing a font and its size: the constructor localizes the captions, and MyFont
''' wraps FontDesignerControl1's font, falling back to the form's own Font. Editing the size field
''' rebuilds the font at the new size and disposes the font it built before. Both buttons only close
''' the form, so the result is read through MyFont.
''' </summary>
Public Class ColumnFontSizeSelector

    Public Sub New()

        ' This call is required by the designer.
        Try
            InitializeComponent()
            ' An exception in any Localize call is swallowed, so the captions after it keep their
            ' designer text.
            BTNOK.Text = wellevex.Localization.Localizer.Localize(BTNOK)
            BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)
            FontSizeLBL.Text = wellevex.Localization.Localizer.Localize("ColumnFontSize")
            Me.Text = wellevex.Localization.Localizer.Localize("ColumnFontSize")
            SizeTAB.Text = wellevex.Localization.Localizer.Localize("ColumnFontSize")
            FontTAB.Text = wellevex.Localization.Localizer.Localize("Font")
        Catch ex As Exception
        End Try
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property MyFont() As System.Drawing.Font
        Get
            Try
                ' Falls back to the form's Font when the control or its font is missing, or when
                ' reading them throws.
                If FontDesignerControl1 IsNot Nothing AndAlso FontDesignerControl1.MyFont IsNot Nothing Then
                    Return FontDesignerControl1.MyFont
                End If
            Catch ex As Exception

            End Try
            Return Me.Font
        End Get
        Set(value As System.Drawing.Font)
            Try
                If FontDesignerControl1 IsNot Nothing Then
                    If value IsNot Nothing Then
                        FontDesignerControl1.MyFont = value
                        ' Reads back through the getter, so the field shows the size the control
                        ' now holds.
                        FontSizeValue.Text = MyFont.Size.ToString
                    Else
                        FontDesignerControl1.MyFont = Me.Font
                        FontSizeValue.Text = Me.Font.Size.ToString
                    End If
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property
    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Me.Close()
    End Sub

    Private Sub BTNCancle_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    ' The last font this form created from the size field; fonts passed in by callers are not tracked here.
    Private _createdFont As Font

    Private Sub FontSizeValue_EditValueChanged(sender As Object, e As EventArgs) Handles FontSizeValue.EditValueChanged
        Try
            If MyFont IsNot Nothing Then
                Dim oldFont As Font = _createdFont
                ' CInt rounds to an integer, e.g. "11.5" becomes 12, and non-numeric text throws
                ' into the empty Catch, leaving the font unchanged.
                _createdFont = New Font(MyFont.FontFamily.Name, CInt(FontSizeValue.Text), MyFont.Style)
                MyFont = _createdFont
                ' The old font is disposed only after the control holds the new one; fonts passed
                ' in by callers never land in _createdFont, so they are not disposed here.
                If oldFont IsNot Nothing AndAlso oldFont IsNot _createdFont Then
                    oldFont.Dispose()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
