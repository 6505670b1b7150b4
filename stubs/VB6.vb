' Stand-in for the VB6 compatibility library's DriveListBox and FileListBox, which this machine
' can't have: only the members SdcardReportFiles and ViewFiles call.
Imports System.IO

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Lists this machine's drives. Setting Drive to one that isn't listed throws. A drive whose
    ''' name is only a separator ("/") is left out: the forms append "\" to a drive, which would
    ''' make it "//", a network path here.
    ''' </summary>
    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            For Each d As DriveInfo In DriveInfo.GetDrives()
                If d.Name <> System.IO.Path.DirectorySeparatorChar Then Items.Add(d.Name)
            Next
        End Sub

        Public Property Drive() As String
            Get
                Return CStr(SelectedItem)
            End Get
            Set(ByVal value As String)
                If Not Items.Contains(value) Then Throw New IOException("Device unavailable: " & value)
                SelectedItem = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Lists the files of Path that match Pattern; an empty Path lists nothing.
    ''' </summary>
    Public Class FileListBox
        Inherits ListBox

        Private FolderPath As String = ""
        Public Property Pattern() As String = "*.*"

        Public Sub New()
            Sorted = True
        End Sub

        Public Property Path() As String
            Get
                Return FolderPath
            End Get
            Set(ByVal value As String)
                FolderPath = value
                Items.Clear()
                If value = "" Then Exit Property
                For Each f As String In Directory.GetFiles(value, Pattern)
                    Items.Add(System.IO.Path.GetFileName(f))
                Next
            End Set
        End Property
    End Class

End Namespace
