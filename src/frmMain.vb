''' <summary>
''' The main window: an MDI parent whose entries each open their screen inside it.
''' </summary>
Public Class frmMain

    Private Sub biAllowByName_Click(sender As Object, e As EventArgs) Handles biAllowByName.Click
        frmAllowByName.o_frmMain = Me
        ShowScreen(frmAllowByName)
    End Sub

    Private Sub biLockerByHash_Click(sender As Object, e As EventArgs) Handles biLockerByHash.Click
        frmLockByHash.o_frmMain = Me
        ShowScreen(frmLockByHash)
    End Sub

    Private Sub biLockerBySignature_Click(sender As Object, e As EventArgs) Handles biLockerBySignature.Click
        frmLockBySignature.o_frmMain = Me
        ShowScreen(frmLockBySignature)
    End Sub

    ''' <summary>
    ''' Shows the screen's default instance filling the main window, in front of the others.
    ''' </summary>
    Private Sub ShowScreen(screen As Form)
        screen.MdiParent = Me
        screen.Dock = DockStyle.Fill
        screen.Show()
        screen.BringToFront()
    End Sub
End Class
