Imports System.Reflection

''' <summary>
''' Answers the message boxes that the code under test opens on this thread, in turn, and keeps
''' their texts.
''' </summary>
Public NotInheritable Class Modal
    Implements IDisposable

    ''' <summary>
    ''' Answers are used in the order given, one per box; once they run out, later boxes are left
    ''' open.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of MsgBoxResult)
    ''' <summary>
    ''' Boxes already answered are skipped, since a box may still be open on the next tick.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' This Windows Forms timer ticks on the UI thread inside the box's modal loop, so it can
    ''' answer from within that loop.
    ''' </summary>
    Private WithEvents Timer As New Timer With {.Interval = 50}
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(ParamArray results As MsgBoxResult())
        For Each result In results
            answers.Enqueue(result)
        Next
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        ' The last open form that is modal, visible and not yet answered is taken as the newest
        ' box.
        Dim box = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f))
        If box Is Nothing OrElse answers.Count = 0 Then Return
        seen.Add(box)
        Const flags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' The text is read from the box's private msgbox_text field before it is answered.
        Messages.Add(CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box)))
        ' Mono's message box answers through its private OkClick, CancelClick, ... handlers.
        Dim result = answers.Dequeue()
        ' Ok maps to OkClick, and other results map to their enum names, so Cancel maps to
        ' CancelClick.
        Dim name = If(result = MsgBoxResult.Ok, "Ok", result.ToString())
        box.GetType().GetMethod(name & "Click", flags).Invoke(box, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Public Shared Sub Raise(control As Object, method As String, e As EventArgs)
        ' The method is looked up by name and by the event-args type, so the overload taking that
        ' type is called.
        control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {e.GetType()}, Nothing).Invoke(control, New Object() {e})
    End Sub

    Public Shared Sub Pump()
        ' Five DoEvents passes let posted messages, such as a form being shown or closed, run
        ' before the test goes on.
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops the answering, and any unused answers are dropped.
        Timer.Dispose()
    End Sub
End Class
