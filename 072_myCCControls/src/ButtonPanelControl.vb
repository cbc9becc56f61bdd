Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.EnumerationsAPI

Public Class ButtonPanelControl
    ''' <summary>
    ''' Right stacks buttons from the right edge. Any other value lays them out from the left.
    ''' </summary>
    Public ButtonDock As DockStyle = DockStyle.Right
    Public ButtonPadding As Integer = 0
    Public Sub Add(ByVal Button As SimpleButton)
        If Button IsNot Nothing Then
            Button.Size = New Size(34, 34)
            Me.Controls.Add(Button)
            ' Showing or hiding a button re-arranges the panel, so hidden buttons leave no gap.
            AddHandler Button.VisibleChanged, AddressOf ArrangeButtons
            Me.ArrangeButtons(Me, New EventArgs)
        End If
    End Sub
    Private Sub ArrangeButtons(ByVal sender As Object, ByVal e As EventArgs)
        Me.InvokeIfRequired(Sub()
                                Try
                                    Me.SuspendLayout()
                                    Dim Count As Integer = 0
                                    ' Every child control must be a SimpleButton. Any other
                                    ' control makes the cast fail, and the rest of the arrangement
                                    ' is skipped. Buttons are placed from the last added to the
                                    ' first, so the last added sits at the edge.
                                    For Each Button As SimpleButton In Me.Controls.Cast(Of Control)().Reverse()
                                        If Me.ButtonDock = DockStyle.Right Then
                                            If Button.Visible Then
                                                Button.Dock = DockStyle.None
                                                Button.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                                Count += 1
                                                ' With a 468 wide panel, 34 wide buttons and padding
                                                ' 2, the last added button goes at 432 and the one
                                                ' before it at 396.
                                                Button.Location = New Point(Me.ClientSize.Width - (Button.Width + Me.ButtonPadding) * Count, 0)
                                            End If
                                        ElseIf Button.Visible Then
                                            Button.Dock = DockStyle.None
                                            Button.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                            ' Count is incremented after placing, so the left
                                            ' positions are 0, 36, 72 and so on.
                                            Button.Location = New Point((Button.Width + Me.ButtonPadding) * Count, 0)
                                            Count += 1
                                        End If
                                    Next
                                Catch ex As Exception
                                    Trace.Error(ex)
                                Finally
                                    ' Layout is resumed even when arranging fails.
                                    Me.ResumeLayout()
                                End Try
                            End Sub)
    End Sub
    ''' <summary>
    ''' The panel's button that holds the focus, or Nothing.
    ''' </summary>
    Public Function GetActiveButton() As SimpleButton
        Return Me.Controls.OfType(Of SimpleButton)().FirstOrDefault(Function(b) b.ContainsFocus)
    End Function
End Class
