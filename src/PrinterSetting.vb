Imports System.Drawing.Printing

Public Class PrinterSetting
    ''' <summary>
    ''' Default printer name captured at construction; RecoveryDefaultPrinter sets the system
    ''' default back to this value.
    ''' </summary>
    Private m_strBeforeDefaultPrinterName As String

    Public Sub New()
        m_strBeforeDefaultPrinterName = mfnc_strDefaultPrinterName()
    End Sub

    ''' <summary>
    ''' Get reads the current default on every access; Set does not throw on failure but shows a
    ''' warning box naming the printer.
    ''' </summary>
    Public Property DefaultPrinterName() As String
        Get
            Return mfnc_strDefaultPrinterName()
        End Get
        Set(ByVal value As String)
            If mfnc_blnSetDefaultPrinter(value) = False Then
                Dim ans As String = value & " を通常使うプリンタに設定できませんでした。"
                MsgBox(ans, MsgBoxStyle.Exclamation, "DefaultPrinterSetting")
            End If
        End Set

    End Property

    Public Function RecoveryDefaultPrinter() As Boolean
        RecoveryDefaultPrinter = mfnc_blnSetDefaultPrinter(m_strBeforeDefaultPrinterName)
    End Function

    ''' <summary>
    ''' A new PrintDocument starts out bound to the system default printer, so its PrinterName is
    ''' the current default; any exception yields an empty string.
    ''' </summary>
    Private Function mfnc_strDefaultPrinterName() As String
        Dim ans As String = ""

        Try
            'デフォルトのプリンタ設定を取得
            Dim prt As PrintDocument = New PrintDocument
            ans = prt.PrinterSettings.PrinterName
        Catch ex As Exception

        End Try
        Return ans

    End Function


    ''' <summary>
    ''' Late-bound call to WScript.Network's SetDefaultPrinter; returns True only if both creating
    ''' the object and the call succeed, and any error is reported as False.
    ''' </summary>
    Private Function mfnc_blnSetDefaultPrinter(ByVal strPrinterName As String) As Boolean
        Dim blnResult As Boolean = False
        Dim objWshNetwork As Type
        Dim objNetwork As Object
        Try
            objNetwork = CreateObject("WScript.Network")

            objWshNetwork = objNetwork.GetType()

            ' プリンタをメソッドで設定
            objWshNetwork.InvokeMember("SetDefaultPrinter", _
                       System.Reflection.BindingFlags.InvokeMethod, _
                       Nothing, objNetwork, _
                       New Object() {strPrinterName})

            blnResult = True

        Catch ex As Exception

        End Try

        Return blnResult

    End Function


End Class
