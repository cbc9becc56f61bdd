' Applies the agent's effective profile permissions to DevExpress grids. One routine sets a
' GridView's customization options ahead of time. The other two take the arguments of the grid's
' drag-over and popup-menu events, and they reject column drops or strip column-menu commands. All
' three read the PermitTable flags from API.Agent.EffectiveAgentProfile. When the agent or profile
' is missing they do nothing, so the grid's own settings stay in place. Exceptions are logged
' through Trace.Error and swallowed, so none reaches the grid's event dispatch.
Imports DevExpress.XtraGrid.Views.Base
Imports wellevex.Agent
Imports DevExpress.XtraGrid.Localization
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Module GridPermissionHelper

    ''' <summary>
    ''' Accepts a column drop only when the profile permits moving table columns; with no agent or
    ''' profile, DropInfo.Valid keeps whatever value the grid already gave it.
    ''' </summary>
    Public Sub DragObjectOver(sender As Object, e As DragObjectOverEventArgs, API As AgentAPI)
        Try
            If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                With API.Agent.EffectiveAgentProfile
                    If .PermitTableMoveColumns = True Then
                        e.DropInfo.Valid = True
                    Else
                        e.DropInfo.Valid = False
                    End If
                End With
            End If
        Catch ex As Exception
            ' Logged and swallowed, so the drag continues with DropInfo as it stood when the
            ' failure happened.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the profile's filter, grouping, column-move and sorting flags one-to-one onto
    ''' OptionsCustomization; for example, PermitTableSorting = False turns AllowSort off even if
    ''' the designer had switched it on.
    ''' </summary>
    Public Sub setTablePermissionOptions(API As AgentAPI, GridView As DevExpress.XtraGrid.Views.Grid.GridView)
        Try
            ' Unlike the event helpers this also checks API itself, so passing Nothing leaves
            ' every designer option untouched.
            If API IsNot Nothing AndAlso API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                With API.Agent.EffectiveAgentProfile
                    If .PermitTableFilters = True Then
                        GridView.OptionsCustomization.AllowFilter = True
                    Else
                        GridView.OptionsCustomization.AllowFilter = False
                    End If
                    If .PermitTableGrouping = True Then
                        GridView.OptionsCustomization.AllowGroup = True
                    Else
                        GridView.OptionsCustomization.AllowGroup = False
                    End If

                    ' Column resizing is tied to PermitTableMoveColumns, the same flag that
                    ' decides drop validity in DragObjectOver and the best-fit items in
                    ' PopupMenuShowing.
                    If .PermitTableMoveColumns = True Then
                        GridView.OptionsCustomization.AllowColumnResizing = True
                    Else
                        GridView.OptionsCustomization.AllowColumnResizing = False
                    End If
                    If .PermitTableSorting = True Then
                        GridView.OptionsCustomization.AllowSort = True
                    Else
                        GridView.OptionsCustomization.AllowSort = False
                    End If
                End With
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works only on column header menus: forbidden commands are removed and permitted ones are
    ''' explicitly enabled; other menu types, and items whose command id is not listed below, are
    ''' left as they are.
    ''' </summary>
    Public Sub PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs, _API As AgentAPI)
        Try
            If e.MenuType = GridMenuType.Column Then
                ' Forbidden items are collected first and removed after the loop, because removing
                ' from Items while For Each enumerates it would break the enumeration.
                Dim lstMenuItemsToDelete = New List(Of DXMenuItem)
                If _API.Agent IsNot Nothing AndAlso _API.Agent.EffectiveAgentProfile IsNot Nothing Then
                    With _API.Agent.EffectiveAgentProfile
                        For Each item As DXMenuItem In DirectCast(e.Menu, DXSubMenuItem).Items
                            ' Each item's Tag is cast to GridStringId to tell which grid command
                            ' the entry runs.
                            Select Case CType(item.Tag, GridStringId)
                                Case GridStringId.MenuColumnColumnCustomization, GridStringId.MenuColumnRemoveColumn
                                    If Not .PermitTableAddRemoveColumns Then
                                        lstMenuItemsToDelete.Add(item)
                                    Else
                                        item.Enabled = True
                                    End If
                                Case GridStringId.MenuColumnSortAscending, GridStringId.MenuColumnSortDescending
                                    If Not .PermitTableSorting Then
                                        lstMenuItemsToDelete.Add(item)
                                    Else
                                        item.Enabled = True
                                    End If
                                Case GridStringId.MenuColumnGroup, GridStringId.MenuColumnGroupBox
                                    If Not .PermitTableGrouping Then
                                        lstMenuItemsToDelete.Add(item)
                                    Else
                                        item.Enabled = True
                                    End If
                                ' Best-fit for one column and for all columns both hang on
                                ' PermitTableMoveColumns, so a profile without it loses both
                                ' entries.
                                Case GridStringId.MenuColumnBestFit, GridStringId.MenuColumnBestFitAllColumns
                                    If Not .PermitTableMoveColumns Then
                                        lstMenuItemsToDelete.Add(item)
                                    Else
                                        item.Enabled = True
                                    End If
                                ' Every filter-related entry, including the auto-filter row, the
                                ' find panel and the filter mode choices, depends on the single
                                ' PermitTableFilters flag.
                                Case GridStringId.MenuColumnFilter, GridStringId.MenuColumnFilterEditor, GridStringId.MenuColumnAutoFilterRowShow,
                                        GridStringId.MenuColumnFindFilterShow, GridStringId.MenuColumnFindFilterHide, GridStringId.MenuColumnFilterMode,
                                        GridStringId.MenuColumnFilterModeValue, GridStringId.MenuColumnFilterModeDisplayText
                                    If Not .PermitTableFilters Then
                                        lstMenuItemsToDelete.Add(item)
                                    Else
                                        item.Enabled = True
                                    End If
                            End Select
                        Next
                        ' The second pass runs over the collected list, so the menu's own
                        ' collection is changed only once enumeration has finished.
                        For Each tRemoveItem In lstMenuItemsToDelete
                            DirectCast(e.Menu, DXSubMenuItem).Items.Remove(tRemoveItem)
                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Module
