' Stand-in for Microsoft Word's automation objects (Word.Application, Word.Document), which are not
' to be had here: only the members that frmMultiPrinter calls. PrintOut sends the opened file to the
' default printer with CUPS's lp, the job titled with the file's name.
Namespace Word
    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As New Documents(Me)
        Public ReadOnly Property Options As New Options
        Public Property ActiveDocument As Document

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ' PrintOut returns when the job is queued: nothing prints in the background.
        Public ReadOnly Property BackgroundPrintingStatus As Integer
            Get
                Return 0
            End Get
        End Property

        Public Sub Quit()
            ActiveDocument = Nothing
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly m_objApplication As Application

        Friend Sub New(ByVal objApplication As Application)
            m_objApplication = objApplication
        End Sub

        Public Function Open(ByVal FileName As String) As Document
            m_objApplication.ActiveDocument = New Document(LocalPath(FileName))
            Return m_objApplication.ActiveDocument
        End Function
    End Class

    Public Class Options
        Public Property PrintBackground As Boolean
    End Class

    Public Class Document
        Private ReadOnly m_strFileName As String

        Friend Sub New(ByVal strFileName As String)
            m_strFileName = strFileName
        End Sub

        Public Sub PrintOut()
            Print(System.IO.Path.GetFileName(m_strFileName), m_strFileName)
        End Sub
    End Class
End Namespace
