<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheetNm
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
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbrStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtSheetName As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbrStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtSheetName = New System.Windows.Forms.TextBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.txtPFX = New System.Windows.Forms.TextBox()
        Me.chkPFX = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AllowDrop = True
        Me.StatusStrip1.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbrStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 304)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(331, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbrStatus
        '
        Me.sbrStatus.Name = "sbrStatus"
        Me.sbrStatus.Size = New System.Drawing.Size(135, 17)
        Me.sbrStatus.Text = "ToolStripStatusLabel1"
        '
        'txtSheetName
        '
        Me.txtSheetName.AllowDrop = True
        Me.txtSheetName.Location = New System.Drawing.Point(12, 37)
        Me.txtSheetName.Multiline = True
        Me.txtSheetName.Name = "txtSheetName"
        Me.txtSheetName.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSheetName.Size = New System.Drawing.Size(307, 228)
        Me.txtSheetName.TabIndex = 0
        Me.txtSheetName.WordWrap = False
        '
        'cmdCopy
        '
        Me.cmdCopy.AllowDrop = True
        Me.cmdCopy.Location = New System.Drawing.Point(12, 271)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(153, 30)
        Me.cmdCopy.TabIndex = 6
        Me.cmdCopy.Text = "コピー [Enter]"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.AllowDrop = True
        Me.cmdClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClear.Location = New System.Drawing.Point(166, 271)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(153, 30)
        Me.cmdClear.TabIndex = 7
        Me.cmdClear.Text = "クリア [Esc]"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'txtPFX
        '
        Me.txtPFX.Location = New System.Drawing.Point(80, 8)
        Me.txtPFX.Name = "txtPFX"
        Me.txtPFX.Size = New System.Drawing.Size(32, 23)
        Me.txtPFX.TabIndex = 2
        '
        'chkPFX
        '
        Me.chkPFX.AutoSize = True
        Me.chkPFX.Location = New System.Drawing.Point(12, 12)
        Me.chkPFX.Name = "chkPFX"
        Me.chkPFX.Size = New System.Drawing.Size(67, 19)
        Me.chkPFX.TabIndex = 1
        Me.chkPFX.Text = "接頭(&P)"
        Me.chkPFX.UseVisualStyleBackColor = True
        '
        'frmSheetNm
        '
        Me.AcceptButton = Me.cmdCopy
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClear
        Me.ClientSize = New System.Drawing.Size(331, 326)
        Me.Controls.Add(Me.chkPFX)
        Me.Controls.Add(Me.txtPFX)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtSheetName)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "frmSheetNm"
        Me.Text = "Sheet Name"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPFX As System.Windows.Forms.TextBox
    Friend WithEvents chkPFX As System.Windows.Forms.CheckBox

End Class
