Public Class AppStateTests
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Shared Sub RaiseClick(target As Control)
        GetType(Control).GetMethod("OnClick", Hidden).Invoke(target, {EventArgs.Empty})
    End Sub

    Private Shared Sub CallPrivate(form As VDesktop.frmmain, name As String, ParamArray args() As Object)
        GetType(VDesktop.frmmain).GetMethod(name, Hidden).Invoke(form, If(args.Length = 0, Nothing, args))
    End Sub

    <Fact>
    Public Sub AutoHideCheckBoxIsSavedAndReadBack()
        Using f As New VDesktop.frmmain
            For Each value In {Not f.chkautohide.Checked, f.chkautohide.Checked}
                RaiseClick(f.chkautohide)
                Assert.Equal(value, New Global.My.MySettings().AutoHideIcon)
                Assert.Equal(value, AppGlobals.AppState.AutoHideIcon)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TableSavedAtShutdownIsReadBackByLoadhashobj()
        Dim file As String = IO.Path.Combine(AppGlobals.AppState.DefaultDataPath, "VDesktop", "tblData.dat")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using f As New VDesktop.frmmain
            AppGlobals.AppState.CurrentShareData = New Hashtable From {{"clip", 42}}
            CallPrivate(f, "HandleShutdown", f, EventArgs.Empty)
            AppGlobals.AppState.CurrentShareData = New Hashtable
            f.Loadhashobj("tblData.dat", AppGlobals.AppState.CurrentShareData)
            Assert.Equal(42, AppGlobals.AppState.CurrentShareData("clip"))
        End Using
    End Sub

    <Fact>
    Public Sub CorruptTableFileIsDeletedAndTableEmptied()
        Dim folder As String = IO.Path.Combine(AppGlobals.AppState.DefaultDataPath, "VDesktop")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "tblData.dat"), "not a table")
        Dim table As New Hashtable From {{"clip", 1}}
        Using f As New VDesktop.frmmain
            f.Loadhashobj("tblData.dat", table)
        End Using
        Assert.Empty(table)
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "tblData.dat")))
    End Sub

    <Fact>
    Public Sub BothLanguagesFillTheSameKeys()
        Dim keys As New List(Of String())
        Using f As New VDesktop.frmmain
            For Each name In {"PopulateEnglishStrings", "PopulateVietnameseStrings"}
                AppGlobals.AppState.Translations.Clear()
                CallPrivate(f, name)
                keys.Add(AppGlobals.AppState.Translations.Keys.Cast(Of String).OrderBy(Function(k) k).ToArray())
            Next
        End Using
        Assert.NotEmpty(keys(0))
        Assert.Equal(keys(0), keys(1))
    End Sub

    <Fact>
    Public Sub FormatPathShortensOnlyALongPath()
        Assert.Equal("C:\VDesktop\Vdesktop.exe", AppGlobals.AppState.FormatPath("C:\VDesktop\Vdesktop.exe"))
        Assert.Equal("C:\...\Video Tools\VDesktop\bin\Release\Vdesktop.exe",
                     AppGlobals.AppState.FormatPath("C:\Users\someone\AppData\Local\Programs\Video Tools\VDesktop\bin\Release\Vdesktop.exe"))
    End Sub

    <Fact>
    Public Sub AboutButtonOpensAboutAndSettingsPanelClosesIt()
        Using f As New VDesktop.frmmain
            f.GroupControlBox.Tag = f.GroupControlBox.Location
            RaiseClick(f.btnabout)
            Dim about As VDesktop.frmAbout = Application.OpenForms.OfType(Of VDesktop.frmAbout).Single()
            Assert.Same(f, about.Owner)
            Assert.Equal("Version " & GetType(VDesktop.frmmain).Assembly.GetName().Version.ToString(), about.lblVersion.Text)
            Assert.NotEmpty(about.lblCopyright.Text)
            RaiseClick(f.btnSetting)
            Assert.False(Application.OpenForms.OfType(Of VDesktop.frmAbout).Any)
        End Using
    End Sub

    Private Class Grip
        Inherits Panel
        Public Sub Mouse(kind As String, x As Integer, y As Integer)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
            Select Case kind
                Case "down" : OnMouseDown(e)
                Case "move" : OnMouseMove(e)
                Case "up" : OnMouseUp(e)
            End Select
        End Sub
    End Class

    <Fact>
    Public Sub DraggingTheControlMovesTheForm()
        Using form As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100)}
            Dim grip As New Grip
            form.Controls.Add(grip)
            Dim mover As New VDesktop.MoveFormWithoutBorder(grip, form)
            grip.Mouse("down", 10, 10)
            grip.Mouse("move", 40, 30)
            Assert.Equal(New Point(130, 120), form.Location)
            grip.Mouse("up", 40, 30)
            grip.Mouse("move", 60, 60)
            Assert.Equal(New Point(130, 120), form.Location)
        End Using
    End Sub
End Class
