' Stands in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which
' Mono cannot host. It decodes no picture and plays no sound: it reads the media's length and frame
' size with TagLibSharp, runs the position with the clock while playing, ends the media at its
' length and draws a plain frame with the file name. When TagLibSharp cannot read the file, it
' reports a duration of 0 and a frame of 0 x 0, and the position then runs without end; a missing
' file gives an error item and the state stays wmppsReady.
Imports System.IO
Imports WMPLib

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements IWMPControls, IWMPSettings

        ''' <summary>
        ''' This stub raises PlayStateChange with EventArgs.Empty, so handlers must read playState
        ''' to learn the new state. The real control passes the new state in its own event
        ''' arguments.
        ''' </summary>
        Public Event PlayStateChange As EventHandler

        Private _url As String = ""
        Private _state As WMPPlayState = WMPPlayState.wmppsUndefined
        Private _media As MediaInfo
        Private _errors As New ErrorList
        Private _position As Double
        Private ReadOnly _clock As New Stopwatch
        Private WithEvents _endTimer As New Timer With {.Interval = 100}

        Public Sub New()
            BackColor = Color.Black
            ForeColor = Color.Gainsboro
        End Sub

        Public ReadOnly Property Ctlcontrols As IWMPControls
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property settings As IWMPSettings
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property currentMedia As IWMPMedia
            Get
                Return _media
            End Get
        End Property

        Public ReadOnly Property [Error] As IWMPError
            Get
                Return _errors
            End Get
        End Property

        Public ReadOnly Property playState As WMPPlayState
            Get
                Return _state
            End Get
        End Property

        ''' <summary>
        ''' Opening a file starts it at once, as the control does with its default autoStart.
        ''' </summary>
        Public Property URL As String
            Get
                Return _url
            End Get
            Set(value As String)
                [stop]()
                _url = value
                _errors = New ErrorList
                _media = Nothing
                Invalidate()
                If File.Exists(value) Then
                    _media = New MediaInfo(value)
                    play()
                Else
                    _errors.Add(New ErrorItem(-2147024894, "Cannot find the file " & value))
                    If enableErrorDialogs Then MessageBox.Show(_errors(0).errorDescription, "Windows Media Player")
                    SetState(WMPPlayState.wmppsReady)
                End If
            End Set
        End Property

        Public ReadOnly Property isAvailable(bstrItem As String) As Boolean Implements IWMPControls.isAvailable
            Get
                ' Only these four item names are recognised in this stub. Any other name, such as
                ' next or previous, gives False here, where the real control can report such items
                ' as available.
                Select Case LCase(bstrItem)
                    Case "play"
                        Return _media IsNot Nothing AndAlso _state <> WMPPlayState.wmppsPlaying
                    Case "pause"
                        Return _state = WMPPlayState.wmppsPlaying
                    Case "stop"
                        Return _state = WMPPlayState.wmppsPlaying OrElse _state = WMPPlayState.wmppsPaused
                    Case "currentposition"
                        Return _media IsNot Nothing
                End Select
                Return False
            End Get
        End Property

        Public Sub play() Implements IWMPControls.play
            If _media Is Nothing OrElse _state = WMPPlayState.wmppsPlaying Then Return
            If _state = WMPPlayState.wmppsMediaEnded Then _position = 0
            _clock.Restart()
            _endTimer.Start()
            ' The state changes straight to wmppsPlaying, and the event fires before URL or play
            ' returns. The real control passes through transitional states such as
            ' wmppsTransitioning first.
            SetState(WMPPlayState.wmppsPlaying)
        End Sub

        Public Sub pause() Implements IWMPControls.pause
            If _state <> WMPPlayState.wmppsPlaying Then Return
            Hold()
            SetState(WMPPlayState.wmppsPaused)
        End Sub

        Public Sub [stop]() Implements IWMPControls.stop
            Hold()
            _position = 0
            If _state = WMPPlayState.wmppsPlaying OrElse _state = WMPPlayState.wmppsPaused Then SetState(WMPPlayState.wmppsStopped)
        End Sub

        Public Property currentPosition As Double Implements IWMPControls.currentPosition
            Get
                Dim pos As Double = _position + _clock.Elapsed.TotalSeconds
                If _media IsNot Nothing AndAlso _media.duration > 0 Then pos = Math.Min(pos, _media.duration)
                Return pos
            End Get
            Set(value As Double)
                If _media Is Nothing Then Return
                _position = Math.Max(0, value)
                If _media.duration > 0 Then _position = Math.Min(_position, _media.duration)
                If _clock.IsRunning Then _clock.Restart() Else _clock.Reset()
            End Set
        End Property

        Public Property mute As Boolean Implements IWMPSettings.mute
        Public Property volume As Integer = 50 Implements IWMPSettings.volume
        Public Property enableErrorDialogs As Boolean = True Implements IWMPSettings.enableErrorDialogs

        Private Sub Hold()
            _position = currentPosition
            _clock.Reset()
            _endTimer.Stop()
        End Sub

        Private Sub SetState(state As WMPPlayState)
            _state = state
            RaiseEvent PlayStateChange(Me, EventArgs.Empty)
        End Sub

        Private Sub OnEndTimerTick(sender As Object, e As EventArgs) Handles _endTimer.Tick
            If _state = WMPPlayState.wmppsPlaying AndAlso _media.duration > 0 AndAlso currentPosition >= _media.duration Then
                Hold()
                SetState(WMPPlayState.wmppsMediaEnded)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim frame As Rectangle = ClientRectangle
            frame.Inflate(-20, -20)
            Using pen As New Pen(ForeColor, 2), brush As New SolidBrush(ForeColor), format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                e.Graphics.DrawRectangle(pen, frame)
                Dim text As String = Path.GetFileName(_url.Replace("\", "/"))
                If _errors.Count > 0 Then text &= vbLf & _errors(0).errorDescription
                e.Graphics.DrawString(text, Font, brush, frame, format)
            End Using
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _endTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Class MediaInfo
            Implements IWMPMedia

            Public ReadOnly Property imageSourceWidth As Integer Implements IWMPMedia.imageSourceWidth
            Public ReadOnly Property imageSourceHeight As Integer Implements IWMPMedia.imageSourceHeight
            Public ReadOnly Property duration As Double Implements IWMPMedia.duration

            Public Sub New(path As String)
                Try
                    Using file As TagLib.File = TagLib.File.Create(path)
                        duration = file.Properties.Duration.TotalSeconds
                        imageSourceWidth = file.Properties.VideoWidth
                        imageSourceHeight = file.Properties.VideoHeight
                    End Using
                Catch ex As Exception
                    ' Unreadable or unknown media: the header above says what is reported.
                End Try
            End Sub
        End Class

        Private Class ErrorList
            Inherits List(Of ErrorItem)
            Implements IWMPError

            Public ReadOnly Property errorCount As Integer Implements IWMPError.errorCount
                Get
                    Return Count
                End Get
            End Property

            Public ReadOnly Property ItemAt(dwIndex As Integer) As IWMPErrorItem Implements IWMPError.Item
                Get
                    Return Me(dwIndex)
                End Get
            End Property
        End Class

        Private Class ErrorItem
            Implements IWMPErrorItem2

            Public ReadOnly Property errorCode As Integer Implements IWMPErrorItem2.errorCode
            Public ReadOnly Property errorDescription As String Implements IWMPErrorItem2.errorDescription

            Public Sub New(code As Integer, description As String)
                errorCode = code
                errorDescription = description
            End Sub
        End Class
    End Class
End Namespace
