Public Class ViewFiles

    Private Sub ViewFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Main.Icon
        FileListBox1.Path = ReportFilePath
        InitExcelFiles()
        ' Stays disabled until a report is picked.
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' Lists the current location's Excel files again, so a workbook just saved shows.
    ''' </summary>
    Public Sub InitExcelFiles()
        FileListBox2.Path = ExcelFilePath
    End Sub

    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        Button1.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ReportFileName = FileListBox1.SelectedItem
        ReadFile(ReportFilePath & ReportFileName, ReportData)
        ' A report still open is closed, so that the one picked is shown.
        Reports.Close()
        Reports.Show()
    End Sub

End Class
