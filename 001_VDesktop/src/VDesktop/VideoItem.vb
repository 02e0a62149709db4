Namespace VDesktop
  Public Class VideoItem
    Public Name As String
    Public typefile As String
    Public Picture As Image
    Public m_filepath As String
    Public Property filepath As String
      Get
        Return Me.m_filepath
      End Get
      Set(ByVal value As String)
        Me.m_filepath = value
        ' Setting the path loads the image at once, so a missing or unreadable file throws here.
        Me.Picture = Image.FromFile(Me.m_filepath)
      End Set
    End Property
  End Class
End Namespace
