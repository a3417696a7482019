' Stand-in for the drag-and-drop helper of WMPCL, the maker's shared library, which cannot be had here:
' files dropped on an enabled control raise ElevatedDragDrop with that control's handle.
Namespace WMPCL

    Public Class ElevatedDragDropArgs
        Inherits EventArgs

        Public Property HWnd As IntPtr
        Public Property Files As List(Of String)
    End Class

    Public Class ElevatedDragDropManager
        Public Shared ReadOnly Property Instance As New ElevatedDragDropManager

        Public Event ElevatedDragDrop(sender As Object, e As ElevatedDragDropArgs)

        Public Sub EnableDragDrop(control As Control)
            control.AllowDrop = True
            AddHandler control.DragEnter, AddressOf OnDragEnter
            AddHandler control.DragDrop, AddressOf OnDragDrop
        End Sub

        Private Sub OnDragEnter(sender As Object, e As DragEventArgs)
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
        End Sub

        Private Sub OnDragDrop(sender As Object, e As DragEventArgs)
            Dim files = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
            If files Is Nothing Then Return
            RaiseEvent ElevatedDragDrop(Me, New ElevatedDragDropArgs With {.HWnd = DirectCast(sender, Control).Handle, .Files = files.ToList()})
        End Sub
    End Class

End Namespace
