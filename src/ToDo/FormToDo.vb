' Shows and edits the plan text for one day at a time, stored through saveDateCtl under that day's
' date, with a tray icon and menu to reopen the window. dDate is the shared state: Load,
' FormToDoView, the day buttons and setDate change it, and setTextBox reads it to fill the text
' box, using a fixed placeholder when nothing is stored. TxtPlanCheck runs before the day buttons
' or setDate move the date and before closing, and offers to save edited text. When
' fsc.CBPointSaveCheck is true, window position and size are restored on load and written on close
' under fixed keys in the same store.
Namespace todo
Public Class FormToDo
    ''' <summary>
    ''' The Resize handler clamps Height and Width up to these minimums.
    ''' </summary>
    Const formMinHeight As Integer = 253
    Const formMinWidth As Integer = 300
    Dim sdc As saveDateCtl
    Dim rkc As RegKeyCtl
    Dim fsc As FormSetCtl
    ''' <summary>
    ''' The day being shown, which TxtPlanCheck saves to and setTextBox reads from, so it must
    ''' change only after TxtPlanCheck has run.
    ''' </summary>
    Dim dDate As Date
    Dim sData As String
    Dim ret As Boolean
    Dim Answer As Long
    ''' <summary>
    ''' The last size, taken by FormResizeSet on every resize and written by FormPointSave.
    ''' </summary>
    Dim formHeight, formWidth As Integer
    Dim formXPoint, formYPoint As Integer

    Private Sub FormToDo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sdc = New saveDateCtl
        fsc = New FormSetCtl
        ret = fsc.CBPointSaveCheck
        If ret = True Then
            'デスクトップロケーションの位置を設定
            FormPointSet()
        End If

        '日付変数を更新
        dDate = DateValue(Now)

        'テキストボックスの設定
        setTextBox()
    End Sub

    Private Sub FormToDo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '最小高さ設定
        If Me.Height < formMinHeight Then
            ' Setting Height here raises Resize again, and the nested call then finds the size in
            ' range.
            Me.Height = formMinHeight
        End If
        '最小幅設定
        If Me.Width < formMinWidth Then
            Me.Width = formMinWidth
        End If
        FormResizeSet()
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ToolStripMenuItem.Click
        FormSetUp.Show()
    End Sub

    Private Sub 起動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 起動ToolStripMenuItem.Click
        FormToDoView()
    End Sub

    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        ' With the icon hidden, the Closing handler does not cancel, so Application.Exit really
        ' ends the program.
        NotifyIcon1.Visible = False
        Application.Exit()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        FormToDoView()
    End Sub

    Private Sub FormToDo_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '閉じられる、あるいは隠れる際に、なにか書き込まれていた内容と
        'テキストボックスの内容が異なっていれば終了時に保存するか否かの
        '選択ダイアログをだす
        TxtPlanCheck()
        If fsc.CBPointSaveCheck Then
            FormPointSave()
        End If
        ' Cancelling turns the user's close into a hide, so the form and tray icon stay alive and
        ' double-clicking the icon can show it again; 終了 takes the icon away first and so ends,
        ' and a Windows shutdown is not held up.
        e.Cancel = NotifyIcon1.Visible AndAlso e.CloseReason = CloseReason.UserClosing
        ' The window is hidden whether or not the close was cancelled.
        Me.Visible = False
    End Sub

    Private Sub TxtPlanCheck()
        Dim iniSData As String
        iniSData = sdc.iniRead(dDate)
        ' Treating empty stored text as the placeholder means an untouched placeholder box does
        ' not count as a change.
        If iniSData = "" Then
            iniSData = "予定はありません。"
        End If
        sData = TxtPlan.Text
        If iniSData <> sData Then
            ' OK writes the box text under dDate; Cancel keeps the stored text, and the callers
            ' then reload or hide, so the edits are lost.
            Answer = MsgBox("内容が変更されています。" & vbCrLf & "内容を保存しますか？", MsgBoxStyle.OkCancel, "処理選択")
            Select Case Answer
                Case MsgBoxResult.Ok
                    ret = sdc.iniWrite(dDate, sData)
                    If ret = True Then
                    End If
                Case MsgBoxResult.Cancel
            End Select
        End If

    End Sub

    Private Sub BtnNextDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNextDay.Click
        TxtPlanCheck()
        '日付を1日プラス
        dDate = DateAdd("d", 1, dDate)
        '各種表示設定
        setTextBox()
    End Sub

    Private Sub BtnDayBefor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDayBefor.Click
        TxtPlanCheck()
        '日付を1日マイナス
        dDate = DateAdd("d", -1, dDate)
        '各種表示設定
        setTextBox()
    End Sub

    Private Sub BtnCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalendar.Click
        'カレンダー選択画面を表示
        FormCalender.Show()
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        '内容を保存する
        Answer = MsgBox("内容を保存しますか？", MsgBoxStyle.OkCancel, "処理選択")
        Select Case Answer
            Case MsgBoxResult.Ok
                sData = TxtPlan.Text
                ' An empty box is not saved; FormToDoView then jumps to today and reloads the
                ' stored text.
                If sData = "" Then
                    MsgBox("未入力です。")
                    FormToDoView()

                ElseIf sData = "予定はありません。" Then
                    Exit Sub
                Else
                    ret = sdc.iniWrite(dDate, sData)
                    If ret = True Then
                    End If
                End If
            Case MsgBoxResult.Cancel
        End Select

    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        '予定を削除する
        Answer = MsgBox("予定を削除しますか？", MsgBoxStyle.OkCancel, "処理選択")
        Select Case Answer
            Case MsgBoxResult.Ok
                ret = sdc.iniDelete(dDate)
                If ret = True Then
                End If
                ' Reloading after the delete shows whatever iniRead now returns, or the
                ' placeholder.
                setTextBox()
            Case MsgBoxResult.Cancel
        End Select

    End Sub

    'テキストボックス設定
    Public Sub setTextBox()
        yymmdd.Text = dDate
        sData = sdc.iniRead(dDate)
        If sData = "" Then
            sData = "予定はありません。"
        End If
        TxtPlan.Text = sData

    End Sub

    'カレンダーフォームで指定された日付をこちらの日付変数へとセットする
    Public Sub setDate(ByVal selectDate As Date)
        ' This only sets the date, after asking to save changed text; the caller must call
        ' setTextBox to show that day's text.
        TxtPlanCheck()
        dDate = selectDate
    End Sub

    'フォーム表示設定
    Public Sub FormToDoView()
        ' The date is reset to today without TxtPlanCheck, so unsaved edits in the box are
        ' replaced.
        dDate = DateValue(Now)
        setTextBox()
        Me.Visible = True
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.Activate()
    End Sub

    Public Sub FormPointSet()
        Dim pointStrX, pointStrY As String
        Dim formStrH, formStrW As String
        pointStrX = sdc.iniRead("FormXPoint")
        pointStrY = sdc.iniRead("FormYPoint")
        ' Both coordinates must be stored; Integer.Parse throws if a stored value is not a whole
        ' number.
        If pointStrX <> "" And pointStrY <> "" Then
            formXPoint = Integer.Parse(pointStrX)
            formYPoint = Integer.Parse(pointStrY)
            ' Manual start position is needed for DesktopLocation to be used when the form first
            ' shows.
            Me.StartPosition = FormStartPosition.Manual
            Me.DesktopLocation = New System.Drawing.Point(pointStrX, pointStrY)
        End If
        formStrH = sdc.iniRead("FormHeight")
        formStrW = sdc.iniRead("FormWidth")
        If formStrH <> "" And formStrW <> "" Then
            formHeight = Integer.Parse(formStrH)
            formWidth = Integer.Parse(formStrW)
            ' Setting the size raises Resize, which applies the minimums and lays out the
            ' controls.
            Me.Height = formStrH
            Me.Width = formStrW
        End If

    End Sub

    Public Sub FormResizeSet()
        formHeight = Me.Height
        formWidth = Me.Width
        ' The top buttons sit at fixed offsets from the right edge: at width 300, BtnDayBefor is
        ' at x=122, BtnNextDay at 157 and BtnCalendar at 192, and each guard skips a move that
        ' would give x zero or less.
        If formWidth > 178 Then
            BtnDayBefor.Location = New System.Drawing.Point(formWidth - 178, 4)
        End If
        If formWidth > 143 Then
            BtnNextDay.Location = New System.Drawing.Point(formWidth - 143, 4)
        End If
        If formWidth > 108 Then
            BtnCalendar.Location = New System.Drawing.Point(formWidth - 108, 4)
        End If
        ' At the 300 by 253 minimum, the text box becomes 286 wide and 156 high.
        TxtPlan.Height = formHeight - 97
        TxtPlan.Width = formWidth - 14
        If formHeight > 61 Then
            ' Save goes bottom-left and Delete bottom-right, both 61 pixels above the form's
            ' bottom.
            BtnSave.Location = New System.Drawing.Point(2, formHeight - 61)
        End If
        If formWidth > 82 And formHeight > 61 Then
            BtnDelete.Location = New System.Drawing.Point(formWidth - 82, formHeight - 61)
        End If

    End Sub

    Public Sub FormPointSave()
        'サイズ書き込み
        If sdc.iniRead("FormHeight") <> "" And sdc.iniRead("FormWidth") <> "" Then
            ' Old entries are deleted before the new values are written under the same keys.
            sdc.iniDelete("FormHeight")
            sdc.iniDelete("FormWidth")
        End If
        ' This writes the size recorded by the last Resize, not a fresh read of Me.Height.
        sdc.iniWrite("FormHeight", formHeight)
        sdc.iniWrite("FormWidth", formWidth)
        If sdc.iniRead("FormXPoint") <> "" And sdc.iniRead("FormYPoint") <> "" Then
            sdc.iniDelete("FormXPoint")
            sdc.iniDelete("FormYPoint")
        End If
        ' The position is read from Location at the moment of closing.
        formXPoint = Me.Location.X
        formYPoint = Me.Location.Y
        sdc.iniWrite("FormXPoint", formXPoint)
        sdc.iniWrite("FormYPoint", formYPoint)
    End Sub

End Class
End Namespace
