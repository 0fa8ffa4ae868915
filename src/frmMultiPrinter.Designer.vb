<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiPrinter
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultiPrinter))
        Me.DropFileList1 = New ZenvaVex.DropFileList()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdSelectPrinter = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DropFileList1
        '
        Me.DropFileList1.AllowDrop = True
        Me.DropFileList1.BackColor = System.Drawing.SystemColors.Control
        Me.DropFileList1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DropFileList1.Location = New System.Drawing.Point(12, 12)
        Me.DropFileList1.Name = "DropFileList1"
        Me.DropFileList1.Size = New System.Drawing.Size(605, 422)
        Me.DropFileList1.TabIndex = 0
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(12, 440)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, 23)
        Me.cmdPrint.TabIndex = 1
        Me.cmdPrint.Text = "印刷"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdQuit
        '
        Me.cmdQuit.Location = New System.Drawing.Point(542, 439)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(75, 23)
        Me.cmdQuit.TabIndex = 2
        Me.cmdQuit.Text = "終了"
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'cmdSelectPrinter
        '
        Me.cmdSelectPrinter.Location = New System.Drawing.Point(93, 440)
        Me.cmdSelectPrinter.Name = "cmdSelectPrinter"
        Me.cmdSelectPrinter.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectPrinter.TabIndex = 3
        Me.cmdSelectPrinter.Text = "プリンタ指定"
        Me.cmdSelectPrinter.UseVisualStyleBackColor = True
        '
        'frmMultiPrinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 471)
        Me.Controls.Add(Me.cmdSelectPrinter)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.DropFileList1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMultiPrinter"
        Me.Text = "frmMultiPrinter"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DropFileList1 As ZenvaVex.DropFileList
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents cmdSelectPrinter As System.Windows.Forms.Button

End Class
