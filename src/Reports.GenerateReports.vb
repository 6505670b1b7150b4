' Builds a three-sheet spreadsheet report from bytes that the Globals helpers read out of a loaded
' report buffer. Sheet1 shows the settings of three schedules and six named sources, decoded from
' fixed offsets. Sheet3 walks the event log record by record and gives each record one row of
' dates, times, volumes, counts and temperatures. While it walks the log, it adds up the volumes
' of schedule-start events per schedule and per calendar date. After the loop, Sheet2 shows those
' totals and the day table. Any runtime error only sets ReportError and carries on, so a report
' can be partly filled.
Imports FarPoint.Win.Spread
Partial Public Class Reports

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills FpSpread1's three sheets in place; the event loop must run before the Sheet2 section,
    ''' because Sheet2 reads the TotalVol, TotalSchedNo, Results and ReportVol arrays that the loop
    ''' fills.
    ''' </summary>
    Private Sub GenerateReports()
        Dim x, y As UInteger
        Dim index As UInteger
        Dim Temp, Temp2 As String
        ' Unit suffixes indexed by a source selection value: 0 gives a blank, 1 to 3 give "mS",
        ' and 4 to 6 give three-character strings read from the buffer.
        Dim NumString(7) As String
        Dim TotalVol(4) As Double
        Dim TotalSchedNo(4) As UInteger
        Dim TotalVol0, TotalVol1, TotalVol2, TotalVol3 As Double
        Dim TempModelStr, Tempstr2 As String
        ' ReportVol(schedule, slot) holds the volume summed per day slot, and Results(slot) holds
        ' that slot's date; only slots 1 to 60 are used.
        Dim ReportVol(4, 61) As Double
        Dim Reportdays As UInteger
        Dim Results(61) As String
        Dim row, day, result As UInteger
        Dim VolumeUnits As UInteger
        Dim ModelNumber As Double
        Dim SchedNo As UInteger
        Dim EventNo As UInteger
        Dim SourceFlow As UInteger
        Dim SourceTime As UInteger
        Dim TotalVolTemp, TotalVolPosn As UInteger
        Dim VolConvert As Double

        ' Indexed straight by a raw setting byte, so a byte value above 4 yields the empty fifth
        ' entry or an out-of-range error.
        Dim SchedTypes(5) As String
        SchedTypes(0) = "None"
        SchedTypes(1) = "Relay"
        SchedTypes(2) = "Signal"
        SchedTypes(3) = "Repeat Cycle"
        SchedTypes(4) = "Probe"

        ReportError = False
        ' With Resume Next in the handler, a failing statement is skipped and the next one runs,
        ' so one bad field leaves a blank cell rather than ending the report, and ReportError
        ' records that something failed.
        On Error GoTo errhandle

        ' Val returns 0 for text that is not numeric, and then the log scan below starts at
        ' tsstartaddress.
        TempModelStr = CStr(Globals.BuildReportStr(2, 4))
        ModelNumber = Val(TempModelStr)

        FpSpread1.TabStrip(0).BackColor = Color.Green
        FpSpread1.TabStrip(0).ForeColor = Color.Black
        FpSpread1.TabStrip(1).BackColor = Color.Cyan
        FpSpread1.TabStrip(1).ForeColor = Color.Black
        FpSpread1.TabStrip(2).BackColor = Color.Yellow
        FpSpread1.TabStrip(2).ForeColor = Color.Black

        ' VolumeUnits = 1 picks litres and °C throughout the method; any other unit byte picks
        ' ounces, gallons and °F.
        If Globals.ReadReportByte(unitsaddress) = METRIC_UNITS Then
            VolumeUnits = 1
        Else
            VolumeUnits = 0
        End If
        ' The same header date and time go to all three sheets, but on Sheet3 the start and end
        ' dates sit one column further right (columns 5 and 6) than on the other two.
        Temp = CStr(Globals.ReportDatetoString(monthaddress))
        Temp2 = CStr(Globals.ReportTimetoString(hoursaddress))
        FpSpread1_Sheet1.Cells(1, 3).Text = Temp & " " & Temp2
        FpSpread1_Sheet2.Cells(1, 3).Text = Temp & " " & Temp2
        FpSpread1_Sheet3.Cells(1, 3).Text = Temp & " " & Temp2

        Temp = CStr(Globals.ReportDatetoString(rdstmonthaddress))
        FpSpread1_Sheet1.Cells(1, 4).Text = Temp
        FpSpread1_Sheet2.Cells(1, 4).Text = Temp
        FpSpread1_Sheet3.Cells(1, 5).Text = Temp

        Temp = CStr(Globals.ReportDatetoString(rdendmonthaddress))
        FpSpread1_Sheet1.Cells(1, 5).Text = Temp
        FpSpread1_Sheet2.Cells(1, 5).Text = Temp
        FpSpread1_Sheet3.Cells(1, 6).Text = Temp

        ' Entries 4 to 6 read 3 characters at offsets 176, 180 and 184 (176 + (index - 4) * 4).
        For index = 0 To 6
            If index = 0 Then
                NumString(index) = " "
            ElseIf index < 4 Then
                NumString(index) = "mS"
            Else
                NumString(index) = CStr(Globals.BuildReportStr((176 + (((index - 4) * 4))), 3))
            End If
        Next index


        For index = 0 To 3
            TotalVol(index) = 0
            TotalSchedNo(index) = 0
        Next index

        ' "00/00/2000" marks an empty day slot, and the lookup and output code below test for
        ' exactly this string.
        For index = 0 To 60
            ReportVol(1, index) = 0
            ReportVol(2, index) = 0
            ReportVol(3, index) = 0
            Results(index) = "00/00/2000"
        Next index
        Reportdays = 0


        FpSpread1_Sheet1.Cells(3, 4).Text = CStr(Globals.ReadReportByte(193))
        If Globals.ReadReportByte(unitsaddress) = METRIC_UNITS Then
            FpSpread1_Sheet1.Cells(4, 4).Text = "Metric"
        Else
            FpSpread1_Sheet1.Cells(4, 4).Text = "U.S. OZS"
        End If

        FpSpread1_Sheet1.Cells(7, 0).Text = CStr(Globals.BuildReportStr(32, 12))
        FpSpread1_Sheet1.Cells(7, 3).Text = CStr(Globals.BuildReportStr(48, 12))
        FpSpread1_Sheet1.Cells(7, 6).Text = CStr(Globals.BuildReportStr(64, 12))
        ' Columns 1, 4 and 7 hold schedules 1, 2 and 3, and each row reads one byte per schedule
        ' from three consecutive offsets.
        FpSpread1_Sheet1.Cells(8, 1).Text = SchedTypes(Globals.ReadReportByte(224))
        FpSpread1_Sheet1.Cells(8, 4).Text = SchedTypes(Globals.ReadReportByte(225))
        FpSpread1_Sheet1.Cells(8, 7).Text = SchedTypes(Globals.ReadReportByte(226))
        FpSpread1_Sheet1.Cells(9, 1).Text = CStr(Globals.ReadReportByte(227))
        FpSpread1_Sheet1.Cells(9, 4).Text = CStr(Globals.ReadReportByte(228))
        FpSpread1_Sheet1.Cells(9, 7).Text = CStr(Globals.ReadReportByte(229))
        FpSpread1_Sheet1.Cells(10, 1).Text = CStr(IIf(Globals.ReadReportByte(230) = 0, "Time", "Flow Meter"))
        FpSpread1_Sheet1.Cells(10, 4).Text = CStr(IIf(Globals.ReadReportByte(231) = 0, "Time", "Flow Meter"))
        FpSpread1_Sheet1.Cells(10, 7).Text = CStr(IIf(Globals.ReadReportByte(232) = 0, "Time", "Flow Meter"))
        FpSpread1_Sheet1.Cells(11, 1).Text = Globals.ReadReportByte(189) & "%"
        FpSpread1_Sheet1.Cells(11, 4).Text = Globals.ReadReportByte(190) & "%"
        FpSpread1_Sheet1.Cells(11, 7).Text = Globals.ReadReportByte(191) & "%"
        index = Globals.ReadReportByte(312)
        ' A selection byte n picks the 12-character name at 80 + (n - 1) * 16, so n = 1 gives
        ' offset 80 and n = 6 gives 160, the same names listed in column 10 below; 0 shows "None".
        FpSpread1_Sheet1.Cells(12, 1).Text = CStr(IIf(index = 0, "None", Globals.BuildReportStr(80 + (((index - 1) * 16)), 12)))
        index = Globals.ReadReportByte(313)
        FpSpread1_Sheet1.Cells(12, 4).Text = CStr(IIf(index = 0, "None", Globals.BuildReportStr(80 + (((index - 1) * 16)), 12)))
        index = Globals.ReadReportByte(314)
        FpSpread1_Sheet1.Cells(12, 7).Text = CStr(IIf(index = 0, "None", Globals.BuildReportStr(80 + (((index - 1) * 16)), 12)))
        ' Temperatures are stored in tenths, so a stored 725 shows as "72.5 °F", or as "72.5 °C"
        ' in metric.
        FpSpread1_Sheet1.Cells(13, 1).Text = Format(Globals.ReadReportDoubleByte(300) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
        FpSpread1_Sheet1.Cells(13, 4).Text = Format(Globals.ReadReportDoubleByte(302) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
        FpSpread1_Sheet1.Cells(13, 7).Text = Format(Globals.ReadReportDoubleByte(304) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
        FpSpread1_Sheet1.Cells(14, 1).Text = Format(Globals.ReadReportDoubleByte(306) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
        FpSpread1_Sheet1.Cells(14, 4).Text = Format(Globals.ReadReportDoubleByte(308) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
        FpSpread1_Sheet1.Cells(14, 7).Text = Format(Globals.ReadReportDoubleByte(310) / 10, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")

        FpSpread1_Sheet1.Cells(17, 1).Text = Globals.ReadReportDoubleByte(236) & " secs"
        FpSpread1_Sheet1.Cells(17, 4).Text = Globals.ReadReportDoubleByte(238) & " secs"
        FpSpread1_Sheet1.Cells(17, 7).Text = Globals.ReadReportDoubleByte(240) & " secs"

        ' The three-byte value is hundredths of a litre in metric and tenths of an ounce
        ' otherwise, so 1234 shows as "12.34 lit" or "123.4 ozs".
        FpSpread1_Sheet1.Cells(20, 1).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(242) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(242) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(20, 4).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(245) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(245) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(20, 7).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(248) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(248) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(21, 1).Text = Globals.ReadReportByte(251) & " secs"
        FpSpread1_Sheet1.Cells(21, 4).Text = Globals.ReadReportByte(252) & " secs"
        FpSpread1_Sheet1.Cells(21, 7).Text = Globals.ReadReportByte(253) & " secs"
        FpSpread1_Sheet1.Cells(22, 1).Text = Globals.ReadReportByte(233) & " mins"
        FpSpread1_Sheet1.Cells(22, 4).Text = Globals.ReadReportByte(234) & " mins"
        FpSpread1_Sheet1.Cells(22, 7).Text = Globals.ReadReportByte(235) & " mins"

        FpSpread1_Sheet1.Cells(25, 1).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(260) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(260) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(25, 4).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(263) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(263) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(25, 7).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(266) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(266) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(26, 1).Text = Globals.ReadReportDoubleByte(254) & " mins"
        FpSpread1_Sheet1.Cells(26, 4).Text = Globals.ReadReportDoubleByte(256) & " mins"
        FpSpread1_Sheet1.Cells(26, 7).Text = Globals.ReadReportDoubleByte(258) & " mins"

        FpSpread1_Sheet1.Cells(27, 1).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(269) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(269) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(27, 4).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(272) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(272) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(27, 7).Text = CStr(IIf(VolumeUnits = 1, Format(Globals.ReadReportthreeBytes(275) / 100, "0.00") & " lit", Format((Globals.ReadReportthreeBytes(275) / 10), "0.0") & " ozs"))
        FpSpread1_Sheet1.Cells(28, 1).Text = Globals.ReadReportDoubleByte(345) & " mins"
        FpSpread1_Sheet1.Cells(28, 4).Text = Globals.ReadReportDoubleByte(347) & " mins"
        FpSpread1_Sheet1.Cells(28, 7).Text = Globals.ReadReportDoubleByte(349) & " mins"

        ' The value is in thousandths, and its suffix comes from NumString indexed by the same
        ' selection byte that row 12 uses for the source name.
        FpSpread1_Sheet1.Cells(31, 1).Text = Format(Globals.ReadReportthreeBytes(278) / 1000, "0.000") & NumString(Globals.ReadReportByte(312))
        FpSpread1_Sheet1.Cells(31, 4).Text = Format(Globals.ReadReportthreeBytes(281) / 1000, "0.000") & NumString(Globals.ReadReportByte(313))
        FpSpread1_Sheet1.Cells(31, 7).Text = Format(Globals.ReadReportthreeBytes(284) / 1000, "0.000") & NumString(Globals.ReadReportByte(314))
        FpSpread1_Sheet1.Cells(32, 1).Text = CStr(IIf(Globals.ReadReportByte(315) = 0, "Rising", "Falling"))
        FpSpread1_Sheet1.Cells(32, 4).Text = CStr(IIf(Globals.ReadReportByte(316) = 0, "Rising", "Falling"))
        FpSpread1_Sheet1.Cells(32, 7).Text = CStr(IIf(Globals.ReadReportByte(317) = 0, "Rising", "Falling"))

        FpSpread1_Sheet1.Cells(33, 1).Text = Globals.ReadReportDoubleByte(288) & " secs"
        FpSpread1_Sheet1.Cells(33, 4).Text = Globals.ReadReportDoubleByte(290) & " secs"
        FpSpread1_Sheet1.Cells(33, 7).Text = Globals.ReadReportDoubleByte(292) & " secs"
        FpSpread1_Sheet1.Cells(34, 1).Text = CStr(IIf(Globals.ReadReportByte(294) = 0, "On", "Off"))
        FpSpread1_Sheet1.Cells(34, 4).Text = CStr(IIf(Globals.ReadReportByte(295) = 0, "On", "Off"))
        FpSpread1_Sheet1.Cells(34, 7).Text = CStr(IIf(Globals.ReadReportByte(296) = 0, "On", "Off"))

        FpSpread1_Sheet1.Cells(35, 1).Text = Globals.ReadReportByte(297) & "%"
        FpSpread1_Sheet1.Cells(35, 4).Text = Globals.ReadReportByte(298) & "%"
        FpSpread1_Sheet1.Cells(35, 7).Text = Globals.ReadReportByte(299) & "%"
        FpSpread1_Sheet1.Cells(36, 1).Text = Globals.ReadReportByte(339) & " secs"
        FpSpread1_Sheet1.Cells(36, 4).Text = Globals.ReadReportByte(340) & " secs"
        FpSpread1_Sheet1.Cells(36, 7).Text = Globals.ReadReportByte(341) & " secs"
        FpSpread1_Sheet1.Cells(37, 1).Text = Globals.ReadReportByte(342) & " secs"
        FpSpread1_Sheet1.Cells(37, 4).Text = Globals.ReadReportByte(343) & " secs"
        FpSpread1_Sheet1.Cells(37, 7).Text = Globals.ReadReportByte(344) & " secs"


        ' The six source names, taken at offsets 80 to 160 in steps of 16, with rows 18, 24 and 30
        ' giving the suffixes of the last three.
        FpSpread1_Sheet1.Cells(8, 10).Text = CStr(Globals.BuildReportStr(80, 12))
        FpSpread1_Sheet1.Cells(11, 10).Text = CStr(Globals.BuildReportStr(96, 12))
        FpSpread1_Sheet1.Cells(14, 10).Text = CStr(Globals.BuildReportStr(112, 12))
        FpSpread1_Sheet1.Cells(17, 10).Text = CStr(Globals.BuildReportStr(128, 12))
        FpSpread1_Sheet1.Cells(23, 10).Text = CStr(Globals.BuildReportStr(144, 12))
        FpSpread1_Sheet1.Cells(29, 10).Text = CStr(Globals.BuildReportStr(160, 12))
        FpSpread1_Sheet1.Cells(18, 10).Text = NumString(4)
        FpSpread1_Sheet1.Cells(24, 10).Text = NumString(5)
        FpSpread1_Sheet1.Cells(30, 10).Text = NumString(6)
        FpSpread1_Sheet1.Cells(19, 10).Text = Format(Globals.ReadReportthreeBytes(320) / 1000, "0.000")
        FpSpread1_Sheet1.Cells(25, 10).Text = Format(Globals.ReadReportthreeBytes(323) / 1000, "0.000")
        FpSpread1_Sheet1.Cells(31, 10).Text = Format(Globals.ReadReportthreeBytes(326) / 1000, "0.000")
        FpSpread1_Sheet1.Cells(20, 10).Text = Format(Globals.ReadReportthreeBytes(330) / 1000, "0.000")
        FpSpread1_Sheet1.Cells(26, 10).Text = Format(Globals.ReadReportthreeBytes(333) / 1000, "0.000")
        FpSpread1_Sheet1.Cells(32, 10).Text = Format(Globals.ReadReportthreeBytes(336) / 1000, "0.000")

        ' Log records start at 512 when the model number is above 1 and at tsstartaddress
        ' otherwise; each record is tsflashsize bytes, and every record up to ReadFileLastIndex
        ' gets one Sheet3 row starting at row 8.
        row = 8
        If ModelNumber > 1 Then
            index = 512
        Else
            index = tsstartaddress
        End If
        For x = index To Globals.ReadFileLastIndex Step tsflashsize
            EventNo = Globals.ReadReportByte(x)
            ' The low two bits of the event code give the schedule, so event 34 (alarm group 33 to
            ' 35) gives 34 And 3 = 2; code 0 gives schedule 0.
            SchedNo = EventNo And 3
            If SchedNo > 0 And SchedNo < 4 Then
                SourceFlow = CUInt(Globals.ReadReportByte(312 + (SchedNo - 1)))
            Else
                SourceFlow = 0
            End If
            ' SourceTime is only refreshed for schedule events, so after a code-0 record it keeps
            ' the value from the previous record.
            If SchedNo > 0 Then
                SourceTime = Globals.ReadReportByte(230 + (SchedNo - 1))
            End If
            ' Each alarm type uses a block of three codes, one per schedule, and codes outside
            ' these blocks are shown with their raw number.
            Select Case EventNo
                Case 0
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Power Cycle"
                    '*************************** BEGIN case Schedule Start  ************************
                Case 1, 2, 3
                    ' Schedule s names its row with the 12-character name at 32 + (s - 1) * 16,
                    ' the same names shown in the Sheet1 header.
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                    ' The count and its per-schedule factor depend on the source type: type 1 uses
                    ' the count at x+14 and the factor at 210 + (s - 1) * 6, and any other type
                    ' uses x+11 and 208 + (s - 1) * 6.
                    If SourceTime = 1 Then
                        TotalVolPosn = CUInt(Globals.ReadReportthreeBytes(x + 14))
                        TotalVolTemp = CUInt(Globals.ReadReportDoubleByte(210 + ((SchedNo - 1) * 6)))
                    Else
                        TotalVolPosn = CUInt(Globals.ReadReportthreeBytes(x + 11))
                        TotalVolTemp = CUInt(Globals.ReadReportDoubleByte(208 + ((SchedNo - 1) * 6)))
                    End If
                    ' The volume is count × factor, divided by 1,000,000 for litres or by 29,574
                    ' for ounces; for example 50,000 × 40 = 2,000,000, which shows as "2.00 lit"
                    ' or about "67.6 ozs".
                    VolConvert = CDbl(TotalVolPosn) * TotalVolTemp
                    If VolumeUnits = 1 Then
                        VolConvert = VolConvert / 1000000
                        FpSpread1_Sheet3.Cells(row, 6).Text = Format(VolConvert, "0.00") & " lit"
                    Else
                        VolConvert = VolConvert / 29574
                        FpSpread1_Sheet3.Cells(row, 6).Text = Format(VolConvert, "0.0") & " ozs"
                    End If
                    ' Per-schedule totals for Sheet2; TotalVol holds litres in metric and ounces
                    ' otherwise, and it is turned into gallons only when displayed.
                    TotalVol(SchedNo) += VolConvert
                    TotalSchedNo(SchedNo) = CUInt(TotalSchedNo(SchedNo) + 1)
                    '*************************** BEGIN Flow Meter Stopped  ************************
                Case 17, 18, 19
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Flow Meter Error"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                    '*************************** BEGIN low beam alarm detected  ************************
                Case 33, 34, 35
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Low Level Alarm Detected"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                    '*************************** BEGIN low beam alarm satisfied  ************************
                Case 49, 50, 51
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Low Level Alarm Satisfied"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                Case 65, 66, 67
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Probe Alarm"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                    If SourceFlow > 0 Then
                        FpSpread1_Sheet3.Cells(row, 7).Text = CType(Globals.BuildReportStr(80 + ((SourceFlow - 1) * 16), 12), String)
                    Else
                        FpSpread1_Sheet3.Cells(row, 7).Text = ""
                    End If
                    '*************************** BEGIN temperature low alarm  ************************
                Case 81, 82, 83
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Temperature Low Alarm"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + (((SchedNo - 1) * 16)), 12), String)
                    '*************************** BEGIN temperature high alarm  ************************
                Case 97, 98, 99
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Temperature High Alarm"
                    FpSpread1_Sheet3.Cells(row, 5).Text = CType(Globals.BuildReportStr(32 + ((SchedNo - 1) * 16), 12), String)
                Case Else
                    FpSpread1_Sheet3.Cells(row, 4).Text = "Unknown Error - " & CStr(EventNo)
            End Select
            ' Any code above 3 is neither a power cycle nor a schedule start, so its whole row
            ' (columns 0 to 11) is painted red.
            If (EventNo > 3) Then
                For index = 0 To 11
                    FpSpread1_Sheet3.Cells(row, index).BackColor = Color.Red
                    FpSpread1_Sheet3.Cells(row, index).ForeColor = Color.White
                Next index
            End If
            ' If the first date of the record is the empty marker, the row shows only the second
            ' date and time (from x+6 and x+9) in columns 0 and 1, and the record adds nothing to
            ' the day table.
            Temp = CStr(Globals.ReportDatetoString(x + 1))
            If Temp = "00/00/2000" Then
                Temp = CStr(Globals.ReportDatetoString(x + 6))
                FpSpread1_Sheet3.Cells(row, 0).Text = Temp
                Temp2 = CStr(Globals.ReportTimetoString(x + 9))
                FpSpread1_Sheet3.Cells(row, 1).Text = Temp2
            Else
                FpSpread1_Sheet3.Cells(row, 0).Text = Temp
                ' For schedule-start events the date is placed in a day slot: an existing slot
                ' with the same date is reused, otherwise the first empty slot is claimed, so
                ' slots fill in the order dates first appear.
                If EventNo = 1 Or EventNo = 2 Or EventNo = 3 Then
                    If Reportdays = 0 Then
                        Reportdays = 1
                        Results(Reportdays) = Temp
                    End If
                    ' When the loop ends without a match, day is left at 61, which the test below
                    ' relies on to start the search for a free slot.
                    For day = 1 To 60
                        If Results(day) = Temp Then
                            Reportdays = day
                            Exit For
                        End If
                    Next day
                    If day > 60 Then
                        For day = 1 To 60
                            If Results(day) = "00/00/2000" Then
                                Reportdays = day
                                Results(Reportdays) = Temp
                                Exit For
                            End If
                        Next day
                    End If

                    ' VolConvert still holds this record's volume from the Select Case above, so
                    ' two starts for schedule 2 on the same date add up in ReportVol(2, slot).
                    If Reportdays < 61 Then ReportVol(EventNo, Reportdays) = ReportVol(EventNo, Reportdays) + VolConvert
                End If
                Temp2 = CStr(Globals.ReportTimetoString(x + 4))
                FpSpread1_Sheet3.Cells(row, 1).Text = Temp2
                Temp = CStr(Globals.ReportDatetoString(x + 6))
                FpSpread1_Sheet3.Cells(row, 2).Text = Temp
                Temp2 = CStr(Globals.ReportTimetoString(x + 9))
                FpSpread1_Sheet3.Cells(row, 3).Text = Temp2
            End If
            ' Two three-byte values go in columns 8 and 9, each in thousandths with the source
            ' suffix; they are skipped when the first is the all-ones value 16777215 or when both
            ' are zero.
            TotalVolPosn = CUInt(Globals.ReadReportthreeBytes(x + 17))
            TotalVolTemp = CUInt(Globals.ReadReportthreeBytes(x + 20))
            If TotalVolPosn = 16777215 Or ((TotalVolPosn = 0) And (TotalVolTemp = 0)) Then
            Else
                If SourceFlow > 0 Then
                    FpSpread1_Sheet3.Cells(row, 7).Text = CType(Globals.BuildReportStr(80 + (((SourceFlow - 1) * 16)), 12), String)
                Else
                    FpSpread1_Sheet3.Cells(row, 7).Text = ""
                End If
                VolConvert = TotalVolPosn / 1000
                FpSpread1_Sheet3.Cells(row, 8).Text = Format(VolConvert, "0.000") & NumString(SourceFlow)
                VolConvert = TotalVolTemp / 1000
                FpSpread1_Sheet3.Cells(row, 9).Text = Format(VolConvert, "0.000") & NumString(SourceFlow)
            End If
            ' Two two-byte temperatures in tenths go in columns 10 and 11, skipped on 65535 or
            ' when both are zero.
            TotalVolPosn = CUInt(Globals.ReadReportDoubleByte(x + 23))
            TotalVolTemp = CUInt(Globals.ReadReportDoubleByte(x + 25))
            If TotalVolPosn = 65535 Or ((TotalVolPosn = 0) And (TotalVolTemp = 0)) Then
            Else
                VolConvert = TotalVolPosn / 10
                FpSpread1_Sheet3.Cells(row, 10).Text = Format(VolConvert, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
                VolConvert = TotalVolTemp / 10
                FpSpread1_Sheet3.Cells(row, 11).Text = Format(VolConvert, "0.0") & IIf(VolumeUnits = 1, " °C", " °F")
            End If
            row = row + 1
        Next x
        ' Sets the row count to two rows past the last event row written.
        FpSpread1_Sheet3.RowCount = row + 2
        ' ** ****************  Total Vol ************************************************************
        FpSpread1_Sheet2.Cells(8, 1).Text = CStr(Globals.BuildReportStr(32, 12))
        FpSpread1_Sheet2.Cells(8, 4).Text = CStr(Globals.BuildReportStr(48, 12))
        FpSpread1_Sheet2.Cells(8, 7).Text = CStr(Globals.BuildReportStr(64, 12))
        ' Columns 1, 4 and 7 show the number of schedule-start events counted for schedules 1 to 3
        ' during the log scan.
        FpSpread1_Sheet2.Cells(10, 1).Text = Format(TotalSchedNo(1), "0")
        FpSpread1_Sheet2.Cells(10, 4).Text = Format(TotalSchedNo(2), "0")
        FpSpread1_Sheet2.Cells(10, 7).Text = Format(TotalSchedNo(3), "0")
        If VolumeUnits = 1 Then
            FpSpread1_Sheet2.Cells(10, 2).Text = Format(TotalVol(1), "0.00") & " lit"
            FpSpread1_Sheet2.Cells(10, 5).Text = Format(TotalVol(2), "0.00") & " lit"
            FpSpread1_Sheet2.Cells(10, 8).Text = Format(TotalVol(3), "0.00") & " lit"
        Else
            ' The non-metric totals are in ounces, and 128 ounces make a gallon, so 1280 ozs shows
            ' as "10.0 gal".
            FpSpread1_Sheet2.Cells(10, 2).Text = Format(TotalVol(1) / 128, "0.0") & " gal"
            FpSpread1_Sheet2.Cells(10, 5).Text = Format(TotalVol(2) / 128, "0.0") & " gal"
            FpSpread1_Sheet2.Cells(10, 8).Text = Format(TotalVol(3) / 128, "0.0") & " gal"
        End If
        ' Day slot d goes to Sheet2 row d - 1, in columns 11 to 14 (date, then schedules 1 to 3);
        ' empty slots past the second are blanked.
        For day = 1 To 60
            If Results(day) <> "00/00/2000" Then
                FpSpread1_Sheet2.Cells(day - 1, 11).Text = Results(day)
                If VolumeUnits = 1 Then
                    FpSpread1_Sheet2.Cells(day - 1, 12).Text = Format(ReportVol(1, day), "0.00")
                    FpSpread1_Sheet2.Cells(day - 1, 13).Text = Format(ReportVol(2, day), "0.00")
                    FpSpread1_Sheet2.Cells(day - 1, 14).Text = Format(ReportVol(3, day), "0.00")
                Else
                    FpSpread1_Sheet2.Cells(day - 1, 12).Text = Format(ReportVol(1, day) / 128, "0.0")
                    FpSpread1_Sheet2.Cells(day - 1, 13).Text = Format(ReportVol(2, day) / 128, "0.0")
                    FpSpread1_Sheet2.Cells(day - 1, 14).Text = Format(ReportVol(3, day) / 128, "0.0")
                End If
            ElseIf day > 2 Then
                FpSpread1_Sheet2.Cells(day - 1, 11).Text = ""
                FpSpread1_Sheet2.Cells(day - 1, 12).Text = ""
                FpSpread1_Sheet2.Cells(day - 1, 13).Text = ""
                FpSpread1_Sheet2.Cells(day - 1, 14).Text = ""
            Else

                ' Since slots fill from 1 upward, an empty slot 1 means no dated starts were
                ' found; row 0 then gets today's date and row 1 the next day, parsed back from row
                ' 0 text.
                If day = 1 Then
                    FpSpread1_Sheet2.Cells(day - 1, 11).Text = Format(Now, "M/dd/yyyy")
                Else
                    Temp = FpSpread1_Sheet2.Cells(day - 2, 11).Text
                    FpSpread1_Sheet2.Cells(day - 1, 11).Text = CStr(DateAdd(DateInterval.Day, 1, CType(Temp, Date)))
                End If
                FpSpread1_Sheet2.Cells(day - 1, 12).Text = ""
                FpSpread1_Sheet2.Cells(day - 1, 13).Text = ""
                FpSpread1_Sheet2.Cells(day - 1, 14).Text = ""
            End If
        Next day
        ' The handler is switched off before the normal exit, so execution does not fall into the
        ' errhandle label.
        On Error GoTo 0 'Cancel the error handler

        Exit Sub

' Resume Next returns to the statement after the one that failed, so the rest of the report is
' still written.
errhandle:
        ReportError = True
        Resume Next
    End Sub

End Class
