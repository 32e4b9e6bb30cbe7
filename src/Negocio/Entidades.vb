Namespace Global.Negocio.Entidades

    ''' <summary>
    ''' Sesión del usuario; frmUsuario sólo la declara.
    ''' </summary>
    Public Class Sesion
    End Class

    ''' <summary>
    ''' Operación del usuario; frmUsuario sólo la crea.
    ''' </summary>
    Public Class Operacion_Cls
    End Class
End Namespace
