Imports SecurityLock

Public Class StartTests
    Inherits ScreenTest

    <Test>
    Public Sub EachEntryOpensItsScreenInsideTheMainWindow()
        ' Each toolbar entry opens its screen as an MDI child, so the one opened last is the
        ' active child.
        Dim allow = Open(Of frmAllowByName)(Main.biAllowByName)
        Dim hash = Open(Of frmLockByHash)(Main.biLockerByHash)
        Dim signature = Open(Of frmLockBySignature)(Main.biLockerBySignature)

        Assert.That(Main.IsMdiContainer)
        Assert.That(Main.ActiveMdiChild, [Is].SameAs(signature))
        For Each screen As Form In {allow, hash, signature}
            Assert.That(screen.Visible AndAlso screen.MdiParent Is Main, screen.Name)
        Next
        ' The allow screen shares a reference to the main window that opened it.
        Assert.That(frmAllowByName.o_frmMain, [Is].SameAs(Main))
        Assert.That(allow.btnXAddRunExe.Visible AndAlso hash.btnXAddHash.Visible AndAlso signature.btnxExportCertificate.Visible)
    End Sub
End Class
