' Stand-in for the Windows Script Runtime's FileSystemObject, created late-bound by
' CreateObject("Scripting.FileSystemObject") (Mono's CreateObject finds this class by its ProgId in
' the program's folder). The program asks it only whether a file exists.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace SustitutoScripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        ''' <summary>True when the file is there (a folder of that name is not a file).</summary>
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

    End Class

End Namespace
