' Part of the stand-ins for Word, Excel and Windows Script Host, which are not to be had here:
' runs a CUPS command (lp, lpoptions) and raises an error when it fails.
Friend Module Cups
    Friend Sub Run(ByVal strCommand As String, ByVal strArguments As String, Optional ByVal strInput As String = Nothing)
        Dim objInfo As New System.Diagnostics.ProcessStartInfo(strCommand, strArguments)
        objInfo.UseShellExecute = False
        objInfo.RedirectStandardInput = True
        objInfo.RedirectStandardOutput = True
        objInfo.RedirectStandardError = True
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(objInfo)
            p.StandardInput.Write(strInput)
            p.StandardInput.Close()
            p.StandardOutput.ReadToEnd()
            Dim strError As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then
                Throw New System.InvalidOperationException(strCommand & ": " & strError)
            End If
        End Using
    End Sub

    ' 既定のプリンタへ印刷する（タイトルは印刷キューに表示される名前）
    Friend Sub Print(ByVal strTitle As String, ByVal strFileName As String, Optional ByVal strText As String = Nothing)
        Run("lp", "-t """ & strTitle & """ -- """ & strFileName & """", strText)
    End Sub

    ' Windows のパス区切り（folder\name）をこの機械のものにする
    Friend Function LocalPath(ByVal strFileName As String) As String
        Return System.IO.Path.GetFullPath(strFileName.Replace("\"c, "/"c))
    End Function
End Module
