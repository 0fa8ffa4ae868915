' The command-line jobs, run as the README runs them: the built ZenvaVex.exe under mono, with stubs/ on
' PATH, MONO_IOMAP=all and SIGTERM ignored (see the README).
Public Class CommandLineTests
    ''' <summary>
    ''' Climbs four folders from the test binary's folder to the repository root, where src/ and
    ''' stubs/ both lie.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Private Shared ReadOnly Program As String = Path.Combine(Root, "src", "bin", "Debug", "net48", "ZenvaVex.exe")

    Private Shared Function Start(ByVal strArguments As String) As Process
        ' env starts mono with SIGTERM ignored. The arguments are appended as given, so callers
        ' must quote any path that holds a space.
        Dim objInfo As New ProcessStartInfo("env", "--ignore-signal=TERM mono """ & Program & """ " & strArguments) With {.UseShellExecute = False}
        ' Putting stubs/ first on PATH means commands found there win over the system's own.
        objInfo.EnvironmentVariables("PATH") = Path.Combine(Root, "stubs") & ":" & Environment.GetEnvironmentVariable("PATH")
        ' Mono's path mapping lets Windows-style paths with backslashes resolve on this file
        ' system.
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(objInfo)
    End Function

    Private Shared Sub RunToEnd(ByVal strArguments As String)
        Using p As Process = Start(strArguments)
            ' The 60-second limit turns a program that waits forever into a failed test instead of
            ' a hung run.
            Assert.True(p.WaitForExit(60000), "ZenvaVex did not end")
        End Using
    End Sub

    <Fact>
    Public Sub FilesPrintOnTheNamedPrinterThenTheDefaultComesBack()
        Dim strFolder As String = Reset()
        Dim strFiles As String = String.Join(",", TextFile(strFolder, "a b.txt"), Workbook(strFolder, "b.xls"), TextFile(strFolder, "c.pdf"))
        ' The comma-joined list is quoted as one argument because "a b.txt" has a space. The
        ' workbook's job is titled "book - sheet", and Jobs sorts the titles.
        RunToEnd("F """ & strFiles & """ " & Second)
        Assert.Equal({"a b.txt", "b.xls - Data", "c.pdf"}, Jobs(Second))
        Assert.Empty(Jobs(First))
        Assert.Equal(First, DefaultPrinter())
    End Sub

    <Fact>
    Public Sub FolderPrintsWhatTheRulesKeepOnTheDefaultPrinter()
        Dim strFolder As String = Reset()
        TextFile(strFolder, "a.txt")
        Workbook(strFolder, "b.xls", True)
        TextFile(strFolder, "e.zip")
        ' Expects e.zip, the hidden sheet, the empty sheet and the one-cell sheet to be left out,
        ' while the sheet holding only a shape is still printed.
        RunToEnd("D " & strFolder)
        Assert.Equal({"a.txt", "b.xls - Data", "b.xls - Shape"}, Jobs(First))
        Assert.Empty(Jobs(Second))
    End Sub

    <Fact>
    Public Sub UnknownPrinterShowsTheMessageThenPrintsOnTheDefault()
        Dim strFolder As String = Reset()
        Using p As Process = Start("F " & TextFile(strFolder, "a.txt") & "," & Path.Combine(strFolder, "missing.xls") & " NoSuchPrinter")
            ' Waits up to 60 seconds for the message window named DefaultPrinterSetting and
            ' presses Return to dismiss it. Only a.txt then prints, because missing.xls does not
            ' exist.
            Run("timeout", "60 xdotool search --sync --name DefaultPrinterSetting key Return")
            Assert.True(p.WaitForExit(60000), "ZenvaVex did not end")
        End Using
        Assert.Equal({"a.txt"}, Jobs(First))
        Assert.Equal(First, DefaultPrinter())
    End Sub
End Class
