''' <summary>
''' Makes a PDF file of a PostScript file by the method that the settings name.
''' </summary>
Friend Class PDFDistiller

    Public Function FileToPDF(ByVal strPostScriptFile As String, ByVal strPDFFile As String, ByVal enmMethod As ReportSetting.PDFGenerationOptions) As Boolean
        Select Case enmMethod
            Case ReportSetting.PDFGenerationOptions.GhostScript
                Dim info As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & NativePath(strPDFFile) & """ """ & NativePath(strPostScriptFile) & """")
                info.UseShellExecute = False
                Dim gs As Process = Process.Start(info)
                gs.WaitForExit()
                If gs.ExitCode <> 0 Then Throw New Exception("GhostScript did not convert the PostScript file " & strPostScriptFile & " successfully.")
                Return True
            Case ReportSetting.PDFGenerationOptions.AdobeDistiller
                Return New AdobeDistiller().FileToPDF(strPostScriptFile, strPDFFile, "")
            Case Else
                Throw New Exception("No PDF generation method is set.")
        End Select
    End Function

    ' Ghostscript is a native program, so the paths it is given use this system's separator.
    Private Shared Function NativePath(ByVal strPath As String) As String
        Return strPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

End Class
