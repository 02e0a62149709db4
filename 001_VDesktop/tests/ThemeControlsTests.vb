''' <summary>
''' Exercises the themed controls with xUnit facts: each fact builds its control, either from a new
''' VDesktop.frmmain or on its own, disposes it through Using, and drives protected input handlers
''' through CallHidden, which is given a member's name and returns that member's result. The facts
''' share no state, so they can run in any order.
''' </summary>
Public Class ThemeControlsTests

    <Fact>
    Public Sub CheckBoxClickTogglesCheckedAndCallsTheJoinedHandlerOnce()
        Using f As New VDesktop.frmmain()
            Dim chk As VDesktop.CheckBoxControl = f.chkautoplay
            Dim calls As New List(Of Object)
            ' The joined handler records each sender, so the count of calls equals the number of
            ' times CheckedChanged reached it.
            VDesktop.frmmain.SetCheckedChangedHandler(chk, New VDesktop.CheckBoxControl.CheckedChangedHandler(Sub(s) calls.Add(s)))
            CallHidden(chk, "OnClick", EventArgs.Empty)
            Assert.True(chk.Checked)
            Assert.Equal(New Object() {chk}, calls.ToArray())
            ' Setting Checked to the value it already has must not reach the handler, so the count
            ' stays at 1.
            chk.SetChecked(True)
            Assert.Equal(1, calls.Count)
            CallHidden(chk, "OnClick", EventArgs.Empty)
            Assert.False(chk.IsChecked())
            Assert.Equal(2, calls.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SliderKeepsItsValueInRangeAndRaisesValueChanged()
        Using f As New VDesktop.frmmain()
            Dim bar As VDesktop.TrackBarControl = f.FlatTrackBar1
            Dim raised As Integer = 0
            AddHandler bar.ValueChanged, Sub(s) raised += 1
            ' The top of the range is 255, so 300 is clamped. This change, the press to 0 and the
            ' drag to the middle are the three raises counted at the end.
            bar.Value = 300
            Assert.Equal(255, bar.Value)
            ' An x of -40 lies left of the track, so the press clamps the value to 0.
            CallHidden(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, -40, 5, 0))
            Assert.Equal(0, bar.Value)
            CallHidden(bar, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, bar.Width \ 2, 5, 0))
            ' Half the width maps to about half of 255, near 127.5. The range allows for rounding
            ' and for where the track starts and ends.
            Assert.InRange(bar.Value, 120, 135)
            CallHidden(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 5, 0))
            Dim released As Integer = bar.Value
            ' With no button held after the release, moving past the right edge must leave the
            ' value as it was and raise nothing.
            CallHidden(bar, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, bar.Width + 40, 5, 0))
            Assert.Equal(released, bar.Value)
            Assert.Equal(3, raised)
        End Using
    End Sub

    <Fact>
    Public Sub RoundedButtonJoinsANeighbourInLineButNotOneOffsetOnBothAxes()
        Using host As New Panel With {.Size = New Size(400, 200)}
            Dim a As New RoundedButtonControls.RoundedButton With {.Location = New Point(0, 0), .ShowGlossEffect = True}
            Dim b As New RoundedButtonControls.RoundedButton With {.Location = New Point(106, 0)}
            host.Controls.Add(a)
            host.Controls.Add(b)
            Dim sides = Function() DirectCast(CallHidden(a, "ControlSides"), Boolean())
            ' Of the four flags from ControlSides, only the first is set while b is level with a
            ' and just to its right.
            Assert.Equal(New Boolean() {True, False, False, False}, sides())
            ' The corners toward the neighbour are drawn square, the others rounded.
            Using bmp As New Bitmap(a.Width, a.Height)
                a.DrawToBitmap(bmp, New Rectangle(0, 0, a.Width, a.Height))
                ' The top-right pixel toward b is filled with the default colour, while the far
                ' top-left corner is rounded and shows something else.
                Assert.Equal(RenderResources.PaintBuffer.DefaultFillColor.ToArgb(), bmp.GetPixel(a.Width - 1, 0).ToArgb())
                Assert.NotEqual(RenderResources.PaintBuffer.DefaultFillColor.ToArgb(), bmp.GetPixel(0, 0).ToArgb())
            End Using
            ' Moving b 5 to the right and 40 down offsets it on both axes, so no side is joined.
            b.Location = New Point(111, 40)
            Assert.Equal(New Boolean() {False, False, False, False}, sides())
            ' In line but far apart is no neighbour.
            b.Location = New Point(0, 150)
            Assert.Equal(New Boolean() {False, False, False, False}, sides())
        End Using
    End Sub

    <Fact>
    Public Sub BorderedTextBoxKeepsTextAndItsInnerBoxInStep()
        Using box As New TextBoxControls.BorderedTextBox()
            box.CreateControl()
            Dim inner As TextBox = DirectCast(box.Controls(0), TextBox)
            box.Text = "abc"
            Assert.Equal("abc", inner.Text)
            inner.Text = "typed"
            Assert.Equal("typed", box.Text)
            ' The outer box is 11 pixels taller than the inner TextBox, which it reads as its
            ' first child.
            Assert.Equal(inner.Height + 11, box.Height)
        End Using
    End Sub

    <Fact>
    Public Sub OwnerDrawComboBoxKeepsItsHeightAt18()
        Using combo As New App.Controls.OwnerDrawComboBox()
            ' A height of 40 is asked for, but the control keeps 18.
            combo.Size = New Size(120, 40)
            Assert.Equal(18, combo.Height)
        End Using
    End Sub
End Class
