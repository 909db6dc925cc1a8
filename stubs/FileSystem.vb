' Stand-in for one member of the Visual Basic runtime (not part of the program's own code).
' On Mono, the runtime's My.Computer.FileSystem.CopyFile(source, destination, UIOption,
' UICancelOption) runs CopyDirectory and throws DirectoryNotFoundException for a file, so Task >
' Export could not copy the report. Compiled into the program, this puts a FileSystem with the
' members Form1 calls in front of the runtime's: WriteAllText and ReadAllText are handed on to the
' runtime, CopyFile is done with System.IO (overwriting, since the save dialog already asked).
Namespace My

    Partial Friend Class MyComputer

        Public Shadows ReadOnly Property FileSystem() As MyFileSystem
            Get
                Return New MyFileSystem()
            End Get
        End Property

    End Class

    Friend Class MyFileSystem

        Public Sub WriteAllText(ByVal file As String, ByVal text As String, ByVal append As Boolean)
            Microsoft.VisualBasic.FileIO.FileSystem.WriteAllText(file, text, append)
        End Sub

        Public Function ReadAllText(ByVal file As String) As String
            Return Microsoft.VisualBasic.FileIO.FileSystem.ReadAllText(file)
        End Function

        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As Microsoft.VisualBasic.FileIO.UIOption, ByVal onUserCancel As Microsoft.VisualBasic.FileIO.UICancelOption)
            System.IO.File.Copy(sourceFileName, destinationFileName, True)
        End Sub

    End Class

End Namespace
