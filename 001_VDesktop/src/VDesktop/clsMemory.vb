Namespace VDesktop
    ''' <summary>
    ''' Created by the main window at start; it has no members of its own.
    ''' </summary>
    Public Class clsMemory
    End Class
End Namespace
