' Stand-in for Microsoft Excel's automation objects, made by CreateObject("Excel.Application"), which
' are not to be had here: only the members that frmMultiPrinter calls. The workbook is read from the
' .xls file with NPOI; a sheet's PrintOut sends its cells as text to the default printer with CUPS's lp.

Namespace Excel
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property ActiveWorkbook As Workbook

        Public Sub Quit()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly m_objApplication As Application

        Friend Sub New(ByVal objApplication As Application)
            m_objApplication = objApplication
        End Sub

        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            Dim strFileName As String = LocalPath(Filename)
            Using objStream As New System.IO.FileStream(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                m_objApplication.ActiveWorkbook = New Workbook(System.IO.Path.GetFileName(strFileName), WorkbookFactory.Create(objStream))
            End Using
            Return m_objApplication.ActiveWorkbook
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As Sheets

        Friend Sub New(ByVal strName As String, ByVal objBook As IWorkbook)
            Worksheets = New Sheets(strName, objBook)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly m_strBookName As String
        Private ReadOnly m_objBook As IWorkbook

        Friend Sub New(ByVal strBookName As String, ByVal objBook As IWorkbook)
            m_strBookName = strBookName
            m_objBook = objBook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_objBook.NumberOfSheets
            End Get
        End Property

        ' Excel counts its sheets from 1.
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
            Get
                Return New Worksheet(m_strBookName, m_objBook, Index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly m_strBookName As String
        Private ReadOnly m_objBook As IWorkbook
        Private ReadOnly m_intIndex As Integer
        Private ReadOnly m_objSheet As ISheet

        Friend Sub New(ByVal strBookName As String, ByVal objBook As IWorkbook, ByVal intIndex As Integer)
            m_strBookName = strBookName
            m_objBook = objBook
            m_intIndex = intIndex
            m_objSheet = objBook.GetSheetAt(intIndex)
        End Sub

        ' -1: visible, 0: hidden, 2: very hidden, as Excel's XlSheetVisibility.
        Public ReadOnly Property Visible As Integer
            Get
                If m_objBook.IsSheetVeryHidden(m_intIndex) Then
                    Return 2
                ElseIf m_objBook.IsSheetHidden(m_intIndex) Then
                    Return 0
                End If
                Return -1
            End Get
        End Property

        ' The rectangle of used cells; Excel counts an empty sheet's as one cell.
        Public ReadOnly Property UsedRange As Range
            Get
                Dim intTop As Integer = Integer.MaxValue, intBottom As Integer = -1
                Dim intLeft As Integer = Integer.MaxValue, intRight As Integer = -1
                For Each objRow As IRow In m_objSheet
                    If objRow.FirstCellNum >= 0 Then
                        intTop = Math.Min(intTop, objRow.RowNum)
                        intBottom = Math.Max(intBottom, objRow.RowNum)
                        intLeft = Math.Min(intLeft, objRow.FirstCellNum)
                        intRight = Math.Max(intRight, objRow.LastCellNum - 1)
                    End If
                Next
                If intBottom < 0 Then
                    Return New Range(1)
                End If
                Return New Range((intBottom - intTop + 1) * (intRight - intLeft + 1))
            End Get
        End Property

        Public ReadOnly Property Shapes As Range
            Get
                Dim objDrawing As NPOI.HSSF.UserModel.HSSFPatriarch = TryCast(m_objSheet.DrawingPatriarch, NPOI.HSSF.UserModel.HSSFPatriarch)
                If objDrawing Is Nothing Then
                    Return New Range(0)
                End If
                Return New Range(objDrawing.Children.Count)
            End Get
        End Property

        Public Sub PrintOut()
            Dim objFormatter As New DataFormatter
            Dim objText As New System.Text.StringBuilder
            For Each objRow As IRow In m_objSheet
                For Each objCell As ICell In objRow
                    objText.Append(objFormatter.FormatCellValue(objCell)).Append(vbTab)
                Next
                objText.AppendLine()
            Next
            ' A sheet of shapes alone still prints a page (lp sends no empty job).
            Print(m_strBookName & " - " & m_objSheet.SheetName, "-", objText.AppendLine().ToString)
        End Sub
    End Class

    ' What frmMultiPrinter reads of a range of cells and of a sheet's shapes: how many there are.
    Public Class Range
        Public ReadOnly Property Count As Integer

        Friend Sub New(ByVal intCount As Integer)
            Count = intCount
        End Sub
    End Class
End Namespace
