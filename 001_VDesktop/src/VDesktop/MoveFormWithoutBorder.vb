Namespace VDesktop
    ''' <summary>
    ''' Lets a borderless form be dragged by one of its controls: while the left button is held on
    ''' the control, the form follows the mouse.
    ''' </summary>
    Public Class MoveFormWithoutBorder
        Private ReadOnly _form As Form
        Private _grip As Point
        Private _dragging As Boolean

        Public Sub New(control As Control, form As Form)
            _form = form
            AddHandler control.MouseDown, AddressOf OnGripDown
            AddHandler control.MouseMove, AddressOf OnGripMove
            AddHandler control.MouseUp, AddressOf OnGripUp
        End Sub

        Private Sub OnGripDown(sender As Object, e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                _grip = e.Location
                _dragging = True
            End If
        End Sub

        ''' <summary>
        ''' The control moves with the form, so the point under the mouse is kept at the grip.
        ''' </summary>
        Private Sub OnGripMove(sender As Object, e As MouseEventArgs)
            If _dragging Then
                _form.Location = New Point(_form.Left + e.X - _grip.X, _form.Top + e.Y - _grip.Y)
            End If
        End Sub

        Private Sub OnGripUp(sender As Object, e As MouseEventArgs)
            _dragging = False
        End Sub
    End Class
End Namespace
