' Keeps this page's view state server side through the provider registered as
' CompressionViewStateProvider.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class CompressedViewstate
    Inherits PageTemplate

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Master.Page.Title = "Custom ViewState Examples"
        CType(Master, ThreeColumn).HeaderText = "Compressed Viewstate Example"
        ServerSideViewState = True
        ' A name not found among the registered providers falls back to the default provider.
        SetServerSideViewStateProvider("CompressionViewStateProvider")

    End Sub

End Class
