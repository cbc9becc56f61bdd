' Rewrites grid group row captions to show the column, a localized group value and the number of
' child rows. The handler is meant for a DevExpress GridView group row custom-draw event and only
' changes GroupText on the row info. Any exception is logged rather than raised, which leaves the
' caption as it was.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Localization.Localizer

Public Module ListViewHelpers
    Public Sub ListView_CustomDrawGroupRow(ByVal sender As Object, ByVal e As RowObjectCustomDrawEventArgs)
        Try
            Dim view As GridView = CType(sender, GridView)
            Dim childCount As Integer = view.GetChildRowCount(e.RowHandle)

            Dim myInfo As GridGroupRowInfo = CType(e.Info, GridGroupRowInfo)

            ' CType throws on a row info of another type, so this exit is taken only when e.Info
            ' itself is Nothing.
            If myInfo Is Nothing Then Exit Sub
            If myInfo.EditValue Is Nothing Then
                ' Index 1 is never placed in the format, so a Nothing group value gives a caption
                ' with the column and count but no value part.
                myInfo.GroupText = String.Format("{0} ({2} = {3})", myInfo.Column.ToString, String.Empty, Localize("Count"), childCount)
            Else
                Dim groupValue As String = String.Empty

                Select Case myInfo.EditValue.GetType
                    Case GetType(Boolean)
                        groupValue = Localize(CBool(myInfo.EditValue))
                    Case GetType(TimeSpan)
                        groupValue = Localize(CType(myInfo.EditValue, TimeSpan))
                    Case GetType(Date)
                        ' Dates in year 1000 or earlier, such as Date.MinValue (year 1), get an
                        ' empty value, so the caption still shows the column and count.
                        If CDate(myInfo.EditValue).Year > 1000 Then groupValue = Localize(CDate(myInfo.EditValue)) : Else : groupValue = String.Empty
                    Case GetType(Integer)
                        ' Integers get text only for the field names matched here. Any other
                        ' integer column keeps an empty value, because this branch never falls
                        ' through to ToString.
                        Select Case myInfo.Column.FieldName
                            Case "ContactType"
                                groupValue = Localize(CType(myInfo.EditValue, VellaTo.ConversationType))
                            Case "State"
                                groupValue = Localize(CType(myInfo.EditValue, VellaTo.GeneralEnums.ConversationState))
                            Case "EffectiveState"
                                groupValue = Localize(CType(myInfo.EditValue, VellaTo.SwyxWareRelated.ChannelState))
                            Case Else
                                ' For a nonzero channel type member X, a field named "XState" is
                                ' localized as a channel state. The member with value 0 is
                                ' skipped.
                                For Each c As VellaTo.GeneralEnums.ChannelType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                                    If Not CInt(c) = 0 Then
                                        If myInfo.Column.FieldName = c.ToString & "State" Then
                                            groupValue = Localize(CType(myInfo.EditValue, VellaTo.SwyxWareRelated.ChannelState))
                                        End If
                                    End If
                                Next
                        End Select
                    Case Else
                        groupValue = If(myInfo.EditValue IsNot Nothing, myInfo.EditValue.ToString, String.Empty)
                End Select

                myInfo.GroupText = String.Format("{0}: {1} ({2} = {3})", myInfo.Column.ToString, groupValue, Localize("Count"), childCount)
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

End Module
