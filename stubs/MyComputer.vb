' Stand-in for a member of the Visual Basic runtime under Mono: Mono's
' My.Computer.FileSystem.CopyFile(source, target, showUI, onUserCancel) copies a directory instead
' of the file. Here My.Computer.FileSystem hands the members that Backup calls to
' Microsoft.VisualBasic.FileIO.FileSystem, which copies the file.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As FileSystemStandIn
            Get
                Return New FileSystemStandIn
            End Get
        End Property
    End Class

    Friend Class FileSystemStandIn
        Public ReadOnly Property CurrentDirectory As String
            Get
                Return Global.Microsoft.VisualBasic.FileIO.FileSystem.CurrentDirectory
            End Get
        End Property

        Public Function FileExists(ByVal file As String) As Boolean
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.FileExists(file)
        End Function

        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As Global.Microsoft.VisualBasic.FileIO.UIOption, ByVal onUserCancel As Global.Microsoft.VisualBasic.FileIO.UICancelOption)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI, onUserCancel)
        End Sub
    End Class
End Namespace
