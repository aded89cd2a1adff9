' Master page whose HeaderText property reads and writes the Header control's Text directly,
' storing nothing itself.
Partial Public Class ThreeColumn
    Inherits System.Web.UI.MasterPage

    Public Property HeaderText() As String
        Get
            Return Header.Text
        End Get
        Set(ByVal value As String)
            Header.Text = value
        End Set
    End Property

End Class
