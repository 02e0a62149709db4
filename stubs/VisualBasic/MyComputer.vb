' Stand-in for one member of Mono's Visual Basic runtime: there My.Computer.FileSystem.CopyFile with
' a UIOption copies a directory, not the file. My.Computer.FileSystem hands the call on to
' FileIO.FileSystem.CopyFile, which does the copy on Mono as on Windows.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As New FileSystemCopy

        Friend NotInheritable Class FileSystemCopy
            Public Sub CopyFile(sourceFileName As String, destinationFileName As String, showUI As FileIO.UIOption)
                FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI)
            End Sub
        End Class
    End Class
End Namespace
