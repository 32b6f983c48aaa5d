Imports System.Configuration

''' <summary>
''' Maps a database name to a SQL Server connection string. Server and credentials come from the
''' host's configuration (connection string "SQLServer" in app.config / web.config); the catalog is
''' the database name.
''' </summary>
Public Class C_Conexiones

    Public Function C_strConexionSQL(ByVal str_NombreDataBase As String) As String
        Dim cfg_Conexion As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("SQLServer")
        If cfg_Conexion Is Nothing Then
            Throw New ConfigurationErrorsException("Falta la cadena de conexion SQLServer en la configuracion")
        End If
        Dim csb_Conexion As New SqlConnectionStringBuilder(cfg_Conexion.ConnectionString)
        csb_Conexion.InitialCatalog = str_NombreDataBase
        Return csb_Conexion.ConnectionString
    End Function

End Class
