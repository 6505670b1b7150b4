' Stand-in for three members of My.Computer.FileSystem. This run-time library's four-argument
' CopyFile looks for a folder and fails on a file, so My.Computer.FileSystem here is a small
' class that hands CopyFile, WriteAllBytes and GetDriveInfo on to
' Microsoft.VisualBasic.FileIO.FileSystem, whose CopyFile copies the file.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem() As New MyFileSystem
    End Class

    Friend Class MyFileSystem
        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As UIOption, ByVal onUserCancel As UICancelOption)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI, onUserCancel)
        End Sub

        Public Sub WriteAllBytes(ByVal file As String, ByVal data() As Byte, ByVal append As Boolean)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.WriteAllBytes(file, data, append)
        End Sub

        Public Function GetDriveInfo(ByVal drive As String) As DriveInfo
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.GetDriveInfo(drive)
        End Function
    End Class

End Namespace
