' A video entry with a name, a type string and a preview image; setting filepath loads Picture
' from that file.
Namespace VDesktop
  Public Class VideoItem
    Public Name As String
    Public typefile As String
    Public Picture As Image
    Public m_filepath As String
    Public Sub New(ByVal name As String, ByVal picture As Image, ByVal typefile As String)
      Me.Name = name
      Me.Picture = picture
      Me.typefile = typefile
    End Sub
    Public Property filepath As String
      Get
        Return Me.m_filepath
      End Get
      Set(ByVal value As String)
        ' The path is stored first, so if Image.FromFile throws, the new path stays set while
        ' Picture keeps its old image.
        Me.m_filepath = value
        Me.Picture = Image.FromFile(Me.m_filepath)
      End Set
    End Property
  End Class
End Namespace
