''' <summary>
''' Shares one SQL helper, one validator and two strings across the program; exception handlers
''' overwrite str_mensaje.
''' </summary>
Module M_Variables
    Public MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL
    Public FG_Validaciones As New FuncionesGenerales10.Validaciones
    Public str_mensaje As String
    Public str_cadenaSQL As String
End Module
