''' <summary>
''' Runs command text on a database named through C_Conexiones and returns what it gives back.
''' </summary>
Public Class C_Funciones_SQL

    Private MCC_Conexiones As New C_Conexiones

    ''' <summary>Runs a query and returns its result sets.</summary>
    Public Function TraeDataSetSQL(ByVal str_cadenaSQL As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Resultado As New DataSet
        Using cn_Conexion As New SqlConnection(MCC_Conexiones.C_strConexionSQL(str_NombreDataBase))
            Using da_Adaptador As New SqlDataAdapter(str_cadenaSQL, cn_Conexion)
                da_Adaptador.Fill(ds_Resultado)
            End Using
        End Using
        Return ds_Resultado
    End Function

    ''' <summary>Runs a command (update, status change) and returns what it gives back.</summary>
    Public Function EjecutaQuerySQL(ByVal str_cadenaSQL As String, ByVal str_NombreDataBase As String) As DataSet
        Return TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
    End Function

End Class
