Imports Microsoft.Win32

''' <summary>
''' Reads and writes single registry values. Each write is flushed, so that another process, such as
''' the service reading what the manager saved, sees it at once.
''' </summary>
Friend Module RegistryValues

    Public Function ReadValue(ByVal objRoot As RegistryKey, ByVal strKey As String, ByVal strName As String, ByVal objDefault As Object) As Object
        Using key As RegistryKey = objRoot.OpenSubKey(strKey)
            If key Is Nothing Then Return objDefault
            Return key.GetValue(strName, objDefault)
        End Using
    End Function

    Public Sub WriteValue(ByVal objRoot As RegistryKey, ByVal strKey As String, ByVal strName As String, ByVal objValue As Object)
        Using key As RegistryKey = objRoot.CreateSubKey(strKey)
            key.SetValue(strName, objValue)
            key.Flush()
        End Using
    End Sub

End Module
