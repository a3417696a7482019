' Stand-in for the Explorer helper of WMPCL, the maker's shared library, which cannot be had here.
' Windows Explorer itself is not here either: the question is asked, and a Yes restarts nothing.
Namespace WMPCL

    Public Class RefreshSettings
        Public Shared Function AskToRestartExplorer() As DialogResult
            Return MessageBox.Show("Restart Explorer now, so that the change takes effect?", Application.ProductName,
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Function
    End Class

End Namespace
