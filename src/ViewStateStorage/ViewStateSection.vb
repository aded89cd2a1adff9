Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' The viewStateStorage section of web.config: the switch, the default provider and the providers.
    ''' </summary>
    Public Class ViewStateSection
        Inherits ConfigurationSection

        ''' <summary>
        ''' Leaving the enabled attribute out reads as True.
        ''' </summary>
        <ConfigurationProperty("enabled", DefaultValue:=True)> _
        Public ReadOnly Property Enabled() As Boolean
            Get
                Return CType(Me("enabled"), Boolean)
            End Get
        End Property

        ''' <summary>
        ''' IsRequired makes loading the section fail when defaultProvider is absent, and the name
        ''' must match one of the providers entries for ViewStateManager to find it.
        ''' </summary>
        <ConfigurationProperty("defaultProvider", IsRequired:=True)> _
        Public ReadOnly Property DefaultProvider() As String
            Get
                Return CType(Me("defaultProvider"), String)
            End Get
        End Property

        ''' <summary>
        ''' Each add element here becomes a ProviderSettings that ViewStateManager turns into a
        ''' ViewStateProvider instance.
        ''' </summary>
        <ConfigurationProperty("providers")> _
        Public ReadOnly Property Providers() As ProviderSettingsCollection
            Get
                Return CType(Me("providers"), ProviderSettingsCollection)
            End Get
        End Property

    End Class

End Namespace
