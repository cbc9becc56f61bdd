' A DevExpress label that resizes its font to fit the control's height whenever the control is
' resized. It measures text with a Graphics object that it creates when the window handle is
' created and disposes when the handle is destroyed. On each resize, BestFontSize computes a
' scaled size; the new font is kept only if its whole-point size differs from the current one, and
' the font it replaces is disposed only if this control created it. Without a handle, no measuring
' or rescaling happens.
Imports DevExpress.XtraEditors

Public Class RotatingLabelControl
    Inherits LabelControl

    ''' <summary>
    ''' Exists only between HandleCreated and HandleDestroyed; every caller checks it for Nothing
    ''' first.
    ''' </summary>
    Dim myg As Graphics

    ''' <summary>
    ''' The last font this control created and assigned to itself; released when it is replaced.
    ''' </summary>
    Dim myOwnFont As Font

    Public Function TextWidthHere(Text As String) As Double
        If myg IsNot Nothing Then
            Return myg.MeasureString(Text, Font).Width()
        Else
            ' With no handle there is no Graphics to measure with, so the full client width is
            ' returned instead of the text width.
            Return Me.ClientSize.Width
        End If
    End Function

    Private Function BestFontSize(ByVal g As Graphics, ByVal z As Size, ByVal f As Font, ByVal s As String) As Single
        ' Compute the actual size.
        Try
            Dim sizef As SizeF = g.MeasureString(s, f)

            ' Get the ratio that fits the height.
            Dim wid_ratio As Double = z.Height / sizef.Height
            ' Because this ratio is Integer.MaxValue, the minimum is always the height ratio; the
            ' result depends on height only. For example, height 40, measured text height 20 and
            ' font 10 give 20.
            Dim hgt_ratio As Double = Integer.MaxValue

            ' Use the smaller of the two ratios.
            Dim ratio As Double = Math.Min(wid_ratio, hgt_ratio)

            ' Return the scaled font size.
            Return f.Size * ratio
        Catch
        End Try
        ' If measuring fails, the font size stays as it was.
        Return f.Size
    End Function

    Public Sub New()
        MyBase.New()
        ' Keeps the height at least 1 so the height ratio in BestFontSize is never zero.
        Me.MinimumSize = New Size(1, 1)
        Me.Appearance.Options.UseTextOptions = True
    End Sub

    Private Sub RotatingLabelControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If myg IsNot Nothing Then
            Try

                Dim H1 As Double = myg.MeasureString(Me.Text, Me.Font).Width()
                Dim H2 As Double = myg.MeasureString(Me.Text, Me.Font).Height()

                Dim myf As Font = New Font(Me.Font.FontFamily, BestFontSize(myg, Me.Size, Me.Font, Me.Text), Me.Font.Style)

                ' Comparing whole points avoids swapping fonts on tiny changes; 12.3 and 12.8 both
                ' truncate to 12, so the current font stays.
                If Math.Truncate(Me.Font.Size) <> Math.Truncate(myf.Size) Then
                    Me.Font = myf
                    ' Only a font this control made is disposed; a font supplied from outside is
                    ' never released here.
                    If myOwnFont IsNot Nothing Then myOwnFont.Dispose()
                    myOwnFont = myf
                Else
                    ' The candidate was not adopted, so it is released at once.
                    myf.Dispose()
                End If

                Using mycolor As Brush = New SolidBrush(Me.ForeColor)
                    myg.DrawString(Me.Text, Me.Font, mycolor, 0, 0)
                End Using
            Catch

            End Try
        End If
    End Sub

    Private Sub RotatingLabelControl_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        myg = Me.CreateGraphics()
    End Sub

    Private Sub RotatingLabelControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        If myg IsNot Nothing Then
            myg.Dispose()
            myg = Nothing
        End If
    End Sub

End Class
