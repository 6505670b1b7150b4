' Hides the main form while this report form is open, builds the reports and sizes the grid on
' load, and saves the grid as an .xls file named after the report.
Imports System.Data.OleDb
Imports FarPoint.Win.Spread.CellType
Imports FarPoint
Partial Public Class Reports
    Inherits System.Windows.Forms.Form

    Private Sub Reports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Main.Icon
        Main.Hide()
        GenerateReports()
        SetReportSpreadSize()

    End Sub

    ''' <summary>
    ''' Main is hidden on load, so it is shown again when the report closes.
    ''' </summary>
    Private Sub Reports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim FileName As String
        ' Keeps only the text before the first dot, so a ReportFileName of "sales.rpt" gives
        ' "sales".
        FileName = Mid(ReportFileName, 1, InStr(ReportFileName, ".") - 1)
        FpSpread1.SaveExcel(ExcelFilePath & "\\" & FileName & ".xls", CType(16, Excel.ExcelSaveFlags))
        MsgBox("Excel Report Saved")
        ViewFiles.InitExcelFiles()
    End Sub

End Class
