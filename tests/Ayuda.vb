' The data classes share module variables (str_cadenaSQL), so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ayuda

    ''' <summary>The message of an error DataSet from CreaDataSetError, after checking its code "0".</summary>
    Function MensajeError(ByVal ds As DataSet) As String
        Assert.Equal("0", ds.Tables(0).Rows(0)(0))
        Return ds.Tables(0).Rows(0)(1)
    End Function

    ''' <summary>The single row a GET returned.</summary>
    Function Fila(ByVal ds As DataSet) As DataRow
        Return Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow))
    End Function

End Module
