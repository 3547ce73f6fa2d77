''' <summary>Paths of the running program.</summary>
Public Class Sistema
    ''' <summary>Folder of the program's assemblies; with barra True it ends in "\".</summary>
    Public Shared Function AppPath(Optional ByVal barra As Boolean = False) As String
        Dim carpeta As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        Return If(barra, carpeta & "\", carpeta)
    End Function
End Class
