Namespace Global.Negocio

    ''' <summary>
    ''' Clase de negocio para cifrar y descifrar; los formularios sólo la crean.
    ''' </summary>
    Public Class Encriptar
    End Class
End Namespace
