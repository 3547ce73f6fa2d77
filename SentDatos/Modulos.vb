Namespace SentModulos

    ''' <summary>
    ''' Modules of the program. The form Usuario only creates an instance; the module rows are
    ''' kept through sentUsuario.Usuario.
    ''' </summary>
    Public Class Modulos
    End Class

End Namespace
