Module Module_Main
    ''' <summary>
    ''' The current user's key under which the program keeps its own lists and column widths.
    ''' </summary>
    Public Const configKeyName As String = "Software\SecurityLock"
End Module
