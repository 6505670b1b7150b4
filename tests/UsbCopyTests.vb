''' <summary>
''' These tests run the main form and the USB copy form inside Run, with a fresh app folder and a
''' folder under it standing in for the USB drive. Copying from the drive stores a report under
''' ReportFiles with a new name and a setup file under SetupFiles. Copying to the drive writes the
''' chosen setup file there unchanged. The drive picked on the copy form is saved to the ini file.
''' </summary>
Public Class UsbCopyTests

    ''' <summary>
    ''' A folder of the test's own stands for the USB drive; it is listed in the drive box and
    ''' picked as a user picks a drive.
    ''' </summary>
    Private Shared Function PickDrive(ByVal form As Global.ControlGuard.SdcardReportFiles, ByVal drive As String) As Global.ControlGuard.SdcardReportFiles
        form.DriveListBox1.Items.Add(drive)
        form.DriveListBox1.Drive = drive
        Return form
    End Function

    ''' <summary>
    ''' CreateDirectory does nothing if the folder already exists, so the same path can be asked for
    ''' more than once.
    ''' </summary>
    Private Shared Function NewDrive() As String
        Dim drive As String = Path.Combine(AppPath, "usb")
        Directory.CreateDirectory(drive)
        Return drive
    End Function

    <Fact>
    Public Sub ReportAndSetupFilesAreCopiedFromTheDrive()
        NewAppFolder()
        Dim drive As String = NewDrive()
        Dim report As String = New ReportImage(METRIC_UNITS).Save(Path.Combine(drive, "DAILY.RPT"))
        ' The setup file's 384 zero bytes are never checked; only its arrival in SetupFiles is.
        File.WriteAllBytes(Path.Combine(drive, "PLANT.SET"), New Byte(383) {})
        ' The saved drive path does not exist, so the startup value in iDrive is stale and Button1
        ' must report it as unavailable.
        File.WriteAllLines(IniPath, {"[USB_Drive]", "Drive=/no/such/drive"})
        Run(Sub()
                Dim main = StartMain()
                Assert.Equal("/no/such/drive", iDrive)
                main.Button1.PerformClick()
                ' The saved drive is gone: the form says so and stays usable.
                Assert.Equal({"Selected Drive is not Availiable"}, Messages)
                Dim form = PickDrive(Forms.SdcardReportFiles, drive)
                Assert.True(form.Visible)
                Assert.False(main.Visible)
                Assert.Equal({"DAILY.RPT", "PLANT.SET"}, form.FileListBox1.Items.Cast(Of String)())
                ' The copy button stays disabled until a file is selected in the list.
                Assert.False(form.Button1.Enabled)

                form.FileListBox1.SelectedItem = "DAILY.RPT"
                form.Button1.PerformClick()
                Assert.Equal("File Copied", form.SelectReportStatusLabel.Text)
                form.FileListBox1.SelectedItem = "PLANT.SET"
                form.Button1.PerformClick()
                ' Closing the copy form shows the main form again.
                form.Close()
                Assert.True(main.Visible)
            End Sub)
        ' Named from the header's date (day first in metric) and time.
        Assert.Equal(File.ReadAllBytes(report), File.ReadAllBytes(Path.Combine(AppPath, "Data", "Default", "ReportFiles", "DAIL_0703261405.RPT")))
        Assert.True(File.Exists(Path.Combine(AppPath, "Data", "Default", "SetupFiles", "PLANT.SET")))
        ' Picking a drive replaces the missing path in the ini file.
        Assert.Contains("Drive=" & drive, File.ReadAllText(IniPath))
    End Sub

    <Fact>
    Public Sub SetupFileIsCopiedToTheDrive()
        NewAppFolder()
        Dim drive As String = NewDrive()
        Run(Sub()
                Dim main = StartMain()
                ' The file is written after startup, so it is already there when Button3 lists the
                ' setup files.
                File.WriteAllBytes(Path.Combine(AppPath, "Data", "Default", "SetupFiles", "PLANT.SET"), {1, 2, 3})
                main.Button3.PerformClick()
                Dim form = PickDrive(Forms.SdcardReportFiles, drive)
                Assert.Equal("Copy Setup to USB Drive", form.Text)
                Assert.Equal({"PLANT.SET"}, form.FileListBox1.Items.Cast(Of String)())
                form.FileListBox1.SelectedItem = "PLANT.SET"
                form.Button1.PerformClick()
            End Sub)
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, File.ReadAllBytes(Path.Combine(drive, "PLANT.SET")))
    End Sub

    <Fact>
    Public Sub ReportFileNameFollowsTheReportsUnits()
        NewAppFolder()
        Dim form As New Global.ControlGuard.SdcardReportFiles()
        Call New ReportImage(US_UNITS).Save(Path.Combine(AppPath, "WEEKLY.RPT"))
        ' This is the same header as the metric test, but the name gives 0307, month first, where
        ' metric gave 0703. The first four letters of the file name are kept, so WEEKLY becomes
        ' WEEK.
        Assert.Equal("WEEK_0307261405.RPT", form.ConvertReportFileName(AppPath & "\", "WEEKLY.RPT"))
    End Sub

End Class
