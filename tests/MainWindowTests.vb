' The main window's jobs, through the real frmMultiPrinter in this process, under Xvfb.
Public Class MainWindowTests
    Private Shared Function Open() As frmMultiPrinter
        ' Reset has just changed the default with lpoptions. The form must start from that new
        ' default.
        Dim objPrinters = System.Drawing.Printing.PrinterSettings.InstalledPrinters ' Mono reads the default again
        Dim objForm As New frmMultiPrinter
        ' Show runs Load. DoEvents then handles pending messages before any button is clicked.
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    Private Shared Sub Click(ByVal objForm As Form, ByVal strButton As String)
        ' PerformClick runs the handler before returning. DoEvents then processes what the handler
        ' queued, such as the form closing.
        DirectCast(objForm.Controls(strButton), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Drop(ByVal objForm As Form, ByVal ParamArray strFiles() As String) As DropFileList
        Dim objList As DropFileList = DirectCast(objForm.Controls("DropFileList1"), DropFileList)
        ' Key state and position are 0. Copy is the allowed effect and the effect starts as None.
        Dim objDrop As New DragEventArgs(New DataObject(DataFormats.FileDrop, strFiles), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        For Each strEvent As String In {"OnDragEnter", "OnDragDrop"}
            ' OnDragEnter and OnDragDrop are protected on Control, so they are reached by
            ' reflection. They are called in the order a real drag uses, with one shared argument
            ' object, so the effect set on enter carries over to the drop.
            GetType(Control).GetMethod(strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objList, {objDrop})
        Next
        Return objList
    End Function

    <Fact>
    Public Sub DroppedFilesAreListedThenPrintedOnTheDefault()
        Dim strFolder As String = Reset()
        Dim objForm As frmMultiPrinter = Open()
        Dim objList As DropFileList = Drop(objForm, TextFile(strFolder, "a.txt"), Workbook(strFolder, "b.xls"))
        Assert.Equal(2, objList.FileName.Length)
        Click(objForm, "cmdPrint")
        Assert.Equal({"a.txt", "b.xls - Data"}, Jobs(First))
        ' A print that succeeds for every file closes and disposes the form.
        Assert.True(objForm.IsDisposed)
    End Sub

    ' A workbook that cannot be opened, or whose sheet the printer refuses, fails: the run stops there.
    <Fact>
    Public Sub WorkbookThatFailsToPrintStopsThePrintAndLeavesTheWindowOpen()
        Dim strFolder As String = Reset()
        Dim strBook As String = Workbook(strFolder, "b.xls")
        Dim objForm As frmMultiPrinter = Open()
        ' The missing book comes first and stops the run, so even the readable book after it is
        ' never printed.
        Drop(objForm, Path.Combine(strFolder, "missing.xls"), strBook)
        Click(objForm, "cmdPrint")
        Assert.Empty(Jobs(First))
        Assert.False(objForm.IsDisposed)
        objForm.Close()
        ' cupsreject makes the queue refuse jobs, so lp fails on the sheet. The Finally block runs
        ' cupsaccept even if an assertion fails, so later tests can still print.
        Run("cupsreject", First)
        Try
            objForm = Open()
            Drop(objForm, strBook)
            Click(objForm, "cmdPrint")
            Assert.False(objForm.IsDisposed)
            objForm.Close()
        Finally
            Run("cupsaccept", First)
        End Try
    End Sub

    <Fact>
    Public Sub ChosenPrinterBecomesTheDefaultThenQuitPutsTheFirstBack()
        Reset()
        Dim objForm As frmMultiPrinter = Open()
        Dim strShown As String = Nothing
        ' The selector is shown modally inside the click, so it cannot be reached once Click
        ' returns. A forms timer ticks within that dialog's message loop instead. On its first
        ' tick with the selector open, it stops, records the preselected printer, picks Second and
        ' clicks OK.
        Dim objTimer As New Timer With {.Interval = 200}
        AddHandler objTimer.Tick, Sub()
                                      Dim objDialog As Form = Application.OpenForms.OfType(Of frmPrinterSelector)().FirstOrDefault()
                                      If objDialog Is Nothing Then Return
                                      objTimer.Stop()
                                      Dim objList As ListBox = DirectCast(objDialog.Controls("lstPrinter"), ListBox)
                                      strShown = CStr(objList.SelectedItem)
                                      objList.SelectedItem = Second
                                      DirectCast(objDialog.Controls("cmdOK"), Button).PerformClick()
                                  End Sub
        objTimer.Start()
        Click(objForm, "cmdSelectPrinter")
        ' The dialog must open with the default printer already selected.
        Assert.Equal(First, strShown)
        Assert.Equal(Second, DefaultPrinter())
        ' Quit must restore First as the default and dispose the form.
        Click(objForm, "cmdQuit")
        Assert.Equal(First, DefaultPrinter())
        Assert.True(objForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub PrintWithNothingListedPrintsNothingAndStaysOpen()
        Reset()
        Dim objForm As frmMultiPrinter = Open()
        ' With an empty list nothing is queued and the form stays open.
        Click(objForm, "cmdPrint")
        Assert.Empty(Jobs(First))
        Assert.False(objForm.IsDisposed)
        objForm.Close()
    End Sub
End Class
