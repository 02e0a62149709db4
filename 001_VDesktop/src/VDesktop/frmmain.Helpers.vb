' Gives frmmain a set of shared one-line wrappers that take loosely typed Object arguments, cast
' them to a concrete WinForms, settings, registry, IO, process or threading type, and perform one
' property access, event subscription or call. Because every argument arrives as Object, the
' DirectCast inside each wrapper is where a wrong type fails, with InvalidCastException at run
' time instead of a compile error. The nested EmbeddedAssemblyLoader answers assembly resolution
' requests by reading a DLL stored as a manifest resource of the running assembly and loading it
' from bytes. The wrappers share no state; only the loader keeps shared fields.
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.Security
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports LicenseSystem
Imports System.ServiceProcess
Imports System.Threading
Imports OpacityEffects

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the form's lblclose field; target must be a frmmain instance or the cast throws,
    ''' unlike the Form-typed wrappers below that accept any form.
    ''' </summary>
    Friend Shared Function GetCloseLabel(target As Object) As Object
        Return DirectCast(target, frmmain).lblclose
    End Function

    Friend Shared Function GetAboutButton(target As Object) As Object
        Return DirectCast(target, frmmain).btnabout
    End Function

    Friend Shared Function GetRegisterButton(target As Object) As Object
        Return DirectCast(target, frmmain).btnRegister
    End Function

    Friend Shared Function GetSettingButton(target As Object) As Object
        Return DirectCast(target, frmmain).btnSetting
    End Function

    ''' <summary>
    ''' Casting to Form rather than frmmain lets this and the other Form-typed setters work on any
    ''' window, not just the main one.
    ''' </summary>
    Friend Shared Sub SetControlBox(target As Object, value As Boolean)
        DirectCast(target, Form).ControlBox = value
    End Sub

    ''' <summary>
    ''' DoubleBuffered is a protected member, so this setter can reach it only because it sits
    ''' inside frmmain and casts to that exact type.
    ''' </summary>
    Friend Shared Sub SetDoubleBuffered(target As Object, value As Boolean)
        DirectCast(target, frmmain).DoubleBuffered = value
    End Sub

    Friend Shared Sub SetShowInTaskbar(target As Object, value As Boolean)
        DirectCast(target, Form).ShowInTaskbar = value
    End Sub

    Friend Shared Sub SetSizeGripStyle(target As Object, value As SizeGripStyle)
        DirectCast(target, Form).SizeGripStyle = value
    End Sub

    ''' <summary>
    ''' EndInit completes a BeginInit on the same component; calling it without the matching
    ''' BeginInit leaves the component's initialization state unbalanced.
    ''' </summary>
    Friend Shared Sub EndInitialize(target As Object)
        DirectCast(target, ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' Passing True makes the control carry out any layout that was deferred while layout was
    ''' suspended; False only re-enables layout.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(target As Object, value As Boolean)
        DirectCast(target, Control).ResumeLayout(value)
    End Sub

    ''' <summary>
    ''' DirectCast requires value to be an EventHandler instance; a delegate of another type with
    ''' the same signature still throws InvalidCastException.
    ''' </summary>
    Friend Shared Sub AddTextChangedHandler(target As Object, value As Object)
        AddHandler DirectCast(target, Control).TextChanged, DirectCast(value, EventHandler)
    End Sub

    Friend Shared Sub AddDropDownClosedHandler(target As Object, value As Object)
        AddHandler DirectCast(target, ComboBox).DropDownClosed, DirectCast(value, EventHandler)
    End Sub

    Friend Shared Sub SetCheckedChangedHandler(target As Object, value As Object)
        DirectCast(target, CheckBoxControl).SetCheckedChangedHandler(DirectCast(value, CheckBoxControl.CheckedChangedHandler))
    End Sub

    Friend Shared Sub ApplyCheckedChangedHandler(target As Object, value As Object)
        DirectCast(target, CheckBoxControl).ApplyCheckedChangedHandler(DirectCast(value, CheckBoxControl.CheckedChangedHandler))
    End Sub

    Friend Shared Sub AddMouseEnterHandler(target As Object, value As Object)
        AddHandler DirectCast(target, Control).MouseEnter, DirectCast(value, EventHandler)
    End Sub

    ''' <summary>
    ''' OpenSubKey returns Nothing when the subkey does not exist, so the result must be checked
    ''' before use; writable False opens it read-only.
    ''' </summary>
    Friend Shared Function OpenRegistrySubKey(target As Object, value As Object, writable As Boolean) As Object
        Return DirectCast(target, RegistryKey).OpenSubKey(DirectCast(value, String), writable)
    End Function

    Friend Shared Sub SetControlStyle(target As Object, value As ControlStyles, enabled As Boolean)
        DirectCast(target, frmmain).SetStyle(value, enabled)
    End Sub

    Friend Shared Sub AddClickHandler(target As Object, value As Object)
        AddHandler DirectCast(target, Control).Click, DirectCast(value, EventHandler)
    End Sub

    ''' <summary>
    ''' Control.Invoke runs the delegate on the thread that owns the control and blocks until it
    ''' finishes; args must be an actual Object array, which is passed as the delegate's arguments.
    ''' </summary>
    Friend Shared Function InvokeOnControl(target As Object, value As Object, args As Object) As Object
        Return DirectCast(target, Control).Invoke(DirectCast(value, [Delegate]), DirectCast(args, Object()))
    End Function

    Friend Shared Function GetListBoxItems(target As Object) As Object
        Return DirectCast(target, ListBox).Items
    End Function

    Friend Shared Sub SetControlVisible(target As Object, value As Boolean)
        DirectCast(target, Control).Visible = value
    End Sub

    ''' <summary>
    ''' In a 32-bit process, a Long outside the Int32 range makes the IntPtr constructor throw
    ''' OverflowException.
    ''' </summary>
    Friend Shared Function ToIntPtr(value As Long) As IntPtr
        Return New IntPtr(value)
    End Function

    Friend Shared Function GetStartupPath() As Object
        Return Application.StartupPath
    End Function

    ''' <summary>
    ''' The Hashtable indexer returns Nothing for a missing key instead of throwing.
    ''' </summary>
    Friend Shared Function GetHashtableValue(target As Object, key As Object) As Object
        Return DirectCast(target, Hashtable)(key)
    End Function

    Friend Shared Function ToStringValue(value As Object) As Object
        Return CStr(value)
    End Function

    Friend Shared Function GetAutoStopVidWhenWndCover(target As Object) As Boolean
        Return DirectCast(target, My.MySettings).AutoStopVidWhenWNDCover
    End Function

    Friend Shared Function GetAutoPlayVideo(target As Object) As Boolean
        Return DirectCast(target, My.MySettings).AutoPlayVideo
    End Function

    Friend Shared Function IsCheckBoxChecked(target As Object) As Boolean
        Return DirectCast(target, CheckBoxControl).IsChecked()
    End Function

    Friend Shared Function GetSettingsProperty() As Object
        Return My.Settings
    End Function

    Friend Shared Function GetComboBoxItems(target As Object) As Object
        Return DirectCast(target, ComboBox).Items
    End Function

    ''' <summary>
    ''' Val parses only the leading numeric part of the text: Val("12abc") gives 12 and Val("abc")
    ''' gives 0, so bad input never throws here.
    ''' </summary>
    Friend Shared Function ToDoubleValue(value As Object) As Double
        Return Val(value)
    End Function

    Friend Shared Function GetSecondIdleSystem(target As Object) As Integer
        Return DirectCast(target, My.MySettings).SecondIdleSystem
    End Function

    ''' <summary>
    ''' Math.Round defaults to round-half-to-even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Friend Shared Function RoundValue(value As Double) As Double
        Return Math.Round(value)
    End Function

    ''' <summary>
    ''' String.Replace throws when oldValue is Nothing or empty; a Nothing newValue just removes
    ''' every match.
    ''' </summary>
    Friend Shared Function ReplaceText(target As Object, oldValue As Object, newValue As Object) As Object
        Return DirectCast(target, String).Replace(DirectCast(oldValue, String), DirectCast(newValue, String))
    End Function

    Friend Shared Function GetImageListImages(target As Object) As Object
        Return DirectCast(target, ImageList).Images
    End Function

    ''' <summary>
    ''' SystemEvents.PowerModeChanged is a static event, so the handler and whatever object it
    ''' points to stay referenced until the handler is removed.
    ''' </summary>
    Friend Shared Sub AddPowerModeChangedHandler(handler As Object)
        AddHandler SystemEvents.PowerModeChanged, DirectCast(handler, PowerModeChangedEventHandler)
    End Sub

    ''' <summary>
    ''' StrComp returns -1, 0 or 1; with textCompare True, "abc" and "ABC" compare as 0, while in
    ''' binary mode they differ by character code.
    ''' </summary>
    Friend Shared Function CompareStrings(left As Object, right As Object, textCompare As Boolean) As Integer
        Return StrComp(DirectCast(left, String), DirectCast(right, String), If(textCompare, CompareMethod.Text, CompareMethod.Binary))
    End Function

    ''' <summary>
    ''' The timeout is in milliseconds and is only a request; the system decides how long the tip
    ''' actually shows.
    ''' </summary>
    Friend Shared Sub ShowBalloonTip(target As Object, timeout As Integer)
        DirectCast(target, NotifyIcon).ShowBalloonTip(timeout)
    End Sub

    Friend Shared Function GetPlaylistButton(target As Object) As Object
        Return DirectCast(target, frmmain).btnPlaylist
    End Function

    Friend Shared Sub SetIndexItemSelected(target As Object, Value As Integer)
        DirectCast(target, My.MySettings).IndexItemSelected = Value
    End Sub

    Friend Shared Sub StartTimer(target As Object)
        DirectCast(target, System.Windows.Forms.Timer).Start()
    End Sub

    Friend Shared Function GetCustomFont(target As Object) As Object
        Return DirectCast(target, CustomFont).Font
    End Function

    Friend Shared Function GetIndexItemSelected(target As Object) As Integer
        Return DirectCast(target, My.MySettings).IndexItemSelected
    End Function

    Friend Shared Sub DropLayered(target As Object)
        DirectCast(target, WindowOpacity).DropLayered()
    End Sub

    Friend Shared Sub SetSecondIdleSystem(target As Object, Value As Integer)
        DirectCast(target, My.MySettings).SecondIdleSystem = Value
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Function GetListItem(target As Object, index As Integer) As Object
        Return DirectCast(target, ListBox.ObjectCollection)(index)
    End Function

    ''' <summary>
    ''' String.Concat treats Nothing elements of the array as empty strings.
    ''' </summary>
    Friend Shared Function ConcatStrings(values As Object) As Object
        Return String.Concat(DirectCast(values, String()))
    End Function

    ''' <summary>
    ''' Setting Enabled True has the same effect as StartTimer, and False the same as StopTimer.
    ''' </summary>
    Friend Shared Sub SetTimerEnabled(target As Object, value As Boolean)
        DirectCast(target, System.Windows.Forms.Timer).Enabled = value
    End Sub

    Friend Shared Sub SetTopMost(target As Object, value As Boolean)
        DirectCast(target, Form).TopMost = value
    End Sub

    Friend Shared Function GetFolderPath(folder As Environment.SpecialFolder) As Object
        Return Environment.GetFolderPath(folder)
    End Function

    ''' <summary>
    ''' File.Delete does not throw when the file is absent, but it does throw for a missing
    ''' directory or a file that is locked.
    ''' </summary>
    Friend Shared Sub DeleteFile(path As Object)
        File.Delete(DirectCast(path, String))
    End Sub

    ''' <summary>
    ''' The extension includes the leading dot, so "clip.mp4" yields ".mp4"; a name without a dot
    ''' yields an empty string.
    ''' </summary>
    Friend Shared Function GetFileExtension(path As Object) As Object
        Return System.IO.Path.GetExtension(DirectCast(path, String))
    End Function

    Friend Shared Function GetExecutingAssembly() As Object
        Return [Assembly].GetExecutingAssembly()
    End Function

    ''' <summary>
    ''' GetManifestResourceStream returns Nothing when no resource has that exact name, and the
    ''' lookup is case-sensitive.
    ''' </summary>
    Friend Shared Function GetManifestStream(target As Object, name As Object) As Object
        Return DirectCast(target, [Assembly]).GetManifestResourceStream(DirectCast(name, String))
    End Function

    ''' <summary>
    ''' Hashtable.Add throws ArgumentException on a duplicate key, unlike assignment through the
    ''' indexer, which overwrites.
    ''' </summary>
    Friend Shared Sub AddHashtableEntry(target As Object, key As Object, value As Object)
        DirectCast(target, Hashtable).Add(key, value)
    End Sub

    Friend Shared Function GetLanguageComboBox(target As Object) As Object
        Return DirectCast(target, frmmain).cbolanguage
    End Function

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, so code that indexes Items with it must check
    ''' for that first.
    ''' </summary>
    Friend Shared Function GetSelectedIndex(target As Object) As Integer
        Return DirectCast(target, ComboBox).SelectedIndex
    End Function

    Friend Shared Sub SetLanguage(target As Object, value As Object)
        DirectCast(target, My.MySettings).language = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Asc maps through the current code page; Asc("A") gives 65.
    ''' </summary>
    Friend Shared Function GetCharCode(value As Char) As Integer
        Return Asc(value)
    End Function

    ''' <summary>
    ''' True when the drag or clipboard data can supply the named format.
    ''' </summary>
    Friend Shared Function HasDataFormat(target As Object, format As Object) As Boolean
        Return DirectCast(target, IDataObject).GetDataPresent(DirectCast(format, String))
    End Function

    Friend Shared Sub CloseForm(target As Object)
        DirectCast(target, Form).Close()
    End Sub

    Friend Shared Function GetTag(target As Object) As Object
        Return DirectCast(target, Control).Tag
    End Function

    Friend Shared Function GetMaximumLabel(target As Object) As Object
        Return DirectCast(target, frmmain).lblMaximum
    End Function

    Friend Shared Sub BringControlToFront(target As Object)
        DirectCast(target, Control).BringToFront()
    End Sub

    ''' <summary>
    ''' The member is resolved by late binding at run time; a target without frmAbout throws
    ''' MissingMemberException.
    ''' </summary>
    Friend Shared Function GetAboutForm(target As Object) As Object
        Return target.frmAbout
    End Function

    Friend Shared Sub SetLeft(target As Object, value As Integer)
        DirectCast(target, Control).Left = value
    End Sub

    Friend Shared Function GetSiennaColor() As Color
        Return Color.Sienna
    End Function

    Friend Shared Function GetMyForms() As Object
        Return My.Forms
    End Function

    ''' <summary>
    ''' IsAlive is False both before Start is called and after the thread has ended.
    ''' </summary>
    Friend Shared Function IsThreadAlive(target As Object) As Boolean
        Return DirectCast(target, Thread).IsAlive
    End Function

    Friend Shared Function GetOpenForms() As Object
        Return Application.OpenForms
    End Function

    Friend Shared Sub SetAutoStopVidWhenWndCover(target As Object, Value As Boolean)
        DirectCast(target, My.MySettings).AutoStopVidWhenWNDCover = Value
    End Sub

    ''' <summary>
    ''' The My.Settings setters in this file change only the in-memory values; Save is what writes
    ''' user-scoped settings to storage.
    ''' </summary>
    Friend Shared Sub SaveSettings(target As Object)
        DirectCast(target, System.Configuration.ApplicationSettingsBase).Save()
    End Sub

    Friend Shared Function GetLabelText(target As Object) As Object
        Return DirectCast(target, Label).Text
    End Function

    ''' <summary>
    ''' Calling ToString on a String returns the same instance, and a Nothing target throws
    ''' NullReferenceException.
    ''' </summary>
    Friend Shared Function ToStringText(target As Object) As Object
        Return DirectCast(target, String).ToString()
    End Function

    Friend Shared Function GetHighPriorityLabel(target As Object) As Object
        Return DirectCast(target, frmmain).lblhighpriority
    End Function

    Friend Shared Sub SetControlEnabled(target As Object, value As Boolean)
        DirectCast(target, Control).Enabled = value
    End Sub

    Friend Shared Sub SetTop(target As Object, value As Integer)
        DirectCast(target, Control).Top = value
    End Sub

    Friend Shared Sub ShowControl(target As Object)
        DirectCast(target, Control).Show()
    End Sub

    Friend Shared Function GetImageHeight(target As Object) As Integer
        Return DirectCast(target, Image).Height
    End Function

    Friend Shared Function GetDrawItemBounds(target As Object) As Rectangle
        Return DirectCast(target, DrawItemEventArgs).Bounds
    End Function

    Friend Shared Function IsControlVisible(target As Object) As Boolean
        Return DirectCast(target, Control).Visible
    End Function

    Friend Shared Sub StopTimer(target As Object)
        DirectCast(target, System.Windows.Forms.Timer).Stop()
    End Sub

    Friend Shared Sub SetWidth(target As Object, value As Integer)
        DirectCast(target, Control).Width = value
    End Sub

    Friend Shared Sub SetHeight(target As Object, value As Integer)
        DirectCast(target, Control).Height = value
    End Sub

    ''' <summary>
    ''' CInt rounds half to even, so 2.5 gives 2, and a non-numeric string throws
    ''' InvalidCastException.
    ''' </summary>
    Friend Shared Function ToIntegerValue(value As Object) As Integer
        Return CInt(value)
    End Function

    Friend Shared Function GetMousePosition() As Point
        Return Control.MousePosition
    End Function

    Friend Shared Function GetWindowOpacity(target As Object) As Byte
        Return DirectCast(target, WindowOpacity).GetOpacity()
    End Function

    Friend Shared Sub SetWindowOpacity(target As Object, value As Byte, clickThrough As Boolean)
        DirectCast(target, WindowOpacity).SetOpacity(value, clickThrough)
    End Sub

    Friend Shared Sub SetTag(target As Object, value As Object)
        DirectCast(target, Control).Tag = value
    End Sub

    Friend Shared Sub SetArguments(target As Object, value As Object)
        DirectCast(target, ProcessStartInfo).Arguments = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Returns False if the process is still running when the timeout expires; it does not end the
    ''' process.
    ''' </summary>
    Friend Shared Function WaitForProcessExit(target As Object, milliseconds As Integer) As Boolean
        Return DirectCast(target, Process).WaitForExit(milliseconds)
    End Function

    ''' <summary>
    ''' With throwOnMissing False an absent value is ignored; the key still has to be opened
    ''' writable, or deletion fails.
    ''' </summary>
    Friend Shared Sub DeleteRegistryValue(target As Object, name As Object, throwOnMissing As Boolean)
        DirectCast(target, RegistryKey).DeleteValue(DirectCast(name, String), throwOnMissing)
    End Sub

    ''' <summary>
    ''' Closing flushes any buffered text to the underlying stream before releasing it.
    ''' </summary>
    Friend Shared Sub CloseWriter(target As Object)
        DirectCast(target, StreamWriter).Close()
    End Sub

    <Serializable>
    Partial Friend NotInheritable Class EmbeddedAssemblyLoader
        ''' <summary>
        ''' Created once in the shared constructor, so every user of Instance shares one loader
        ''' object.
        ''' </summary>
        Public Shared ReadOnly Instance As EmbeddedAssemblyLoader
        Public Shared AssemblyResolveHandler As ResolveEventHandler
        Public Shared ThreadStartHandler As ThreadStart

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The shared constructor runs before the first access to any shared member, so Instance is
        ''' never Nothing when read.
        ''' </summary>
        Shared Sub New()
            Instance = New EmbeddedAssemblyLoader()
        End Sub

        Friend Function OnAssemblyResolve(sender As Object, args As ResolveEventArgs) As [Assembly]
            Dim assemblyNameText As Object = GetAssemblyNameText([Assembly].GetExecutingAssembly().GetName())
            Dim requestedName As New AssemblyName(args.Name)
            Dim resourceName As String = DirectCast(ConcatFour(assemblyNameText, ".", requestedName.Name, ".dll"), String)
            Using stream As Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream(resourceName)
                ' Returning Nothing tells the runtime that this handler cannot supply the
                ' assembly, so resolution continues and ends in the usual load failure if nothing
                ' else answers.
                If stream Is Nothing Then
                    Return Nothing
                End If
                ' A VB array bound is the upper index, so Length - 1 gives exactly Length bytes,
                ' and an empty stream gives a zero-length array; CInt throws for streams longer
                ' than Int32 allows.
                Dim assemblyData(CInt(stream.Length - 1)) As Byte
                stream.Read(assemblyData, 0, assemblyData.Length)
                ' Assembly.Load with a byte array loads the image from memory, so the returned
                ' assembly has no file location; disposing the stream afterwards does not affect
                ' it because its bytes have already been copied.
                Return [Assembly].Load(assemblyData)
            End Using
        End Function
    End Class
End Class
End Namespace
