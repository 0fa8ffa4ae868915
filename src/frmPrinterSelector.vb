''' <summary>
''' Lists every installed printer and preselects the name a PrinterSetting gives as the default. OK
''' assigns the selected name back to that setting's DefaultPrinterName and closes the form. With no
''' selection it closes without touching the default.
''' </summary>
Public Class frmPrinterSelector
    Private m_objPrintSetting As New PrinterSetting

    Private Sub frmPrinterSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strPrinterName As String
        'インストールされているプリンタを一覧にし、既定のプリンタを選択する
        For Each strPrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            lstPrinter.Items.Add(strPrinterName)
        Next
        lstPrinter.SelectedItem = m_objPrintSetting.DefaultPrinterName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If lstPrinter.SelectedItem IsNot Nothing Then
            m_objPrintSetting.DefaultPrinterName = lstPrinter.SelectedItem.ToString
        End If
        Me.Close()
    End Sub
End Class
