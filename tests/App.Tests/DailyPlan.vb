Imports todo

''' <summary>
''' Starts the daily plan as the program does: its main form is the VB application framework's
''' default instance of FormToDo, and its store is ToDo.ini beside the program.
''' </summary>
Public Module DailyPlan
    Public ReadOnly Store As New saveDateCtl

    Public Function Start(Optional keepPosition As Boolean = False) As FormToDo
        Dim settings As New FormSetCtl
        settings.CBPointSaveCheck = keepPosition
        Dim form = Global.My.MyProject.Forms.FormToDo
        form.Show()
        Modal.Pump()
        Return form
    End Function

    ''' <summary>Ends the running main form for good, as 終了 does, and forgets every plan.</summary>
    Public Sub Reset()
        Dim ini = IO.Path.Combine(Application.StartupPath, "ToDo.ini")
        IO.File.Delete(ini)
        Dim form = Global.My.MyProject.Forms.FormToDo
        form.TxtPlan.Text = "予定はありません。"
        form.NotifyIcon1.Visible = False
        form.Close()
        Modal.Pump()
        IO.File.Delete(ini)
    End Sub
End Module
