Namespace todo
    ''' <summary>
    ''' The calendar (カレンダー選択): the day chosen is shown on the main form.
    ''' </summary>
    Public Class FormCalender
        Inherits System.Windows.Forms.Form

        Friend WithEvents Calendar As New MonthCalendar

        Public Sub New()
            Text = "カレンダー選択"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            Calendar.Location = New Point(0, 0)
            ' Only one day can be picked, so e.Start in Calendar_DateSelected is the whole choice.
            Calendar.MaxSelectionCount = 1
            Controls.Add(Calendar)
            ' The client area takes the calendar's own size, so the control at (0,0) fills it with
            ' no margin.
            ClientSize = Calendar.Size
        End Sub

        Private Sub Calendar_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles Calendar.DateSelected
            ' setDate runs before setTextBox and the calendar closes last; the calendar test
            ' expects the main form to show the chosen day's plan and this form to be disposed
            ' afterwards.
            My.Forms.FormToDo.setDate(e.Start)
            My.Forms.FormToDo.setTextBox()
            Close()
        End Sub
    End Class
End Namespace
