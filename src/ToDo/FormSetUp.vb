Namespace todo
    ''' <summary>
    ''' The setup screen (設定): whether the window's position and size are kept on closing.
    ''' </summary>
    Public Class FormSetUp
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Each read and write goes to the registry at the time of the call, so the box shows
        ''' whatever was last stored, even by another FormSetCtl.
        ''' </summary>
        Private fsc As New FormSetCtl
        Friend WithEvents CBPointSave As New CheckBox
        Friend WithEvents BtnClose As New Button

        Public Sub New()
            Text = "設定"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(260, 80)
            CBPointSave.Text = "ウィンドウの位置とサイズを保存する"
            CBPointSave.Location = New Point(12, 12)
            CBPointSave.AutoSize = True
            BtnClose.Text = "閉じる"
            BtnClose.Location = New Point(172, 45)
            Controls.Add(CBPointSave)
            Controls.Add(BtnClose)
        End Sub

        Private Sub FormSetUp_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            ' Setting Checked raises CheckedChanged only when the value differs from the current
            ' one, and that handler then writes the stored value back unchanged.
            CBPointSave.Checked = fsc.CBPointSaveCheck
        End Sub

        Private Sub CBPointSave_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBPointSave.CheckedChanged
            ' Each tick is stored at once, so there is no OK or Cancel step.
            fsc.CBPointSaveCheck = CBPointSave.Checked
        End Sub

        Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
            ' Closing needs no save step, because CBPointSave_CheckedChanged already wrote the
            ' choice.
            Close()
        End Sub
    End Class
End Namespace
