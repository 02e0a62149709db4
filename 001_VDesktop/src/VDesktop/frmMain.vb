' Declares part of the main form: its control fields, a set of private state fields, and a Dispose
' override. Dispose releases the components container before handing off to the base form's
' cleanup.
Imports VB = Microsoft.VisualBasic
Namespace VDesktop
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if disposing the
        ' components container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone and only the base cleanup runs.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers elsewhere in the class attach to these controls through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents lblminimum As System.Windows.Forms.Label
    Friend WithEvents lblclose As System.Windows.Forms.Label
    Friend WithEvents lblpathAutoRun As System.Windows.Forms.Label
    Friend WithEvents lblhighpriority As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btntooltipHighPriority As FlatButton
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents txtBitratevideo As System.Windows.Forms.TextBox
    Friend WithEvents chkShowcursor As CheckBoxControl
    Friend WithEvents cbofps As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents FlatButton4 As FlatButton
    Friend WithEvents btnStartRec As FlatButton
    Friend WithEvents btnOpenFolder As FlatButton
    Friend WithEvents FlatStaticText1 As FlatStaticText
    Friend WithEvents FlatStaticText2 As FlatStaticText
    Friend WithEvents FlatStaticText4 As FlatStaticText
    Friend WithEvents FlatStaticText3 As FlatStaticText
    Friend WithEvents FlatStaticText5 As FlatStaticText
    Friend WithEvents FlatStaticText6 As FlatStaticText

    Dim VideoPlayer As MediaDesktop
    ''' <summary>
    ''' This initializer runs at construction. CreateSubKey opens the current user's Run key,
    ''' creating it if it is absent, and holds it for writing.
    ''' </summary>
    Dim _autoRunKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
    Dim _pausePending As Boolean
    Dim _valueMoved As Boolean
    Dim _isPressed As Boolean
    Dim ShowTrayHint As Boolean
    Dim objMem As clsMemory
    ''' <summary>
    ''' Each form instance gets its own blank 128 by 128 bitmap when its fields are initialized.
    ''' </summary>
    Dim _defaultThumbnail As Image = New Bitmap(128, 128)
    Dim ThumbnailThread As Threading.Thread
    Dim _isDocked As Boolean
    Dim _windowOpacity As OpacityEffects.WindowOpacity
    Dim StartedAutomatically As Boolean
    Dim BackgroundThread As Threading.Thread
    Dim _lastMouseMove As DateTime
    Dim _pathAutoRun As String
    Dim _windowHandle As IntPtr
    Dim _fontsInitialized As Boolean
    Dim _settingFontsInitialized As Boolean
    ''' <summary>
    ''' As a Short, this counter can hold values only up to 32767.
    ''' </summary>
    Dim _hoverTicks As Short
    Dim _installInProgress As Boolean
End Class
End Namespace
