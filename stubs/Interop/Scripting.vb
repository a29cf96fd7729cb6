' Stand-in for Scripting.FileSystemObject (the Windows Script Runtime, scrrun.dll), reached through
' CreateObject("Scripting.FileSystemObject"): only FileExists. Mono's CreateObject finds it by its ProgId
' among the .dll/.exe files beside the program.
Namespace Scripting
    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function FileExists(FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function
    End Class
End Namespace
