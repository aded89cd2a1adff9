Partial Public Class AnthemViewstate
    
    '''<summary>
    '''EmployeeGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents EmployeeGrid As Global.Anthem.DataGrid
End Class
