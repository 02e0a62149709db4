Imports System.Reflection

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The compact layout that SaveWindowLayout records once and RestoreWindowLayout reads back.
    ''' </summary>
    Dim RegistryStartup As New Hashtable

    Friend Function GetTimer1() As System.Windows.Forms.Timer
        Return Timer1
    End Function

    Friend Function GetRefreshTimer() As System.Windows.Forms.Timer
        Return Timer2
    End Function

    Friend Function GetDetectMouseTimer() As System.Windows.Forms.Timer
        Return tmrdetectposmouse
    End Function

    Friend Shared Function GetAssemblyNameText(name As AssemblyName) As Object
        Return name.Name
    End Function

    Friend Shared Function ConcatFour(first As Object, second As String, third As String, fourth As String) As Object
        Return String.Concat(CStr(first), second, third, fourth)
    End Function
End Class
End Namespace
