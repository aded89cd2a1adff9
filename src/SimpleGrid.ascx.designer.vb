Partial Public Class SimpleGrid

    '''<summary>
    '''EmployeeGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EmployeeGrid As Global.System.Web.UI.WebControls.DataGrid
End Class
