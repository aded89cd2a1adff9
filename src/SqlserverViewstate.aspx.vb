' Keeps this page's view state server side through the provider registered as
' SqlViewStateProvider.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class SqlserverViewstate
    Inherits PageTemplate


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Master.Page.Title = "Custom ViewState Examples"
        CType(Master, ThreeColumn).HeaderText = "SqlServer Viewstate Example"
        ServerSideViewState = True
        ' Applies only while ViewStateManager is enabled; otherwise the base Page stores state.
        SetServerSideViewStateProvider("SqlViewStateProvider")
    End Sub

End Class
