Imports Microsoft.Win32

''' <summary>
''' The report server's settings: the product's values under one key of HKEY_LOCAL_MACHINE\SOFTWARE,
''' with one subkey per database.
''' </summary>
Public Class ReportSetting

    ''' <summary>
    ''' The option is stored as its Integer value under PDFGenerationMethod, and None is what a
    ''' missing value reads as.
    ''' </summary>
    Public Enum PDFGenerationOptions
        None = 0
        GhostScript = 1
        AdobeDistiller = 2
    End Enum

    ''' <summary>
    ''' Each database's settings live in a subkey of this key, named after the database.
    ''' </summary>
    Private Const ProductKey As String = "SOFTWARE\CYVETO\Access Reporter For IIS"
    ''' <summary>
    ''' Windows keeps each registered service's configuration under this key, named by the service.
    ''' </summary>
    Private Const ServiceKey As String = "SYSTEM\CurrentControlSet\Services\" & Loader.cyvetoReporterWindowsServiceName
    ''' <summary>
    ''' These are the Start values that Windows uses for automatic and manual start; any other Start
    ''' value reads as False in AutoStartupService.
    ''' </summary>
    Private Const SERVICE_AUTO_START As Integer = 2
    Private Const SERVICE_DEMAND_START As Integer = 3

    Public Shared ReadOnly Property ReportVersion() As String
        Get
            Return "2.0"
        End Get
    End Property

    Public Property PDFGenerationMethod() As PDFGenerationOptions
        Get
            ' ReadValue returns either the stored Integer or the enum default, and CType converts
            ' both; a missing product key also gives None.
            Return CType(ReadValue(Registry.LocalMachine, ProductKey, "PDFGenerationMethod", PDFGenerationOptions.None), PDFGenerationOptions)
        End Get
        Set(ByVal Value As PDFGenerationOptions)
            ' CInt makes SetValue store a DWORD, which the getter converts back.
            WriteValue(Registry.LocalMachine, ProductKey, "PDFGenerationMethod", CInt(Value))
        End Set
    End Property

    Public Property PostScriptOutputFile() As String
        Get
            ' ReadSetting returns "" when the key or the value is missing.
            Return ReadSetting("PostScriptOutputFile")
        End Get
        Set(ByVal Value As String)
            WriteValue(Registry.LocalMachine, ProductKey, "PostScriptOutputFile", Value)
        End Set
    End Property

    Public Property PostScriptPrinter() As PrinterSettings.aht_tagDeviceRec
        Get
            ' The printer is kept as three separate values, and an unsaved one reads with every
            ' field "".
            Dim rec As PrinterSettings.aht_tagDeviceRec
            rec.drDeviceName = ReadSetting("PostScriptPrinterName")
            rec.drDriverName = ReadSetting("PostScriptPrinterDriver")
            rec.drPort = ReadSetting("PostScriptPrinterPort")
            Return rec
        End Get
        Set(ByVal Value As PrinterSettings.aht_tagDeviceRec)
            ' & "" turns the Nothing fields of an unset structure into "", so SetValue is never
            ' passed Nothing.
            WriteValue(Registry.LocalMachine, ProductKey, "PostScriptPrinterName", Value.drDeviceName & "")
            WriteValue(Registry.LocalMachine, ProductKey, "PostScriptPrinterDriver", Value.drDriverName & "")
            WriteValue(Registry.LocalMachine, ProductKey, "PostScriptPrinterPort", Value.drPort & "")
        End Set
    End Property

    ''' <summary>
    ''' frmPerformanceTest reads these Performance values on Load and writes them back on Close.
    ''' </summary>
    Public Property PerformanceDatabase() As String
        Get
            Return ReadSetting("PerformanceDatabase")
        End Get
        Set(ByVal Value As String)
            WriteValue(Registry.LocalMachine, ProductKey, "PerformanceDatabase", Value)
        End Set
    End Property

    Public Property PerformanceReport() As String
        Get
            Return ReadSetting("PerformanceReport")
        End Get
        Set(ByVal Value As String)
            WriteValue(Registry.LocalMachine, ProductKey, "PerformanceReport", Value)
        End Set
    End Property

    Public Property PerformanceReportQuery() As String
        Get
            Return ReadSetting("PerformanceReportQuery")
        End Get
        Set(ByVal Value As String)
            WriteValue(Registry.LocalMachine, ProductKey, "PerformanceReportQuery", Value)
        End Set
    End Property

    ''' <summary>
    ''' How many times the performance test runs its report, as the text typed; 50 until one is saved.
    ''' </summary>
    Public Property PerformanceReportCount() As String
        Get
            ' The default "50" is returned as text, like any stored value.
            Return Convert.ToString(ReadValue(Registry.LocalMachine, ProductKey, "PerformanceReportCount", "50"))
        End Get
        Set(ByVal Value As String)
            WriteValue(Registry.LocalMachine, ProductKey, "PerformanceReportCount", Value)
        End Set
    End Property

    ''' <summary>
    ''' The service's start mode, which Windows keeps as its Start value. Reading or writing it fails
    ''' while the service is not registered.
    ''' </summary>
    Public Property AutoStartupService() As Boolean
        Get
            ' Reading needs only read access, so the key is opened without the writable flag.
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServiceKey)
                If key Is Nothing Then Throw New Exception("The service " & Loader.cyvetoReporterWindowsServiceName & " is not installed.")
                ' A missing Start value counts as manual start, so, for example, Start 2 reads
                ' True, while 3 or 4 reads False.
                Return Convert.ToInt32(key.GetValue("Start", SERVICE_DEMAND_START)) = SERVICE_AUTO_START
            End Using
        End Get
        Set(ByVal Value As Boolean)
            ' True opens the key writable, which SetValue needs.
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServiceKey, True)
                If key Is Nothing Then Throw New Exception("The service " & Loader.cyvetoReporterWindowsServiceName & " is not installed.")
                ' IIf returns a boxed Integer, so Start is written as a DWORD.
                key.SetValue("Start", IIf(Value, SERVICE_AUTO_START, SERVICE_DEMAND_START))
                key.Flush()
            End Using
        End Set
    End Property

    ''' <summary>
    ''' The names of the databases, as they were given.
    ''' </summary>
    Public Function GetDatabases() As ArrayList
        ' The list is empty when the product key does not exist.
        Dim arrDatabases As New ArrayList
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ProductKey)
            If key IsNot Nothing Then
                For Each strKey As String In key.GetSubKeyNames()
                    ' ReadValue opens each subkey under the product key, and a subkey without a
                    ' DatabaseName value is listed by its own name.
                    arrDatabases.Add(ReadValue(key, strKey, "DatabaseName", strKey))
                Next
            End If
        End Using
        Return arrDatabases
    End Function

    Public Function GetDatabase(ByVal strDatabaseName As String) As ReportDatabase
        ' Registry key names are case-insensitive, so "Sales" and "sales" find the same subkey.
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ProductKey & "\" & strDatabaseName)
            If key Is Nothing Then Throw New Exception("The database '" & strDatabaseName & "' does not exist.")
            Dim db As New ReportDatabase
            ' The name stored in the subkey wins, and the requested name is used only when none is
            ' stored.
            db.DatabaseName = Convert.ToString(key.GetValue("DatabaseName", strDatabaseName))
            db.ReportDatabaseFile = Convert.ToString(key.GetValue("ReportDatabaseFile", ""))
            db.OutputPath = Convert.ToString(key.GetValue("OutputPath", ""))
            db.URLPath = Convert.ToString(key.GetValue("URLPath", ""))
            ' Flags are stored as 1 or 0, and any non-zero value reads as True.
            db.Enabled = Convert.ToInt32(key.GetValue("Enabled", 0)) <> 0
            ' A missing KillSize keeps ReportDatabase's initial 200.
            db.KillSize = Convert.ToInt32(key.GetValue("KillSize", db.KillSize))
            db.SMTPErrorNotification = Convert.ToInt32(key.GetValue("SMTPErrorNotification", 0)) <> 0
            db.SMTPResetNotification = Convert.ToInt32(key.GetValue("SMTPResetNotification", 0)) <> 0
            db.SMTPServerIP = Convert.ToString(key.GetValue("SMTPServerIP", ""))
            db.SMTPEmailFrom = Convert.ToString(key.GetValue("SMTPEmailFrom", ""))
            db.SMTPEmailTo = Convert.ToString(key.GetValue("SMTPEmailTo", ""))
            Return db
        End Using
    End Function

    Public Sub SetDatabase(ByVal db As ReportDatabase)
        ' CreateSubKey opens the subkey or creates it, and it is named by DatabaseName; a changed
        ' name therefore writes a new subkey and leaves the old one until DeleteDatabaseSettings
        ' removes it.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ProductKey & "\" & db.DatabaseName)
            key.SetValue("DatabaseName", db.DatabaseName)
            key.SetValue("ReportDatabaseFile", db.ReportDatabaseFile)
            key.SetValue("OutputPath", db.OutputPath)
            key.SetValue("URLPath", db.URLPath)
            key.SetValue("Enabled", IIf(db.Enabled, 1, 0))
            key.SetValue("KillSize", db.KillSize)
            key.SetValue("SMTPErrorNotification", IIf(db.SMTPErrorNotification, 1, 0))
            key.SetValue("SMTPResetNotification", IIf(db.SMTPResetNotification, 1, 0))
            key.SetValue("SMTPServerIP", db.SMTPServerIP)
            key.SetValue("SMTPEmailFrom", db.SMTPEmailFrom)
            key.SetValue("SMTPEmailTo", db.SMTPEmailTo)
            ' The flush makes the new settings visible to the service at once.
            key.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Stores a new database with the default settings.
    ''' </summary>
    Public Sub SetUpDatabaseSettings(ByVal strDatabaseName As String)
        ' A new database starts disabled with empty paths and KillSize 200, so IsValid is False
        ' until its file and output folder are set.
        Dim db As New ReportDatabase
        db.DatabaseName = strDatabaseName
        SetDatabase(db)
    End Sub

    Public Sub DeleteDatabaseSettings(ByVal strDatabaseName As String)
        ' DeleteSubKeyTree removes the subkey with everything under it and throws when the subkey
        ' does not exist.
        Registry.LocalMachine.DeleteSubKeyTree(ProductKey & "\" & strDatabaseName)
    End Sub

    Private Function ReadSetting(ByVal strName As String) As String
        ' Every string setting of the product key is read through here, as "" when missing.
        Return Convert.ToString(ReadValue(Registry.LocalMachine, ProductKey, strName, ""))
    End Function

End Class
