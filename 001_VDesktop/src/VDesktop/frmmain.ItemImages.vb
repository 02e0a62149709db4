' Sets list box item pictures from any thread by marshalling onto the list's UI thread, and adds
' an extended window style to the form at creation.
Namespace VDesktop
Partial Class frmmain
    Inherits System.Windows.Forms.Form

#Region "Set Item Image Safe"
    Private Sub SetItemImageSafe(ByVal id As Int16, img As Image, ls As ListBox)
        Try
            If ls.InvokeRequired Then
                ' Re-enters this method on the UI thread with the same arguments, so the Else
                ' branch runs there.
                ls.Invoke(New SetItemImageCallback(AddressOf SetItemImageSafe), New Object() {id, img, ls})
            Else
                ' For five items filled in order, layout is suspended at index 0 and resumed at
                ' index 4.
                If id = 0 Then ls.SuspendLayout()
                If id = ls.Items.Count - 1 Then ls.ResumeLayout()
                DirectCast(ls.Items.Item(id), VideoItem).Picture = img
                ' Only the updated item's rectangle is repainted.
                ls.Invalidate(ls.GetItemRectangle(id))
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Delegate Sub SetItemImageCallback(iindex As Short, image1 As Image, lst As ListBox)

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim _cp As CreateParams = MyBase.CreateParams
            ' Keeps the base styles and ORs in bit &H80.
            _cp.ExStyle = _cp.ExStyle Or 128 ' &H80
            Return _cp
        End Get
    End Property

End Class
End Namespace
