' Stand-in for Anthem.NET's DataGrid, which no package registry serves. It is an ordinary
' DataGrid: there are no callbacks, so grid events arrive by normal postback and the whole
' page is rendered each time. UpdateAfterCallBack only records the request to re-render.
Namespace Anthem

    Public Class DataGrid
        Inherits System.Web.UI.WebControls.DataGrid

        Public Property UpdateAfterCallBack() As Boolean

    End Class

End Namespace
