Partial Public Class NavBar

    '''<summary>
    '''NavMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents NavMenu As Global.System.Web.UI.WebControls.Menu
End Class
