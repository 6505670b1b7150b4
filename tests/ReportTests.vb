Imports NPOI.HSSF.UserModel

Public Class ReportTests

    ''' <summary>
    ''' Dates are month, day, two-digit year, hour and minute, in the order AddEvent writes them.
    ''' </summary>
    Private Shared ReadOnly March7() As Integer = {3, 7, 26, 10, 30}
    Private Shared ReadOnly March8() As Integer = {3, 8, 26, 11, 0}
    Private Shared ReadOnly NoDate() As Integer = {0, 0, 0, 0, 0}

    ''' <summary>
    ''' The report the jobs use: schedule 1 doses 500 counts on 03/07 (metric: 500 x 29574 / 10^6
    ''' litres), a low-level alarm on schedule 2 on 03/08, and a power cycle with no first date.
    ''' </summary>
    Private Shared Function SampleReport() As ReportImage
        Dim report As New ReportImage(METRIC_UNITS)
        ' The count goes 3 bytes wide at offset 11 of the record; at the header's factor, 500
        ' counts give 14.787 litres, shown rounded as 14.79 lit.
        report.Put(report.AddEvent(1, March7, {3, 7, 26, 10, 31}) + 11, 500, 3)
        report.AddEvent(34, March8, {3, 8, 26, 11, 5})
        report.AddEvent(0, NoDate, {3, 9, 26, 8, 15})
        Return report
    End Function

    ''' <summary>
    ''' Opens a report as ViewFiles does once a file is picked.
    ''' </summary>
    Private Shared Function ShowReport(ByVal report As ReportImage) As Global.ControlGuard.Reports
        ReportFileName = "TEST.RPT"
        ReadFile(report.Save(Path.Combine(AppPath, ReportFileName)), ReportData)
        Forms.Reports.Show()
        Return Forms.Reports
    End Function

    Private Shared Function Row(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal r As Integer, ByVal first As Integer, ByVal last As Integer) As String()
        ' Columns first to last, both included: Row(sheet, 1, 3, 5) gives columns 3, 4 and 5.
        ' Reading through Cells grows the grid when a cell lies outside it.
        Return Enumerable.Range(first, last - first + 1).Select(Function(c) sheet.Cells(r, c).Text).ToArray()
    End Function

    <Fact>
    Public Sub ViewingAReportFillsTheThreeSheets()
        NewAppFolder()
        Run(Sub()
                Dim main = StartMain()
                SampleReport().Save(ReportFilePath & "DAIL_0703261405.RPT")
                Call New ReportImage(US_UNITS).Save(ReportFilePath & "WEEK_0307261405.RPT")
                main.Button4.PerformClick()
                Dim files = Forms.ViewFiles
                Assert.Equal({"DAIL_0703261405.RPT", "WEEK_0307261405.RPT"}, files.FileListBox1.Items.Cast(Of String)())
                Assert.False(files.Button1.Enabled)
                files.FileListBox1.SelectedItem = "DAIL_0703261405.RPT"
                files.Button1.PerformClick()

                Dim report = Forms.Reports
                Assert.True(report.Visible)
                ' Showing the report hides the main window; closing it at the end shows it again.
                Assert.False(main.Visible)
                Assert.Equal({"Setup", "Totals", "Events"}, report.FpSpread1.Sheets.Select(Function(s) s.SheetName))
                Dim setup = report.FpSpread1_Sheet1
                ' Metric reports give the day before the month: the header's 3, 7, 26 at 14:05
                ' reads as 07/03/2026 14:05, and the period start 3, 1, 26 as 01/03/2026.
                Assert.Equal({"07/03/2026 14:05", "01/03/2026", "07/03/2026"}, Row(setup, 1, 3, 5))
                Assert.Equal("5", setup.Cells(3, 4).Text)
                Assert.Equal("Metric", setup.Cells(4, 4).Text)
                Assert.Equal("Detergent   ", setup.Cells(7, 0).Text)
                Assert.Equal({"Relay", "Signal", "Probe"}, {setup.Cells(8, 1).Text, setup.Cells(8, 4).Text, setup.Cells(8, 7).Text})
                Assert.Equal("Probe One   ", setup.Cells(12, 1).Text)
                Assert.Equal("None", setup.Cells(12, 4).Text)
                Assert.Equal("23.5 °C", setup.Cells(13, 1).Text)
                ' 1234 at address 242 is shown as 12.34 litres here, and as 123.4 ozs under U.S.
                ' units.
                Assert.Equal("12.34 lit", setup.Cells(20, 1).Text)

                Dim totals = report.FpSpread1_Sheet2
                Assert.Equal({"Detergent   ", "1", "14.79 lit"}, {totals.Cells(8, 1).Text, totals.Cells(10, 1).Text, totals.Cells(10, 2).Text})
                ' Row 0 of the daily columns 11 to 14 holds the one day with doses, then the
                ' amount for each of the three schedules.
                Assert.Equal({"07/03/2026", "14.79", "0.00", "0.00"}, Row(totals, 0, 11, 14))

                Dim events = report.FpSpread1_Sheet3
                ' A dose record shows both dates and times, no event text, the schedule's name and
                ' the amount.
                Assert.Equal({"07/03/2026", "10:30", "07/03/2026", "10:31", "", "Detergent   ", "14.79 lit"}, Row(events, 8, 0, 6))
                ' Code 34 names the low-level alarm on Softener, schedule 2; the later-model test
                ' shows code 33 naming the same alarm on Detergent.
                Assert.Equal({"08/03/2026", "11:00", "08/03/2026", "11:05", "Low Level Alarm Detected", "Softener    "}, Row(events, 9, 0, 5))
                Assert.Equal(Color.Red, events.Cells(9, 11).BackColor)
                ' The empty first date shows only the second date and time.
                Assert.Equal({"09/03/2026", "08:15", "", "", "Power Cycle"}, Row(events, 10, 0, 4))
                Assert.NotEqual(Color.Red, events.Cells(10, 0).BackColor)
                Assert.Equal(13, events.RowCount)

                ' Another report picked while this one is open replaces it.
                files.FileListBox1.SelectedItem = "WEEK_0307261405.RPT"
                files.Button1.PerformClick()
                Assert.Equal("U.S. OZS", Forms.Reports.FpSpread1_Sheet1.Cells(4, 4).Text)
                Forms.Reports.Close()
                Assert.True(main.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavingAReportWritesAWorkbookOfItsSheets()
        NewAppFolder()
        Run(Sub()
                StartMain().Button4.PerformClick()
                Dim report = ShowReport(SampleReport())
                ' Set after the report is shown; the workbook takes this name with .xls in place
                ' of .RPT, in the Default location's ExcelFiles folder.
                ReportFileName = "DAIL_0703261405.RPT"
                report.Button5.PerformClick()
                Assert.Equal({"Excel Report Saved"}, Messages)
                Assert.Equal({"DAIL_0703261405.xls"}, Forms.ViewFiles.FileListBox2.Items.Cast(Of String)())

                Dim book As New HSSFWorkbook(File.OpenRead(Path.Combine(AppPath, "Data", "Default", "ExcelFiles", "DAIL_0703261405.xls")))
                Assert.Equal(3, book.NumberOfSheets)
                For Each sheet In report.FpSpread1.Sheets
                    Dim ws = book.GetSheet(sheet.SheetName)
                    For r As Integer = 0 To sheet.RowCount - 1
                        For c As Integer = 0 To sheet.ColumnCount - 1
                            ' Cells with empty text are never written to the workbook, so a
                            ' missing cell counts as empty.
                            Dim cell = ws.GetRow(r)?.GetCell(c)
                            Assert.Equal(sheet.Cells(r, c).Text, If(cell Is Nothing, "", cell.StringCellValue))
                        Next
                    Next
                Next
                Assert.Equal("Low Level Alarm Detected", book.GetSheet("Events").GetRow(9).GetCell(4).StringCellValue)
            End Sub)
    End Sub

    <Fact>
    Public Sub USUnitsGiveOuncesAndGallonsAndDaysAddUpPerSchedule()
        NewAppFolder()
        Dim report As New ReportImage(US_UNITS)
        ' Schedule 2 is fed by its flow meter: the count at +14 and the factor at 216.
        report.PutBytes(231, 1)
        ' Schedule 1 gets 256 and 128 counts on 03/07 and 384 on 03/08; schedule 2 gets 640 on
        ' 03/07.
        report.Put(report.AddEvent(1, March7, March7) + 11, 256, 3)
        report.Put(report.AddEvent(2, March7, March7) + 14, 640, 3)
        report.Put(report.AddEvent(1, March8, March8) + 11, 384, 3)
        report.Put(report.AddEvent(1, March7, March7) + 11, 128, 3)
        ' A schedule start with no first date counts in the totals only.
        report.Put(report.AddEvent(3, NoDate, March8) + 11, 1280, 3)
        Run(Sub()
                Dim sheets = ShowReport(report)
                Dim setup = sheets.FpSpread1_Sheet1
                Assert.Equal({"U.S. OZS", "123.4 ozs", "23.5 °F"}, {setup.Cells(4, 4).Text, setup.Cells(20, 1).Text, setup.Cells(13, 1).Text})
                Assert.Equal("03/07/2026", sheets.FpSpread1_Sheet3.Cells(8, 0).Text)
                ' At a factor of 29574 one count is one ounce, so 256 counts give 256.0 ozs.
                Assert.Equal("256.0 ozs", sheets.FpSpread1_Sheet3.Cells(8, 6).Text)
                Assert.Equal("640.0 ozs", sheets.FpSpread1_Sheet3.Cells(9, 6).Text)

                Dim totals = sheets.FpSpread1_Sheet2
                ' Schedule 1 totals 256 + 384 + 128 = 768 ozs, which is 6.0 gal at 128 ozs a
                ' gallon. Schedule 2 has 640 ozs (5.0 gal), and schedule 3 has 1280 ozs (10.0
                ' gal), though its one record has no first date.
                Assert.Equal({"3", "6.0 gal", "1", "5.0 gal", "1", "10.0 gal"},
                             {totals.Cells(10, 1).Text, totals.Cells(10, 2).Text, totals.Cells(10, 4).Text, totals.Cells(10, 5).Text, totals.Cells(10, 7).Text, totals.Cells(10, 8).Text})
                ' On 03/07, 256 + 128 = 384 ozs gives 3.0 gal for schedule 1, and schedule 2 has
                ' 640 ozs (5.0 gal). The undated dose is on no day.
                Assert.Equal({"03/07/2026", "3.0", "5.0", "0.0"}, Row(totals, 0, 11, 14))
                Assert.Equal({"03/08/2026", "3.0", "0.0", "0.0"}, Row(totals, 1, 11, 14))
                Assert.Equal({"", "", "", ""}, Row(totals, 2, 11, 14))
            End Sub)
    End Sub

    <Fact>
    Public Sub EventGroupsAreNamedAndAlarmsColouredFromOffset512ForLaterModels()
        NewAppFolder()
        ' Model 2 reports put their events from offset 512, not right after the 384-byte header.
        Dim report As New ReportImage(METRIC_UNITS, "2")
        ' Schedule 1's source is 4, the first analog input: its name at 128, its units at 176.
        report.PutBytes(312, 4)
        ' A record at 384 that a later model's report must skip.
        report.AddEvent(1, March7, March7)
        report.Put(511, 0, 1)
        For Each code As Integer In {0, 17, 33, 49, 65, 81, 97, 200}
            report.AddEvent(code, March7, March7)
        Next
        ' The fifth record from 512, code 65, gets a 3-byte reading of 7250 at +17, shown as
        ' 7.250pH. It also gets 235 and 250 at +23 and +25, shown as 23.5 and 25.0 °C.
        report.Put(512 + 4 * 32 + 17, 7250, 3)
        report.Put(512 + 4 * 32 + 23, 235, 2)
        report.Put(512 + 4 * 32 + 25, 250, 2)
        report.Put(512 + 5 * 32 + 17, 16777215, 3)
        Run(Sub()
                Dim events = ShowReport(report).FpSpread1_Sheet3
                ' Codes 0, 17, 33, 49, 65, 81 and 97 fall in steps of 16, each step naming one
                ' event; 200 gives the unknown text with its code.
                Assert.Equal({"Power Cycle", "Flow Meter Error", "Low Level Alarm Detected", "Low Level Alarm Satisfied", "Probe Alarm",
                              "Temperature Low Alarm", "Temperature High Alarm", "Unknown Error - 200"},
                             Enumerable.Range(8, 8).Select(Function(r) events.Cells(r, 4).Text))
                Assert.Equal(18, events.RowCount)
                Assert.NotEqual(Color.Red, events.Cells(8, 0).BackColor)
                Assert.All(Enumerable.Range(9, 7), Sub(r) Assert.Equal(Color.Red, events.Cells(r, 0).BackColor))
                Assert.Equal("Detergent   ", events.Cells(9, 5).Text)
                Assert.Equal({"Analog One  ", "7.250pH ", "0.000pH ", "23.5 °C", "25.0 °C"}, Row(events, 12, 7, 11))
                ' An all-ones reading leaves the reading columns blank.
                Assert.Equal({"", "", ""}, Row(events, 13, 7, 9))
            End Sub)
    End Sub

End Class
