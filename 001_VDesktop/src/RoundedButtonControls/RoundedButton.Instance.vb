Namespace RoundedButtonControls
Partial Friend Class RoundedButton

    ''' <summary>
    ''' Which corners a button rounds depends on where its neighbours sit (ControlSides), so the
    ''' RoundedButtons beside it repaint whenever it moves or is resized.
    ''' </summary>
    Private Sub InitializeInstance(target As RoundedButton)
        AddHandler target.LocationChanged, AddressOf target.RepaintNeighbours
        AddHandler target.SizeChanged, AddressOf target.RepaintNeighbours
    End Sub

    Private Sub RepaintNeighbours(sender As Object, e As EventArgs)
        If Parent Is Nothing Then Return
        For Each Q As Control In Parent.Controls
            If TypeOf Q Is RoundedButton Then Q.Invalidate()
        Next
    End Sub

End Class
End Namespace
