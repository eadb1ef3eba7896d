' Stand-in for the COM class Scripting.FileSystemObject (Helpers.h_existiert_datei), compiled in
' only where the OS is not Windows; CreateObject finds it by its ProgId.
<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function FileExists(xpath As String) As Boolean
        Return IO.File.Exists(xpath)
    End Function

End Class
