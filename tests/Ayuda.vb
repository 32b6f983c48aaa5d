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

    ''' <summary>
    ''' Repeats an insert that the database refuses more times than the test pool (Max Pool Size in
    ''' app.config) holds: each try must still bring back the database's error, not a pool timeout.
    ''' </summary>
    Sub FallaSinRetenerConexion(ByVal insertar As Func(Of String))
        For i = 1 To 20
            Assert.Contains("foreign key", insertar())
        Next
    End Sub

End Module
