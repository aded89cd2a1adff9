Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' Keeps each page state in the session under a new key; the page carries only the key.
    ''' </summary>
    Public Class SessionViewStateProvider
        Inherits ViewStateProvider

        Private Const KeyField As String = "__VIEWSTATE_SESSIONKEY"

        Public Overrides Function LoadPageState(ByVal page As Page) As Object
            Dim key As String = page.Request.Form(KeyField)
            If key Is Nothing Then Return Nothing
            Return page.Session(key)
        End Function

        Public Overrides Sub SavePageState(ByVal page As Page, ByVal state As Object)
            Dim key As String = Guid.NewGuid().ToString("N")
            page.Session(key) = state
            page.ClientScript.RegisterHiddenField(KeyField, key)
        End Sub

    End Class

End Namespace
