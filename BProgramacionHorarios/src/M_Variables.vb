Imports FuncionesGenerales10
Imports MyClsConnection10

''' <summary>
''' Module members are global: one shared copy for the whole program, and each helper is created
''' only once.
''' </summary>
Module M_Variables

    ''' <summary>
    ''' Any caller can overwrite these texts.
    ''' </summary>
    Public str_mensaje As String
    Public str_cadenaSQL As String


    'Declaración en el programa que se va a utilizar 
    Public MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL
    Public MCC_MyFuncionesAS400 As New MyClsConnection10.C_Funciones_AS400
    '--Objeto para validaciones 
    Public FG_Validaciones As New FuncionesGenerales10.Validaciones
    Public str_NombreDataBase As String = "DB_AdminEvtato"
End Module
