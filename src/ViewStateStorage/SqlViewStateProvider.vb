Imports System.Data.Common
Imports System.IO

Namespace Global.System.Web.UI.ViewStateStorage

    ''' <summary>
    ''' Keeps each page state in the ViewState table under a new key; the page carries only the key.
    ''' The connection string named by connectionStringName chooses the database and, by its
    ''' providerName, the ADO.NET provider.
    ''' </summary>
    Public Class SqlViewStateProvider
        Inherits ViewStateProvider

        Private Const KeyField As String = "__VIEWSTATE_SQLKEY"
        Private _factory As DbProviderFactory
        Private _connectionString As String

        Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
            ' The connectionStringName attribute must name an entry in connectionStrings, because
            ' an unknown name gives Nothing here and the lines below throw. Its providerName picks
            ' the DbProviderFactory, so the same code serves any registered ADO.NET provider.
            Dim settings As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(config("connectionStringName"))
            MyBase.Initialize(name, config)
            _factory = DbProviderFactories.GetFactory(settings.ProviderName)
            _connectionString = settings.ConnectionString
        End Sub

        Public Overrides Function LoadPageState(ByVal page As Page) As Object
            Dim key As String = page.Request.Form(KeyField)
            If key Is Nothing Then Return Nothing
            ' The posted key is the only lookup. The stored State is LosFormatter text, so it is
            ' read back as a string and handed to the same formatter.
            Return New LosFormatter().Deserialize(CStr(Execute("SELECT State FROM ViewState WHERE Id = @Id", key)))
        End Function

        Public Overrides Sub SavePageState(ByVal page As Page, ByVal state As Object)
            ' A fresh key on every save means each postback adds a new row instead of updating
            ' one, and this class deletes no rows.
            Dim key As String = Guid.NewGuid().ToString("N")
            Dim serialized As New StringWriter
            Dim formatter As New LosFormatter
            formatter.Serialize(serialized, state)
            Execute("INSERT INTO ViewState (Id, State) VALUES (@Id, @State)", key, serialized.ToString())
            page.ClientScript.RegisterHiddenField(KeyField, key)
        End Sub

        'runs one statement with the key and, when given, the state as its parameters
        Private Function Execute(ByVal sql As String, ByVal key As String, Optional ByVal state As String = Nothing) As Object
            ' Each call opens and disposes its own connection, so between requests the provider
            ' keeps only the factory and the connection string.
            Using connection As DbConnection = _factory.CreateConnection()
                connection.ConnectionString = _connectionString
                connection.Open()
                Using command As DbCommand = connection.CreateCommand()
                    command.CommandText = sql
                    AddParameter(command, "@Id", key)
                    ' LoadPageState passes no state, so only @Id is bound for the SELECT, while
                    ' the INSERT binds both. ExecuteScalar gives the first column of the first
                    ' row, which is the state for the SELECT and Nothing for the INSERT.
                    If state IsNot Nothing Then AddParameter(command, "@State", state)
                    Return command.ExecuteScalar()
                End Using
            End Using
        End Function

        Private Shared Sub AddParameter(ByVal command As DbCommand, ByVal name As String, ByVal value As String)
            Dim parameter As DbParameter = command.CreateParameter()
            parameter.ParameterName = name
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub

    End Class

End Namespace
