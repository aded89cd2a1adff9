Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class AnthemViewstate
    Inherits PageTemplate

#Region "controls and properties"
    'EmployeeData holds the current Employee DataSet in ViewState
    Protected Property EmployeeData() As DataSet
        Get
            ' The first access reads Employees.xml and stores the DataSet in view state. Later
            ' requests read it back from whatever medium PageTemplate picked, so edits live only
            ' in that state and never reach the file.
            If ViewState("employeeData") Is Nothing Then
                Dim employeeDataSet As New DataSet
                employeeDataSet.ReadXml(Server.MapPath("./Employees.xml"))
                Dim employeeDataTable As DataTable = employeeDataSet.Tables(0)
                Dim cols(0) As DataColumn
                cols(0) = employeeDataSet.Tables(0).Columns("EmployeeID")
                ' Rows.Find in the delete and update handlers needs this EmployeeID key.
                employeeDataTable.PrimaryKey = cols
                ViewState("employeeData") = employeeDataSet
            End If
            Return CType(ViewState("employeeData"), DataSet)
        End Get
        Set(ByVal Value As DataSet)
            ViewState("employeeData") = Value
        End Set
    End Property

    'Maintaining track of sorting order
    Protected Property PrevSortExpression() As String
        Get
            ' This is Nothing until the first sort, which is why the sort handler tests it with
            ' IsNullOrEmpty.
            Return CType(ViewState("PrevSortExpression"), String)
        End Get
        Set(ByVal Value As String)
            ViewState("PrevSortExpression") = Value
        End Set
    End Property
#End Region

#Region "event handlers"
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Master.Page.Title = "Custom ViewState Examples"
        CType(Master, ThreeColumn).HeaderText = "Anthemized Grid Viewstate Example"
        ' This is set in Init, which runs before state is loaded on postback, so loading and
        ' saving use the same medium.
        ServerSideViewState = True
    End Sub

    'the grid is databound when the view state is loaded before the postback event is handled 
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The source is set on every request so the callback handlers can rebind. On postback the
        ' rows come back from view state instead of being bound here.
        EmployeeData.Tables(0).DefaultView.Sort = PrevSortExpression
        EmployeeGrid.DataSource = EmployeeData.Tables(0).DefaultView
        If Not IsPostBack Then
            EmployeeGrid.DataBind()
        End If
    End Sub

    'anthem invocations

    'handles edit button clicks
    Public Sub EmployeeGrid_EditCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        grid.EditItemIndex = e.Item.ItemIndex
        'bind the data in all cases
        grid.DataBind()
        ' Without this flag the callback response does not re-render the grid, and the browser
        ' keeps the old rows.
        grid.UpdateAfterCallBack = True
    End Sub

    'handles cancel button clicks
    Public Sub EmployeeGrid_CancelCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        grid.EditItemIndex = -1
        grid.DataBind()
        grid.UpdateAfterCallBack = True
    End Sub

    'handles paging
    Public Sub EmployeeGrid_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        grid.EditItemIndex = -1
        grid.CurrentPageIndex = e.NewPageIndex
        grid.DataBind()
        grid.UpdateAfterCallBack = True
    End Sub

    'handles row delete
    Public Sub EmployeeGrid_DeleteCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        'remove the row with the key corresponding to the row delete button clicked
        EmployeeData.Tables(0).Rows.Remove(EmployeeData.Tables(0).Rows.Find(grid.DataKeys(e.Item.ItemIndex)))
        ' This commits the removal so the row count below reflects it.
        EmployeeData.Tables(0).AcceptChanges()
        'if editing and deleting the same row, exit edit mode
        If grid.EditItemIndex = e.Item.ItemIndex Then grid.EditItemIndex = -1
        'if this is not the first page and all the items on the page have been deleted
        'move to the previous page
        If grid.CurrentPageIndex > 0 AndAlso EmployeeData.Tables(0).Rows.Count <= grid.CurrentPageIndex * grid.PageSize Then
            ' For example, with PageSize 10 on page 2 (rows 20 to 29), once Rows.Count drops to 20
            ' the page is empty, so the grid steps back to page 1. It moves back only one page per
            ' delete.
            grid.CurrentPageIndex -= 1
        End If
        'rebind the data
        grid.DataSource = EmployeeData.Tables(0).DefaultView
        ' The grid must be rebound after the page index change so the callback shows the adjusted
        ' page.
        grid.DataBind()
        grid.UpdateAfterCallBack = True
    End Sub

    'handles row update
    Public Sub EmployeeGrid_UpdateCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        Dim row As DataRow = EmployeeData.Tables(0).Rows.Find(grid.DataKeys(e.Item.ItemIndex))
        ' Cells 1 and 7 are found by control ID and the others as the first control in the cell,
        ' so these indexes must match the grid's column order.
        row.Item("Address") = CType(e.Item.Cells(1).FindControl("Address"), TextBox).Text
        row.Item("City") = CType(e.Item.Cells(2).Controls(0), TextBox).Text
        row.Item("Region") = CType(e.Item.Cells(3).Controls(0), TextBox).Text
        row.Item("PostalCode") = CType(e.Item.Cells(4).Controls(0), TextBox).Text
        row.Item("Country") = CType(e.Item.Cells(5).Controls(0), TextBox).Text
        row.Item("HomePhone") = CType(e.Item.Cells(6).Controls(0), TextBox).Text
        row.Item("Notes") = CType(e.Item.Cells(7).FindControl("Notes"), TextBox).Text
        grid.EditItemIndex = -1
        grid.DataBind()
        grid.UpdateAfterCallBack = True
    End Sub

    'handles sorting
    Public Sub EmployeeGrid_SortCommand(ByVal source As Object, ByVal e As DataGridSortCommandEventArgs)
        Dim grid As Anthem.DataGrid = CType(source, Anthem.DataGrid)
        ' For example, clicking City gives "City". Clicking City again matches the stored "City"
        ' and gives "City DESC". A third click compares "City DESC" with "City", finds no match
        ' and sorts ascending again.
        EmployeeData.Tables(0).DefaultView.Sort = e.SortExpression
        'if clicking on the same column sort in different order from current sort
        If Not String.IsNullOrEmpty(PrevSortExpression) AndAlso PrevSortExpression = e.SortExpression Then
            'toggle sort direction
            EmployeeData.Tables(0).DefaultView.Sort &= " DESC"
        End If
        'exit editing mode in all cases
        grid.EditItemIndex = -1
        grid.DataBind()
        grid.UpdateAfterCallBack = True
        ' This stores the full expression, including any DESC suffix, which is what makes the
        ' third click ascend.
        PrevSortExpression = EmployeeData.Tables(0).DefaultView.Sort
    End Sub
#End Region

End Class
