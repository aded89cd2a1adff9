' Page keeping view state in the standard client-side form.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class RegularViewstate
    Inherits PageTemplate

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Master.Page.Title = "Custom ViewState Examples"
        CType(Master, ThreeColumn).HeaderText = "Regular ASPNet Viewstate Example"
        ' Overrides the configuration value read in the base constructor.
        ServerSideViewState = False
    End Sub

End Class
