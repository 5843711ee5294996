Imports CYVETO.Registration2003

''' <summary>
''' The service's name and the product's registration check.
''' </summary>
Public Class Loader

    ''' <summary>
    ''' The name ReportService gives itself.
    ''' </summary>
    Public Const cyvetoReporterWindowsServiceName As String = "CYVETO Access Reporter For IIS"

    Public Shared Function IsProductRegistrationOK() As Boolean
        Dim objRegistration As New Registration(enumRegisterType.NotSet, 365, "CYVETO Access Reporter For IIS NET", Convert.ToDouble(ReportSetting.ReportVersion), "Report Server", "http://www.vendor.example/AccessReporterForIIS/readme.htm", "http://www.vendor.example/AccessReporterForIIS/")
        Return objRegistration.IsRegistered()
    End Function

End Class
