' Stand-in for Windows' "add printer" step, which this machine lacks: adds a PostScript printer
' whose port is a file to the printers Windows lists in HKEY_CURRENT_USER (value: printer name,
' data "driver,port") and makes it the default printer (value Device: "name,driver,port").
' Usage: AddPrinter.exe <printer name> <port file>
Imports Microsoft.Win32

Public Class AddPrinter

    Shared Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: AddPrinter.exe <printer name> <port file>")
            Return 1
        End If
        Dim strPort As String = IO.Path.GetFullPath(args(1))
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows NT\CurrentVersion\Devices")
            key.SetValue(args(0), "PostScript," & strPort)
            key.Flush()
        End Using
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows NT\CurrentVersion\Windows")
            key.SetValue("Device", args(0) & ",PostScript," & strPort)
            key.Flush()
        End Using
        Return 0
    End Function

End Class
