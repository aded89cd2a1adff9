Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.Web.UI.ViewStateStorage
Imports System.Web.Configuration
Imports System.Web.Profile

''' <summary>
''' This base page sends view state either to the normal hidden field or to a server-side provider.
''' Subclasses set the switch and provider name in Init.
''' </summary>
Public Class PageTemplate
    Inherits System.Web.UI.Page

    Public Sub New()
        'check whether the page should be server side or client side based on the settings in the web.config.
        'once the form is posted back the page state might be rerouted based on whether the ServerSideViewState
        'Property is turned on or off
        _serverSideViewState = CType(WebConfigurationManager.AppSettings("ServerSideViewState"), Boolean)
    End Sub

    'page level serverside/clientside switch
    Dim _serverSideViewState As Boolean
    <DefaultValue(False)> _
    Protected Property ServerSideViewState() As Boolean
        Get
            Return _serverSideViewState
        End Get
        Set(ByVal Value As Boolean)
            _serverSideViewState = Value
        End Set
    End Property

    Dim _currentViewStateProviderName As String
    Protected Sub SetServerSideViewStateProvider(ByVal name As String)
        _currentViewStateProviderName = name
    End Sub

    Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
        ' Load and save test the same flag and provider name. If either differs between one
        ' response's save and the next postback's load, the state is looked up in the wrong place.
        If _serverSideViewState AndAlso ViewStateManager.Enabled Then
            'attempt to use current provider name
            If Not String.IsNullOrEmpty(_currentViewStateProviderName) AndAlso ViewStateManager.Providers(_currentViewStateProviderName) IsNot Nothing Then
                Return ViewStateManager.Providers(_currentViewStateProviderName).LoadPageState(Me)
            Else
                'no specific provider, use the default provider
                Return ViewStateManager.LoadPageState(Me)
            End If
        Else
            Return MyBase.LoadPageStateFromPersistenceMedium()
        End If
    End Function

    Protected Overrides Sub SavePageStateToPersistenceMedium(ByVal viewState As Object)
        ' This must make the same choice as LoadPageStateFromPersistenceMedium, or the next
        ' postback cannot find its state.
        If _serverSideViewState AndAlso ViewStateManager.Enabled Then
            'attempt to use current provider name
            If Not String.IsNullOrEmpty(_currentViewStateProviderName) AndAlso ViewStateManager.Providers(_currentViewStateProviderName) IsNot Nothing Then
                ViewStateManager.Providers(_currentViewStateProviderName).SavePageState(Me, viewState)
            Else
                'no specific provider, use the default provider
                ViewStateManager.SavePageState(Me, viewState)
            End If
        Else
            MyBase.SavePageStateToPersistenceMedium(viewState)
        End If
    End Sub

End Class
