Imports todo

Public Class DailyPlanTests
    Implements IDisposable

    Public Sub New()
        Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reset()
    End Sub

    <Fact>
    Public Sub StartShowsTodayAndItsPlanOrThePlaceholder()
        ' The plan is written before Start so the form finds it on loading, and the CRLF checks
        ' that a plan of several lines survives the store's escaping.
        Store.iniWrite(Today, "会議" & vbCrLf & "資料を作る")
        Dim form = Start()
        ' CStr(Today) gives the current culture's short date, the text the form is expected to
        ' show.
        Assert.Equal(CStr(Today), form.yymmdd.Text)
        Assert.Equal("会議" & vbCrLf & "資料を作る", form.TxtPlan.Text)
        Reset()
        ' Once Reset has deleted the file, a fresh start shows the placeholder for a day with no
        ' plan.
        Assert.Equal("予定はありません。", Start().TxtPlan.Text)
    End Sub

    <Fact>
    Public Sub DayButtonsShowTheDayBeforeAndAfter()
        Store.iniWrite(Today.AddDays(-1), "昨日の予定")
        Store.iniWrite(Today.AddDays(1), "明日の予定")
        Dim form = Start()
        form.BtnDayBefor.PerformClick()
        Assert.Equal(CStr(Today.AddDays(-1)), form.yymmdd.Text)
        Assert.Equal("昨日の予定", form.TxtPlan.Text)
        form.BtnNextDay.PerformClick()
        ' Two clicks forward from yesterday reach tomorrow; the text was left unchanged, so no
        ' Modal is set up to answer anything.
        form.BtnNextDay.PerformClick()
        Assert.Equal("明日の予定", form.TxtPlan.Text)

        form.TxtPlan.Text = "明日の予定を変えた"         ' changed text: asked before the day changes
        ' One Ok answers the single question, and the changed text is then stored for tomorrow,
        ' the day being left.
        Using answers As New Modal(MsgBoxResult.Ok)
            form.BtnDayBefor.PerformClick()
            Assert.Single(answers.Messages)
        End Using
        Assert.Equal("明日の予定を変えた", Store.iniRead(Today.AddDays(1)))
    End Sub

    <Fact>
    Public Sub CalendarShowsTheChosenDaysPlan()
        ' A fixed day apart from today keeps the chosen day's plan separate from today's.
        Dim day = New Date(2026, 3, 3)
        Store.iniWrite(day, "ひな祭り")
        Dim form = Start()
        form.TxtPlan.Text = "今日の予定"
        form.BtnCalendar.PerformClick()
        Modal.Pump()
        ' The calendar doesn't block, so after pumping messages it is found among the open forms.
        Dim calendar = Application.OpenForms.OfType(Of FormCalender)().Single()
        Using answers As New Modal(MsgBoxResult.Ok)
            ' OnDateSelected is called through reflection, raising DateSelected as a click on a
            ' day would.
            Modal.Raise(calendar.Calendar, "OnDateSelected", New DateRangeEventArgs(day, day))
            Modal.Pump()
        End Using
        ' Today's changed text was saved after the Ok, before the calendar switched the day.
        Assert.Equal("今日の予定", Store.iniRead(Today))
        Assert.Equal(CStr(day), form.yymmdd.Text)
        Assert.Equal("ひな祭り", form.TxtPlan.Text)
        Assert.True(calendar.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveAsksThenStoresAndRefusesEmptyText()
        Dim form = Start()
        form.TxtPlan.Text = "買い物"
        ' Cancel on the first save question leaves the store empty, and Ok on the second stores
        ' the text.
        Using answers As New Modal(MsgBoxResult.Cancel, MsgBoxResult.Ok)
            form.BtnSave.PerformClick()
            Assert.Equal("", Store.iniRead(Today))
            form.BtnSave.PerformClick()
            Assert.Equal({"内容を保存しますか？", "内容を保存しますか？"}, answers.Messages)
        End Using
        Assert.Equal("買い物", Store.iniRead(Today))

        form.BtnNextDay.PerformClick()
        form.TxtPlan.Text = ""
        ' Two Oks are queued; only the last message shown is checked, and it must be 未入力です。.
        Using answers As New Modal(MsgBoxResult.Ok, MsgBoxResult.Ok)
            form.BtnSave.PerformClick()
            Assert.Equal("未入力です。", answers.Messages.Last())
        End Using
        ' After the refused empty save the form is back on today, and nothing is stored for
        ' tomorrow.
        Assert.Equal(CStr(Today), form.yymmdd.Text)
        Assert.Equal("", Store.iniRead(Today.AddDays(1)))
    End Sub

    <Fact>
    Public Sub DeleteAsksThenRemovesThatDaysPlan()
        Store.iniWrite(Today, "消す予定")
        Store.iniWrite(Today.AddDays(1), "残る予定")
        Dim form = Start()
        Using answers As New Modal(MsgBoxResult.Ok)
            ' One Ok confirms the delete; only today's key goes, tomorrow's stays, and the
            ' placeholder returns.
            form.BtnDelete.PerformClick()
            Assert.Equal({"予定を削除しますか？"}, answers.Messages)
        End Using
        Assert.Equal("", Store.iniRead(Today))
        Assert.Equal("予定はありません。", form.TxtPlan.Text)
        Assert.Equal("残る予定", Store.iniRead(Today.AddDays(1)))
    End Sub

    <Fact>
    Public Sub ClosingAsksForChangedTextHidesAndTheMenuShowsOrEnds()
        Dim form = Start()
        form.BtnNextDay.PerformClick()
        form.TxtPlan.Text = "明日やること"
        Using answers As New Modal(MsgBoxResult.Ok)
            ' Closing with changed text asks once and saves on Ok; the form is then only hidden,
            ' not disposed.
            form.Close()
            Assert.Equal({"内容が変更されています。" & vbCrLf & "内容を保存しますか？"}, answers.Messages)
        End Using
        Assert.False(form.Visible)
        Assert.False(form.IsDisposed)
        Assert.Equal("明日やること", Store.iniRead(Today.AddDays(1)))

        ' The tray menu's 起動 shows the form again, back on today.
        form.起動ToolStripMenuItem.PerformClick()
        Assert.True(form.Visible)
        Assert.Equal(CStr(Today), form.yymmdd.Text)

        form.Close()                                    ' unchanged: no question
        ' Unlike Close, 終了 really ends the form, which is disposed after pumping.
        form.終了ToolStripMenuItem.PerformClick()
        Modal.Pump()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SetupBoxKeepsPositionAndSizeForTheNextStart()
        Dim form = Start()
        form.設定ToolStripMenuItem.PerformClick()
        Modal.Pump()
        Dim setup = Application.OpenForms.OfType(Of FormSetUp)().Single()
        ' Ticking the box writes the registry at once, so a new FormSetCtl already reads True.
        setup.CBPointSave.Checked = True
        setup.BtnClose.PerformClick()
        Assert.True(New FormSetCtl().CBPointSaveCheck)

        form.Location = New Point(40, 50)
        form.Size = New Size(420, 330)
        form.Close()
        Assert.Equal("40", Store.iniRead("FormXPoint"))
        Assert.Equal("330", Store.iniRead("FormHeight"))

        ' The tray icon is hidden before this Close, as in Reset, and the next Start then gets a
        ' different default instance.
        form.NotifyIcon1.Visible = False
        form.Close()
        Dim again = Start(keepPosition:=True)
        Assert.NotSame(form, again)
        ' The stored 420×330 at (40,50) is applied on loading because keepPosition is True.
        Assert.Equal(New Size(420, 330), again.Size)
        Assert.Equal(New Point(40, 50), again.DesktopLocation)
    End Sub

    <Fact>
    Public Sub ResizingBelowTheMinimumSnapsBackAndControlsFollow()
        Dim form = Start()
        For Each control As Control In form.Controls
            Assert.True(form.ClientRectangle.Contains(control.Bounds), control.Name)
        Next
        form.Size = New Size(200, 100)
        ' 200×100 is below the minimum, so the form snaps back to 300×253.
        Assert.Equal(New Size(300, 253), form.Size)
        form.Size = New Size(500, 400)
        ' Controls keep fixed offsets from the right and bottom edges: at 500×400, BtnDayBefor
        ' sits at x=322, BtnDelete at (418,339), and TxtPlan grows to 486×303.
        Assert.Equal(New Point(500 - 178, 4), form.BtnDayBefor.Location)
        Assert.Equal(New Point(500 - 82, 400 - 61), form.BtnDelete.Location)
        Assert.Equal(New Size(500 - 14, 400 - 97), form.TxtPlan.Size)
    End Sub

    <Fact>
    Public Sub ThePlaceholderIsNeverStoredNorCountsAsAChange()
        Dim form = Start()
        ' The save question is still asked and answered Ok, yet the placeholder isn't stored, and
        ' Close finds no change to ask about.
        Using answers As New Modal(MsgBoxResult.Ok)
            form.BtnSave.PerformClick()
            form.Close()
            Assert.Single(answers.Messages)             ' the save question alone
        End Using
        Assert.Equal("", Store.iniRead(Today))
    End Sub

    <Fact>
    Public Sub PositionIsRestoredOnlyWhileTheBoxIsOn()
        ' The values are passed as numbers, and iniWrite stores them as text.
        Store.iniWrite("FormXPoint", 40)
        Store.iniWrite("FormYPoint", 50)
        Store.iniWrite("FormHeight", 330)
        Store.iniWrite("FormWidth", 420)
        Dim form = Start(keepPosition:=False)
        ' With the box off, the stored size isn't applied on start, and Close leaves FormXPoint at
        ' 40.
        Assert.NotEqual(New Size(420, 330), form.Size)
        form.Location = New Point(90, 90)
        form.Close()
        Assert.Equal("40", Store.iniRead("FormXPoint"))
    End Sub
End Class
