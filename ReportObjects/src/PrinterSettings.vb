Imports Microsoft.Win32

''' <summary>
''' Windows' printers, as Windows keeps them for the user: the list under Devices (value: printer
''' name, data "driver,port") and the default printer as the Device value of Windows
''' ("name,driver,port").
''' </summary>
Public Class PrinterSettings

    Public Structure aht_tagDeviceRec
        Public drDeviceName As String
        Public drDriverName As String
        Public drPort As String
    End Structure

    Private Const DevicesKey As String = "Software\Microsoft\Windows NT\CurrentVersion\Devices"
    Private Const WindowsKey As String = "Software\Microsoft\Windows NT\CurrentVersion\Windows"

    ''' <summary>
    ''' The default printer; every field is empty when there is none.
    ''' </summary>
    Public Function GetDefaultPrinter() As aht_tagDeviceRec
        Dim strParts As String() = (Convert.ToString(ReadValue(Registry.CurrentUser, WindowsKey, "Device", "")) & ",,").Split(","c)
        Dim rec As aht_tagDeviceRec
        rec.drDeviceName = strParts(0)
        rec.drDriverName = strParts(1)
        rec.drPort = strParts(2)
        Return rec
    End Function

    Public Function GetPrinter(ByVal strPrinterName As String) As aht_tagDeviceRec
        Dim strDevice As String = Convert.ToString(ReadValue(Registry.CurrentUser, DevicesKey, strPrinterName, ""))
        If strDevice = "" Then Throw New Exception("The printer '" & strPrinterName & "' is not installed.")
        Dim strParts As String() = (strDevice & ",").Split(","c)
        Dim rec As aht_tagDeviceRec
        rec.drDeviceName = strPrinterName
        rec.drDriverName = strParts(0)
        rec.drPort = strParts(1)
        Return rec
    End Function

    Public Sub GetPrinterDropDown(ByVal cboPrinters As ComboBox)
        cboPrinters.Items.Clear()
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(DevicesKey)
            If key IsNot Nothing Then cboPrinters.Items.AddRange(key.GetValueNames())
        End Using
    End Sub

    Public Sub SetDefaultPrinter(ByVal rec As aht_tagDeviceRec)
        WriteValue(Registry.CurrentUser, WindowsKey, "Device", rec.drDeviceName & "," & rec.drDriverName & "," & rec.drPort)
    End Sub

End Class
