Imports System.Web.Configuration

Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' Creates the providers of the viewStateStorage section once and hands page state to them.
    ''' </summary>
    Public NotInheritable Class ViewStateManager

        ''' <summary>
        ''' Shared fields are initialized in textual order, and CreateProviders reads _section, so
        ''' this line must stay above _providers or the section would still be Nothing there.
        ''' </summary>
        Private Shared ReadOnly _section As ViewStateSection = CType(WebConfigurationManager.GetSection("viewStateStorage"), ViewStateSection)
        Private Shared ReadOnly _providers As ViewStateProviderCollection = CreateProviders()

        Private Sub New()
        End Sub

        Private Shared Function CreateProviders() As ViewStateProviderCollection
            Dim providers As New ViewStateProviderCollection
            ProvidersHelper.InstantiateProviders(_section.Providers, providers, GetType(ViewStateProvider))
            ' After this the collection is read-only, so no provider can be added or removed once
            ' pages start using it.
            providers.SetReadOnly()
            Return providers
        End Function

        Public Shared ReadOnly Property Enabled() As Boolean
            Get
                Return _section.Enabled
            End Get
        End Property

        Public Shared ReadOnly Property Providers() As ViewStateProviderCollection
            Get
                Return _providers
            End Get
        End Property

        Public Shared Function LoadPageState(ByVal page As Page) As Object
            ' Every load and save goes to the provider named by defaultProvider. If no provider is
            ' registered under that name, the indexer returns Nothing and this call throws.
            Return _providers(_section.DefaultProvider).LoadPageState(page)
        End Function

        Public Shared Sub SavePageState(ByVal page As Page, ByVal state As Object)
            _providers(_section.DefaultProvider).SavePageState(page, state)
        End Sub

    End Class

End Namespace
