''' <summary>
''' A list box that takes files dragged onto it. DragEnter offers a copy effect only when the drag
''' carries a file-drop list, and DragDrop appends every dropped path as an item, keeping
''' duplicates. FileName copies the items into a new string array, which is empty when nothing is
''' listed.
''' </summary>
Public Class DropFileList
    Inherits System.Windows.Forms.ListBox

    Public ReadOnly Property FileName() As String()
        Get
            Dim strFileName(Me.Items.Count - 1) As String
            Me.Items.CopyTo(strFileName, 0)
            Return strFileName
        End Get
    End Property

    Private Sub DropFileList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
        End If
    End Sub

    Private Sub DropFileList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Me.Items.AddRange(CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String()))
    End Sub
End Class
