Namespace todo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormToDo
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormToDo))
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContexMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.起動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.yymmdd = New System.Windows.Forms.Label
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnCalendar = New System.Windows.Forms.Button
        Me.BtnDelete = New System.Windows.Forms.Button
        Me.BtnDayBefor = New System.Windows.Forms.Button
        Me.BtnNextDay = New System.Windows.Forms.Button
        Me.TxtPlan = New System.Windows.Forms.TextBox
        Me.ContexMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContexMenu1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "todo"
        Me.NotifyIcon1.Visible = True
        '
        'ContexMenu1
        '
        Me.ContexMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定ToolStripMenuItem, Me.起動ToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.ContexMenu1.Name = "ContexMenu1"
        Me.ContexMenu1.Size = New System.Drawing.Size(95, 70)
        Me.ContexMenu1.Text = "終了"
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.設定ToolStripMenuItem.Text = "設定"
        '
        '起動ToolStripMenuItem
        '
        Me.起動ToolStripMenuItem.Name = "起動ToolStripMenuItem"
        Me.起動ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.起動ToolStripMenuItem.Text = "起動"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        'yymmdd
        '
        Me.yymmdd.AutoSize = True
        Me.yymmdd.Location = New System.Drawing.Point(0, 9)
        Me.yymmdd.Name = "yymmdd"
        Me.yymmdd.Size = New System.Drawing.Size(62, 12)
        Me.yymmdd.TabIndex = 2
        Me.yymmdd.Text = "日付を表示"
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(2, 192)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(72, 24)
        Me.BtnSave.TabIndex = 3
        Me.BtnSave.Text = "変更を保存"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'BtnCalendar
        '
        Me.BtnCalendar.Location = New System.Drawing.Point(192, 4)
        Me.BtnCalendar.Name = "BtnCalendar"
        Me.BtnCalendar.Size = New System.Drawing.Size(98, 24)
        Me.BtnCalendar.TabIndex = 4
        Me.BtnCalendar.Text = "カレンダー選択"
        Me.BtnCalendar.UseVisualStyleBackColor = True
        '
        'BtnDelete
        '
        Me.BtnDelete.Location = New System.Drawing.Point(218, 192)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(72, 24)
        Me.BtnDelete.TabIndex = 5
        Me.BtnDelete.Text = "予定を削除"
        Me.BtnDelete.UseVisualStyleBackColor = True
        '
        'BtnDayBefor
        '
        Me.BtnDayBefor.Location = New System.Drawing.Point(122, 4)
        Me.BtnDayBefor.Name = "BtnDayBefor"
        Me.BtnDayBefor.Size = New System.Drawing.Size(31, 24)
        Me.BtnDayBefor.TabIndex = 7
        Me.BtnDayBefor.Text = "<<"
        Me.BtnDayBefor.UseVisualStyleBackColor = False
        '
        'BtnNextDay
        '
        Me.BtnNextDay.Location = New System.Drawing.Point(157, 4)
        Me.BtnNextDay.Name = "BtnNextDay"
        Me.BtnNextDay.Size = New System.Drawing.Size(31, 24)
        Me.BtnNextDay.TabIndex = 8
        Me.BtnNextDay.Text = ">>"
        Me.BtnNextDay.UseVisualStyleBackColor = False
        '
        'TxtPlan
        '
        Me.TxtPlan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.TxtPlan.Location = New System.Drawing.Point(3, 34)
        Me.TxtPlan.Multiline = True
        Me.TxtPlan.Name = "TxtPlan"
        Me.TxtPlan.Size = New System.Drawing.Size(286, 156)
        Me.TxtPlan.TabIndex = 9
        '
        'FormToDo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(292, 219)
        Me.ContextMenuStrip = Me.ContexMenu1
        Me.Controls.Add(Me.BtnNextDay)
        Me.Controls.Add(Me.TxtPlan)
        Me.Controls.Add(Me.BtnCalendar)
        Me.Controls.Add(Me.BtnDayBefor)
        Me.Controls.Add(Me.BtnDelete)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.yymmdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(100, 100)
        Me.Name = "FormToDo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ToDo"
        Me.ContexMenu1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContexMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 起動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents yymmdd As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnCalendar As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnDayBefor As System.Windows.Forms.Button
    Friend WithEvents BtnNextDay As System.Windows.Forms.Button
    Friend WithEvents TxtPlan As System.Windows.Forms.TextBox
End Class
End Namespace
