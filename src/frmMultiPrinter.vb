Imports System.Drawing.Printing

Public Class frmMultiPrinter
    ''' <summary>
    ''' A relative path, so the batch file is written to and run from the process's current
    ''' directory, and it is deleted after each picture print.
    ''' </summary>
    Const mcst_strPicPrintCommand As String = ".\PicPrint.bat"
    ''' <summary>
    ''' Excel's value for a visible sheet, compared with Worksheet.Visible in mfnc_blnXlsPrint.
    ''' </summary>
    Const xlSheetVisible As Integer = -1
    Private m_strFlagFile As String
    Private m_strBeforeDefaultPrinterName As String
    ''' <summary>
    ''' Created with the form, so it records the default printer before Load can change it.
    ''' </summary>
    Private m_objPrintSetting As New PrinterSetting

    Private Sub frmMultiPrinter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strArgs() As String
        Dim blnResult As Boolean

        ' Arguments are the print type (D for folder, F for file list), the folder or
        ' comma-separated files, and optionally a printer; for example, F "a.pdf,b.xls" Printer1
        ' takes the three-argument branch.
        strArgs = My.Application.CommandLineArgs.ToArray()
        m_strBeforeDefaultPrinterName = m_objPrintSetting.DefaultPrinterName
        ' Any other argument count leaves the form open for interactive use through the drop list
        ' and buttons.
        Select Case strArgs.Length
            Case 3
                ' The system default is switched for the run, because each application below is
                ' launched without a printer name; it is restored right after printing.
                m_objPrintSetting.DefaultPrinterName = strArgs(2)
                blnResult = mfnc_blnMultiPrint(strArgs(0), strArgs(1))
                m_objPrintSetting.RecoveryDefaultPrinter()
                Me.Close()
            Case 2
                blnResult = mfnc_blnMultiPrint(strArgs(0), strArgs(1))
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' An unrecognised type leaves the list Nothing, which mfunc_blnPrint reports as False; other
    ''' exceptions are swallowed the same way.
    ''' </summary>
    Private Function mfnc_blnMultiPrint(ByVal strPrintType As String, ByVal strSourceFileName As String) As Boolean
        '機能：印刷関数
        Dim blnResult As Boolean = False
        Dim arrFileName() As String

        Try
            'ファイル名の取得
            arrFileName = Nothing
            Select Case strPrintType
                Case "D", "d"
                    'フォルダ指定
                    arrFileName = mfnc_strFileName(strSourceFileName)
                Case "F", "f"
                    'ファイル指定
                    arrFileName = strSourceFileName.Split(New Char() {","c})
            End Select
            'ファイルを一つずつ印刷
            blnResult = mfunc_blnPrint(arrFileName)

        Catch exc As Exception
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Dispatches on the lowercased extension and stops at the first failed file. The result is
    ''' that of the last handled file, and other extensions are skipped without changing it, so a
    ''' list of only such files returns False.
    ''' </summary>
    Private Function mfunc_blnPrint(ByVal strFileName() As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strExt As String
        Dim n As Integer
        If strFileName IsNot Nothing AndAlso strFileName.Length > 0 Then
            For n = 0 To strFileName.Length - 1
                Try
                    strExt = IO.Path.GetExtension(strFileName(n)).ToLower
                    Select Case strExt
                        Case ".pdf"
                            blnResult = mfnc_blnPdfPrint(strFileName(n))
                            If blnResult = False Then
                                Exit For
                            End If
                        Case ".doc", ".txt", ".rtf"
                            blnResult = mfnc_blnDocPrint(strFileName(n))
                            If blnResult = False Then
                                Exit For
                            End If
                        Case ".xls"
                            blnResult = mfnc_blnXlsPrint(strFileName(n))
                            If blnResult = False Then
                                Exit For
                            End If
                        Case ".tif", ".bmp", ".jpg", ".gif", ".png"
                            blnResult = mfnc_blnPicPrint(strFileName(n))
                            If blnResult = False Then
                                Exit For
                            End If
                    End Select
                Catch exc As Exception
                    blnResult = False
                    Console.WriteLine(strFileName(n) & " の印刷に失敗しました。")
                End Try
            Next
        End If
        Return blnResult
    End Function

    ''' <summary>
    ''' Dir with the folder plus a backslash returns one normal file per call, without subfolders.
    ''' ReDim Preserve grows the array by one each time, so an empty folder returns Nothing.
    ''' </summary>
    Private Function mfnc_strFileName(ByVal strFolder As String) As String()
        Dim strFileName() As String = Nothing
        Dim intCnt As Integer = 0
        Dim buf As String
        buf = Dir(strFolder & "\")
        While buf <> ""
            ReDim Preserve strFileName(intCnt)
            strFileName(intCnt) = strFolder & "\" & buf
            buf = Dir()
            intCnt = intCnt + 1
        End While
        Return strFileName
    End Function

    Private Function mfnc_blnPdfPrint(ByVal strFileName As String) As Boolean
        Dim blnResult As Boolean = False
        Try
            '印刷
            Using p As Process = Process.Start("acrord32.exe", _
                "/n /p /h """ + strFileName + """")
                ' Waits until Reader is idle, then keeps asking its main window to close until it
                ' is idle again within a second. Success means only that the process was started
                ' and driven this way.
                p.WaitForInputIdle()
                Do
                    p.CloseMainWindow()
                Loop While (p.WaitForInputIdle(1000) = False)
            End Using
            blnResult = True

        Catch exc As Exception

        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Prints through mspaint launched from a generated batch file; success requires exit code 0
    ''' from that batch.
    ''' </summary>
    Private Function mfnc_blnPicPrint(ByVal strFileName As String) As Boolean
        mfnc_blnPicPrint = False
        Dim intResult As Integer
        Try
            If mfnc_blnMakeBatch(strFileName) Then
                Dim p As Process = Process.Start(mcst_strPicPrintCommand)
                p.WaitForExit()

                intResult = p.ExitCode()
                p.Close()
                p.Dispose()
                ' The batch is removed before the exit code is checked, so the next picture always
                ' writes a fresh one.
                Kill(mcst_strPicPrintCommand)
                If intResult = 0 Then
                    Do Until System.IO.File.Exists(m_strFlagFile) = False
                        Kill(m_strFlagFile)
                    Loop
                    mfnc_blnPicPrint = True
                End If
            End If

        Catch exc As Exception
        End Try

    End Function


    Private Function mfnc_blnMakeBatch(ByVal strFileName As String) As Boolean
        mfnc_blnMakeBatch = False
        Try
            ' Append is False, so any existing batch is overwritten; the text is encoded as
            ' Shift_JIS.
            Dim sw As New System.IO.StreamWriter(mcst_strPicPrintCommand, False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' Percent signs are doubled because cmd expands % inside batch files; the quotes keep
            ' paths with spaces intact.
            sw.Write("mspaint.exe /p """ + strFileName.Replace("%", "%%") + """")
            mfnc_blnMakeBatch = True
            sw.Close()

        Catch exc As Exception
        End Try

    End Function


    ''' <summary>
    ''' Opens the file in a hidden Word instance and prints the active document, which is the one
    ''' just opened.
    ''' </summary>
    Private Function mfnc_blnDocPrint(ByVal strFileName As String) As Boolean
        Dim blnResult As Boolean = False
        Dim wrdApp As Word.Application = Nothing
        Dim wrdDoc As Word.Document

        Try
            'Wordのインスタンスオブジェクトの生成
            wrdApp = New Word.Application
            '印刷状況参照のためWordを非表示で起動する
            wrdApp.Visible = False

            'Wordで印刷
            With wrdApp
                .Documents.Open(strFileName)
                'バックグラウンド印刷 はWordの印刷状況として待つ必要がある
                .Options.PrintBackground = False
                wrdDoc = .ActiveDocument
                wrdDoc.PrintOut()
                ' Polls Word's status; msub_Wait(0) only spins until the clock passes the current
                ' moment.
                Do While .Application.BackgroundPrintingStatus
                    msub_Wait(0)
                Loop
                blnResult = True
                Do While System.IO.File.Exists(m_strFlagFile) = True
                    Kill(m_strFlagFile)
                Loop
            End With

        Catch exc As Exception
        Finally
            ' Runs on success and failure alike, quitting Word and releasing the COM reference so
            ' this call's instance is shut down.
            If wrdApp IsNot Nothing Then
                wrdApp.Quit()
                Runtime.InteropServices.Marshal.ReleaseComObject(wrdApp)
            End If
            wrdApp = Nothing
        End Try
        Return blnResult

    End Function

    Private Function mfnc_blnXlsPrint(ByVal strFileName As String) As Boolean
        Dim intLoop As Integer
        Dim xlsApp As Excel.Application = Nothing
        Dim xlsBook As Excel.Workbook
        Dim blnResult As Boolean = False

        Try
            xlsApp = CreateObject("Excel.Application")
            ' The arguments are file name, UpdateLinks False and ReadOnly True, so the workbook
            ' opens read-only without refreshing links.
            xlsBook = xlsApp.Workbooks.Open( _
                strFileName, _
                False, _
                True)

            '非表示シートがある場合にPrintOutでエラーが発生するため、処理を追加
            For intLoop = 1 To xlsBook.Worksheets.Count
                ' An empty sheet's UsedRange is the single cell A1, so sheets with one used cell
                ' and no shapes are skipped along with hidden ones.
                If xlsBook.Worksheets(intLoop).Visible = xlSheetVisible _
                   AndAlso (xlsBook.Worksheets(intLoop).UsedRange.Count > 1 _
                   Or xlsBook.Worksheets(intLoop).Shapes.Count > 0) Then
                    '図形がある場合は印刷されないので、PrintOut関数を直接呼出する
                    If mfnc_blnPrintOutWorkSheet(xlsBook.Worksheets(intLoop)) = False Then
                        ' Jumps to Finally with blnResult still False, so the remaining sheets are
                        ' not printed.
                        Exit Try
                    End If
                End If
            Next
            blnResult = True
            Do While System.IO.File.Exists(m_strFlagFile) = True
                Kill(m_strFlagFile)
            Loop

        Catch exc As Exception
        Finally
            ' Closes the workbook without saving and quits Excel on every path out of the Try.
            If xlsApp IsNot Nothing Then
                If xlsApp.ActiveWorkbook IsNot Nothing Then
                    xlsApp.ActiveWorkbook.Close(False)
                End If
                xlsApp.Quit()
            End If
            xlsApp = Nothing
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Takes Object so PrintOut is late-bound; any exception becomes False.
    ''' </summary>
    Private Function mfnc_blnPrintOutWorkSheet(ByVal objWorkSheet As Object) As Boolean
        Dim blnResult As Boolean = False
        Try
            objWorkSheet.PrintOut()
            blnResult = True
        Catch ex As Exception

        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Busy-waits without yielding until Now passes intSec seconds after the call.
    ''' </summary>
    Private Sub msub_Wait(ByVal intSec As Integer)
        Dim dtTarget As DateTime
        dtTarget = DateAdd(DateInterval.Second, intSec, Now())
        Do While dtTarget >= Now()
        Loop
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim blnResult As Boolean
        ' The form closes only on success, so after a failure it stays open for another attempt.
        blnResult = mfunc_blnPrint(DropFileList1.FileName)
        If blnResult = True Then
            Me.Close()
        End If

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles cmdQuit.Click
        ' Restores the default recorded when the form was constructed, undoing any change made
        ' while it was open.
        m_objPrintSetting.RecoveryDefaultPrinter()
        Me.Close()
    End Sub

    Private Sub cmdSelectPrinter_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles cmdSelectPrinter.Click
        ' Shown modally and disposed by Using once it closes.
        Using objPrinterSelector As New frmPrinterSelector
            objPrinterSelector.ShowDialog()
        End Using
    End Sub
End Class
