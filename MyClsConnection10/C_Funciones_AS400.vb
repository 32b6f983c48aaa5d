''' <summary>
''' AS/400 access: the parts only create it and call nothing on it.
''' </summary>
Public Class C_Funciones_AS400
End Class
