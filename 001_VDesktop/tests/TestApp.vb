Imports System.Reflection

''' <summary>
''' The main window as the program starts it: shown, so that Load runs InitializeMainForm.
''' </summary>
Public Module TestApp
    Public Function ShowMain() As VDesktop.frmmain
        ' A program loads one main window; the test host loads one a test class, so the strings
        ' that InitializeMainForm adds are cleared first.
        AppGlobals.AppState.Translations.Clear()
        Dim main As New VDesktop.frmmain()
        main.Show()
        ' The licence warning is a modal message box, which would stop a test that pumps messages.
        main.GetRefreshTimer().Stop()
        Return main
    End Function

    ''' <summary>
    ''' Calls a non-public member, such as a control's protected On* method that raises its event.
    ''' </summary>
    Public Function CallHidden(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Public Sub Pump(done As Func(Of Boolean), seconds As Double)
        Dim until = Date.Now.AddSeconds(seconds)
        Do Until done() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Waits, pumping messages, for the thumbnail thread that RefreshVideoList starts.
    ''' </summary>
    Public Sub WaitThumbnails(main As VDesktop.frmmain)
        Dim thumbs = GetType(VDesktop.frmmain).GetField("ThumbnailThread", BindingFlags.NonPublic Or BindingFlags.Instance)
        Pump(Function() thumbs.GetValue(main) Is Nothing OrElse Not CType(thumbs.GetValue(main), Threading.Thread).IsAlive, 5)
    End Sub
End Module
