' Start page that keeps view state server side and binds its data expressions before rendering.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class _Default
    Inherits PageTemplate

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Master.Page.Title = "Custom ViewState Examples"
        ServerSideViewState = True
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        ' Binding in PreRender runs after any postback event handlers.
        Me.DataBind()
    End Sub

End Class
