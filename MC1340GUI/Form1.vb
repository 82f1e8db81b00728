Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The start window shows for one tick, then hands over to the main window.
        Timer1.Enabled = False
        Me.Visible = False
        Me.Enabled = False
        frmMain.Show()
    End Sub

    Private Sub ButtonHide_Click(sender As Object, e As EventArgs) Handles ButtonHide.Click
        ' Hide rather than Close: Form1 is the main form, and closing it ends the program.
        Me.Hide()
    End Sub
End Class
