' Stand-in for the COM class WScript.Network (allgemein.create_mail names the machine with it),
' compiled in only where the OS is not Windows; CreateObject finds it by its ProgId.
<System.Runtime.InteropServices.ProgId("WScript.Network")>
Public Class WScriptNetwork

    Public ReadOnly Property Computername As String
        Get
            Return System.Environment.MachineName
        End Get
    End Property

End Class
