' Stand-in for Windows Script Host's WScript.Network, which is not to be had here: SetDefaultPrinter
' sets CUPS's default printer with lpoptions, and raises an error for a printer that CUPS does not know.
Namespace WScript
    Public Class Network
        Public Sub SetDefaultPrinter(ByVal Printer As String)
            Run("lpoptions", "-d """ & Printer & """")
        End Sub
    End Class
End Namespace
