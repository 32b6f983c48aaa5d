''' <summary>
''' Shared validation helpers.
''' </summary>
Public Class Validaciones

    ''' <summary>
    ''' An error result: a DataSet with one table "Error" and one row holding the code and the message.
    ''' </summary>
    Public Function CreaDataSetError(ByVal str_Codigo As String, ByVal str_Mensaje As String) As DataSet
        Dim ds_Error As New DataSet
        Dim dt_Error As DataTable = ds_Error.Tables.Add("Error")
        dt_Error.Columns.Add("Codigo", GetType(String))
        dt_Error.Columns.Add("Mensaje", GetType(String))
        dt_Error.Rows.Add(str_Codigo, str_Mensaje)
        Return ds_Error
    End Function

End Class
