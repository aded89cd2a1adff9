Imports System.Configuration.Provider

Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' A place to keep page state between requests, registered in the viewStateStorage section.
    ''' </summary>
    Public MustInherit Class ViewStateProvider
        Inherits ProviderBase

        Public MustOverride Function LoadPageState(ByVal page As Page) As Object

        Public MustOverride Sub SavePageState(ByVal page As Page, ByVal state As Object)

    End Class

    Public Class ViewStateProviderCollection
        Inherits ProviderCollection

        'Nothing when no provider is registered under the name
        Default Public Shadows ReadOnly Property Item(ByVal name As String) As ViewStateProvider
            Get
                Return CType(MyBase.Item(name), ViewStateProvider)
            End Get
        End Property

    End Class

End Namespace
