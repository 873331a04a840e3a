' Stand-in for the site's SQL Server profile store, which can't be had here. Mono's own
' SqliteProfileProvider can't save: it updates its Profiles table on a second connection while
' its open transaction holds the database. This provider keeps each property as a string in the
' ProfileData table of App_Data's SQLite database (stubs/aspnetdb.sql).
Public Class SqliteProfileProvider
    Inherits SqlProfileProvider

    Private connectionString As ConnectionStringSettings

    Public Overrides Sub Initialize(ByVal name As String, ByVal config As Specialized.NameValueCollection)
        connectionString = ConfigurationManager.ConnectionStrings(config("connectionStringName"))
        MyBase.Initialize(name, config)
    End Sub

    Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal properties As SettingsPropertyCollection) As SettingsPropertyValueCollection
        Dim values As New SettingsPropertyValueCollection()
        For Each prop As SettingsProperty In properties
            Dim value As New SettingsPropertyValue(prop)
            Dim stored As Object = Execute("SELECT Value FROM ProfileData WHERE Username = @Username AND Name = @Name", context("UserName"), prop.Name, Nothing)
            If TypeOf stored Is String Then value.SerializedValue = stored
            values.Add(value)
        Next
        Return values
    End Function

    Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal values As SettingsPropertyValueCollection)
        For Each value As SettingsPropertyValue In values
            If value.IsDirty Then Execute("INSERT OR REPLACE INTO ProfileData (Username, Name, Value) VALUES (@Username, @Name, @Value)", context("UserName"), value.Name, value.SerializedValue)
        Next
    End Sub

    ''' <summary>
    ''' Runs one statement with the values of @Username, @Name and @Value; returns what it reads.
    ''' </summary>
    Private Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using connection As Common.DbConnection = Common.DbProviderFactories.GetFactory(connectionString.ProviderName).CreateConnection(), command As Common.DbCommand = connection.CreateCommand()
            connection.ConnectionString = connectionString.ConnectionString
            connection.Open()
            command.CommandText = sql
            For Each name As String In {"@Username", "@Name", "@Value"}
                Dim parameter As Common.DbParameter = command.CreateParameter()
                parameter.ParameterName = name
                parameter.Value = values(command.Parameters.Count)
                command.Parameters.Add(parameter)
            Next
            Return command.ExecuteScalar()
        End Using
    End Function
End Class
