' Copies setup and report files between a chosen drive and local folders, hiding the main form
' while open and showing it again on close. SDCardFileMode picks the direction: in SetupToSDCard
' mode the list shows the local setup folder and the selected file goes to the drive. In the other
' modes the list follows the drive, .SET files go to the setup folder and .RPT files are renamed
' from their header date and time into the report folder. The drive of each copy attempt on a
' ready drive is kept in iDrive and written to the ini file for the next load.
Imports System.IO

Public Class SdcardReportFiles

    Private Sub SdcardReportFiles_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main.Show()
    End Sub


    Private Sub SdcardReportFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.Icon = Main.Icon
        Main.Hide()

        FileListBox1.Path = ""
        ' Copying stays disabled until a file is picked in the list.
        Button1.Enabled = False
        If SDCardFileMode = SetupToSDCard Then
            Me.Text = "Copy Setup to USB Drive"
            FileListBox1.Path = SetupFilePath & "\"
        Else
            Me.Text = "Copy Files from USB Drive"
        End If
        ' Assigning a drive that is no longer present raises an error; the handler only reports
        ' it, so the form stays open.
        On Error GoTo errhandle
        DriveListBox1.Drive = iDrive
        On Error GoTo 0
        Exit Sub
errhandle:
        MsgBox("Selected Drive is not Availiable")
        On Error GoTo 0
    End Sub

    Private Sub DriveListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveListBox1.SelectedIndexChanged
        If SDCardFileMode = ReportFromSDCard Or SDCardFileMode = SetupFromSDCard Then
            ' Adds a trailing backslash only when the drive text contains no "\\", so later code
            ' can append a file name straight to Path.
            FileListBox1.Path = DriveListBox1.Drive & IIf(InStr(DriveListBox1.Drive, "\\") > 0, "", "\")
        End If

        SelectReportStatusLabel.Text = "Select File to Copy"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim PathName As String
        Dim aindex As Integer
        Dim infile As String
        Dim UIOpts As Microsoft.VisualBasic.FileIO.UIOption = FileIO.UIOption.AllDialogs
        Dim UICancelopts As Microsoft.VisualBasic.FileIO.UICancelOption = FileIO.UICancelOption.DoNothing

        ' Any copy is skipped when CheckDiskInfo's text contains "Drive not ready"; that text is
        ' shown to the user as it is.
        PathName = CheckDiskInfo(DriveListBox1.Drive)   'check drive exists
        If InStr(PathName, "Drive not ready") > 0 Then
            MsgBox(PathName)
            Exit Sub
        End If
        If SDCardFileMode = SetupToSDCard Then
            CopyFile((SetupFilePath & "\") & FileListBox1.SelectedItem, DriveListBox1.Drive & IIf(InStr(DriveListBox1.Drive, "\\") > 0, "", "\") & FileListBox1.SelectedItem, UIOpts, UICancelopts)
            SelectReportStatusLabel.Text = "File Copied"
        Else
            ' The extension is the four characters from the first dot, so a name with an earlier
            ' dot such as "a.b.RPT" matches neither type and nothing is copied.
            aindex = InStr(FileListBox1.SelectedItem, ".")
            If aindex > 0 Then
                If UCase(Mid(FileListBox1.SelectedItem, aindex, 4)) = ".SET" Then
                    CopyFile(FileListBox1.Path & FileListBox1.SelectedItem, SetupFilePath & "\" & FileListBox1.SelectedItem, UIOpts, UICancelopts)
                    SelectReportStatusLabel.Text = "File Copied"
                End If
                If UCase(Mid(FileListBox1.SelectedItem, aindex, 4)) = ".RPT" Then
                    infile = ConvertReportFileName(FileListBox1.Path, FileListBox1.SelectedItem)
                    CopyFile(FileListBox1.Path & FileListBox1.SelectedItem, ReportFilePath & "\" & infile, UIOpts, UICancelopts)
                    SelectReportStatusLabel.Text = "File Copied"
                End If
            End If
        End If
        ' Saved even when the selected file matched neither extension.
        iDrive = DriveListBox1.Drive    'save last selection
        Call WritePrivateProfileString("USB_Drive", "Drive", iDrive, IniPath)   'save selected drive
    End Sub

    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        SelectReportStatusLabel.Text = "Select File to Copy"
        Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the file into ReportData, then builds the name from its first four characters, an
    ''' underscore and the date characters 1-2, 4-5 and 9-10 plus time characters 1-2 and 4-5; a
    ''' date text "ab/cd/efgh" and time "ij:kl" give "xxxx_abcdghijkl.RPT".
    ''' </summary>
    Public Function ConvertReportFileName(ByVal source As String, ByVal filename As String)  'returns file name built from date-time in report header
        ReadFile(source & filename, ReportData)
        Dim rdate As String = ReportDatetoString(monthaddress)
        Dim rtime As String = ReportTimetoString(hoursaddress)
        Return Mid(filename, 1, 4) & "_" & Mid(rdate, 1, 2) & Mid(rdate, 4, 2) & Mid(rdate, 9, 2) & Mid(rtime, 1, 2) & Mid(rtime, 4, 2) & ".RPT"
    End Function


End Class
