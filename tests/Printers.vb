<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The stand-in printers that .ci/run and the README's setup make: PrinterA is the default, PrinterB the other.
Module Printers
    Public Const First As String = "PrinterA"
    Public Const Second As String = "PrinterB"

    Public Function Run(ByVal strCommand As String, ByVal strArguments As String) As String
        Dim objInfo As New ProcessStartInfo(strCommand, strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(objInfo)
            Dim strOutput As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOutput
        End Using
    End Function

    ' Empties both queues, makes PrinterA the default, and gives a new folder for the files to print.
    Public Function Reset() As String
        Run("cancel", "-a " & First & " " & Second)
        Run("lpoptions", "-d " & First)
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ' The titles of the jobs waiting on a printer, sorted.
    Public Function Jobs(ByVal strPrinter As String) As String()
        Return (From m As Match In Regex.Matches(Run("lpq", "-P " & strPrinter), "^\S+\s+\S+\s+\d+\s+(.*?)\s+\d+ bytes$", RegexOptions.Multiline)
                Select m.Groups(1).Value Order By Value).ToArray()
    End Function

    Public Function DefaultPrinter() As String
        Return Run("lpstat", "-d").Split(":"c)(1).Trim()
    End Function

    Public Function TextFile(ByVal strFolder As String, ByVal strName As String) As String
        Dim strFileName As String = Path.Combine(strFolder, strName)
        File.WriteAllText(strFileName, "hello")
        Return strFileName
    End Function

    ' A workbook with a sheet of data and, when asked, the sheets that Excel's rules leave out or keep.
    Public Function Workbook(ByVal strFolder As String, ByVal strName As String, Optional ByVal blnAllKinds As Boolean = False) As String
        Dim objBook As New HSSFWorkbook
        Dim objData = objBook.CreateSheet("Data")
        objData.CreateRow(0).CreateCell(0).SetCellValue("name")
        objData.CreateRow(1).CreateCell(1).SetCellValue(42)
        If blnAllKinds Then
            objBook.CreateSheet("Hidden").CreateRow(0).CreateCell(0).SetCellValue("secret")
            objBook.GetSheet("Hidden").CreateRow(1).CreateCell(0).SetCellValue("secret")
            objBook.SetSheetHidden(1, NPOI.SS.UserModel.SheetState.Hidden)
            objBook.CreateSheet("Empty")
            objBook.CreateSheet("One").CreateRow(3).CreateCell(3).SetCellValue("alone")
            DirectCast(objBook.CreateSheet("Shape").CreateDrawingPatriarch(), HSSFPatriarch).CreateSimpleShape(New HSSFClientAnchor(0, 0, 0, 0, 1, 1, 3, 3))
        End If
        Dim strFileName As String = Path.Combine(strFolder, strName)
        Using objStream As New FileStream(strFileName, FileMode.Create)
            objBook.Write(objStream)
        End Using
        Return strFileName
    End Function
End Module
