''' <summary>
''' Main form that keeps the current location in an ini file and opens the other forms. On load,
''' after a location is picked, and after a new one is entered, it calls MainLocations,
''' UpdateLocationFilePaths and CheckMakeDir in that order. Three buttons each set SDCardFileMode to
''' a different mode and then show the same SdcardReportFiles form. The fourth button opens
''' ViewFiles.
''' </summary>
Public Class Main

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The buffer length matches the 260 passed as the size below.
        Dim Temp As String = Space(260)

        ' The drive SdcardReportFiles saved last time is offered again.
        If GetPrivateProfileString("USB_Drive", "Drive", "", Temp, 260, IniPath) > 0 Then
            iDrive = Trim(Temp)
        End If
        MainLocations()
        UpdateLocationFilePaths()
        CheckMakeDir()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' While LoadingSkipUpdates is set, a change of selection writes nothing to the ini file.
        If LoadingSkipUpdates Then Exit Sub
        LocationName = ComboBox1.Text
        Call WritePrivateProfileString("Locations", "Curr", LocationName, IniPath)
        UpdateLocationFilePaths()
        CheckMakeDir()
    End Sub

    ''' <summary>
    ''' A name typed into the box and confirmed with Enter becomes a new location and the current one.
    ''' </summary>
    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        Dim NewName As String = Trim(ComboBox1.Text)

        ' Enter with a blank name or a name already in the list adds nothing.
        If e.KeyCode <> Keys.Enter Or NewName = "" Or ComboBox1.Items.Contains(NewName) Then Exit Sub
        Call WritePrivateProfileString("Locations", "Loc" & NextLocation, NewName, IniPath)
        Call WritePrivateProfileString("Locations", "Curr", NewName, IniPath)
        MainLocations()
        UpdateLocationFilePaths()
        CheckMakeDir()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SDCardFileMode = ReportFromSDCard
        SdcardReportFiles.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SDCardFileMode = SetupFromSDCard
        SdcardReportFiles.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SDCardFileMode = SetupToSDCard
        SdcardReportFiles.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ViewFiles.Show()
    End Sub

End Class
