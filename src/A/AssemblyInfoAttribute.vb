' Defines a Friend attribute whose constructor takes one string and discards it.
Imports SecurityLock
Namespace Global.A
Friend Class AssemblyInfoAttribute : Inherits Attribute
    Public Sub New(ByVal str As String)
    End Sub
End Class
End Namespace
