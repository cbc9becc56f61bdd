Imports System.Collections.Generic
Imports System.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports VellaTo.GeneralDefinitions

Public Class ProfileAndListControlsTests
    <Fact>
    Public Sub SelectedBoilerPlateIsTheSelectedRow()
        Dim greeting As New Struct_BoilerPlate With {.Name = "Greeting"}
        Dim farewell As New Struct_BoilerPlate With {.Name = "Farewell"}
        Using form As New Form(), list As New myCCControls.BoilerPlateListControl With {.Dock = DockStyle.Fill}
            form.Controls.Add(list)
            form.Show()
            Application.DoEvents()
            Dim grid = CType(FindControl(list, "BoilerPlateGrid"), GridControl)
            Dim table = CType(grid.DataSource, DataTable)
            table.Rows.Add(2, greeting)
            table.Rows.Add(1, farewell)
            Application.DoEvents()
            Dim view = CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
            view.ClearSelection()
            view.SelectRow(1)
            Assert.Same(farewell, list.SelectedBoilerPlate)
        End Using
    End Sub

    <Fact>
    Public Sub StartPageMatchingAnyAllowedFilterIsAccepted()
        Dim profile As New Struct_AgentProfile With {.URLFilters = New List(Of String) From {"^http://intranet\.", "^http://shop\."}}
        Dim full As New VellaTo.Permissions.Permission With {.Permission = VellaTo.Permissions.Base.Permission.Full}
        Using form As New Form(), settings As New myCCControls.AgentProfileSettingsControl(profile, full, New wellevex.Client.ClientAPI()) With {.Dock = DockStyle.Fill}
            form.Controls.Add(settings)
            form.Show()
            Application.DoEvents()
            Dim startPage = CType(FindControl(settings, "StartPageValue"), TextEdit)
            startPage.Text = "http://intranet.example/"
            Assert.Equal("", startPage.ErrorText)
            startPage.Text = "http://elsewhere.example/"
            Assert.Equal("URLNotInAllowedFilters", startPage.ErrorText)
        End Using
    End Sub

    <Fact>
    Public Sub FilterRowWithoutElementIsLeftOut()
        Dim customer As New ContactDataElement With {.Key = "Customer"}
        Using form As New Form(), filter As New myCCControls.AttachedDataFilterControl With {.Dock = DockStyle.Fill}
            form.Controls.Add(filter)
            form.Show()
            filter.Filters = New Dictionary(Of ContactDataElement, List(Of String)) From {{customer, New List(Of String) From {"^A"}}}
            ' A row the user added in the grid and left without an element.
            CType(CType(FindControl(filter, "FilterDataGrid"), GridControl).DataSource, DataTable).Rows.Add()
            Dim filters = filter.Filters
            Assert.Equal(1, filters.Count)
            Assert.Equal({"^A"}, filters(customer))
        End Using
    End Sub

    <Fact>
    Public Sub RebindingKeepsOneVisibleImageColumn()
        Using grid As New NameGrid()
            Dim gridControl = CType(FindControl(grid, "ListViewGrid"), GridControl)
            gridControl.DataSource = NameTable()
            gridControl.DataSource = NameTable()
            Dim view = CType(gridControl.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim images = view.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).Where(Function(c) c.FieldName = "Image").ToList()
            Assert.Single(images)
            Assert.True(images(0).Visible)
            Assert.True(view.Columns.ColumnByFieldName("Name").Visible)
        End Using
    End Sub

    Private Class NameGrid
        Inherits myCCControls.BaseGridControl
        Public Overrides Sub CreateExpressionTable()
        End Sub
        Public Overrides Sub SetSupportedFields()
            SupportedFields = {"Name"}
        End Sub
    End Class

    Private Shared Function NameTable() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("ID", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.Rows.Add(1, "Anna")
        Return table
    End Function

    Private Shared Function FindControl(parent As Control, name As String) As Control
        Return parent.Controls.Find(name, True).Single()
    End Function
End Class
