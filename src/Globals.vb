Option Explicit On
Imports System.IO

Module Globals
    Public LocationNames(100) As String
    Public LocationName As String

    Public AppPath As String = Application.StartupPath
    Public IniPath As String = AppPath & "\Default.INI"

    Public NextLocation As Integer
    Public LoadingSkipUpdates As Boolean
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" _
(ByVal nBufferLength As Integer, _
ByVal lpBuffer As String) As Integer
    Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" _
(ByVal lpszPath As String, _
ByVal lpPrefixString As String, _
ByVal wUnique As Integer, _
ByVal lpTempFileName As String) As Integer
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias _
             "GetPrivateProfileIntA" (ByVal lpApplicationName As String, _
              ByVal lpKeyName As String, ByVal nDefault As Short, _
              ByVal lpFileName As String) As Short

    Public SetupFilePath As String
    Public ReportFilePath As String
    Public ExcelFilePath As String

    Public SetupFileName As String
    Public ReportFileName As String
    Public DeleteFileName As String
    Public DeleteFile As Boolean
    Public OpenFileName As String

    Public iDrive As String
    Public SDCardFileMode As Integer
    Public Const ReportFromSDCard = 0
    Public Const SetupFromSDCard = 1
    Public Const SetupToSDCard = 2

    Public Washer As Byte
    Public LoadingForm As Boolean

    'General Defines
    Public Const CONTROLGUARD = 256
    Public Const MAXMODES = 4
    Public Const MODE_NONE = 0
    Public Const MODE_RELAY = 1
    Public Const MODE_SIGNAL = 2
    Public Const MODE_REPEAT_CYCLE = 3
    Public Const MODE_PROBE = 4

    ''' <summary>
    ''' Alarm flags are separate powers of two, so several can be ORed into one value.
    ''' ALARM_CONSTANT is bit 15.
    ''' </summary>
    Public Const PROBE_ALARM = 1
    Public Const PROBE_TEMPLO = 2
    Public Const PROBE_TEMPHI = 4
    Public Const LOWLEVEL_ALARM = 8
    Public Const FILE_ALARM = 16
    Public Const PUMPCAL_ALARM = 32
    Public Const IO_ALARM = 64
    Public Const FM_ALARM = 128
    Public Const PROBE_COMM_ALARM = 256
    Public Const ALARM_CONSTANT = 32768

    Public Const US_UNITS = 0
    Public Const METRIC_UNITS = 1

    Public Const TIME_MODE = 0
    Public Const FM_MODE = 1

    Public Const FEEDLIMIT_ON = 0
    Public Const FEEDLIMIT_OFF = 1

    Public Const RISING = 0
    Public Const FALLING = 1

    Public Const IPR0to20ma = 0
    Public Const IPR0to200ma = 1

    'Report
    Public Const flashsize As UInteger = 1048575 ' 1meg
    Public Const tssize = 17 'in bytes
    Public Const tsbytesize = 27 ' in bytes
    Public Const tsflashsize = 32 'in bytes
    'TS Struct fields
    Public Const tstype = 0 'Byte
    Public Const tsstrtmonth = 1 ' Byte
    Public Const tsstrtday = 2 ' Byte
    Public Const tsstrtyear = 3 ' Byte
    Public Const tsstrthour = 4 ' Byte
    Public Const tsstrtmin = 5 ' Byte
    Public Const tsendmonth = 6 ' Byte
    Public Const tsendday = 7 ' Byte
    Public Const tsendyear = 8 ' Byte
    Public Const tsendhour = 9 ' Byte
    Public Const tsendmin = 10 ' Byte
    Public Const tspumptime = 11 ' Double Byte
    Public Const tsfmcounts = 12  ' Double Byte
    Public Const tssensormin = 13 ' Double Byte
    Public Const tssensormax = 14 ' Double Byte
    Public Const tstempmin = 15 ' Double Byte
    Public Const tstempmax = 16 ' Double Byte

    'Event Types
    Public Const ts_power_cycle = 0
    Public Const ts_pump1 = 1 'loaded and running
    Public Const ts_pump2 = 2
    Public Const ts_pump3 = 3
    Public Const ts_fm = 16
    Public Const ts_lla_active = 32
    Public Const ts_lla_deactive = 48
    Public Const ts_probe_alarm = 64
    Public Const ts_probe_templo = 80
    Public Const ts_probe_temphi = 96


    'Setup Data
    Public SetupData(383) As Byte
    ''' <summary>
    ''' Larger than flashsize + 1, so a full 1 MiB flash image fits.
    ''' </summary>
    Public ReportData(2000000) As Byte

    Public ReadFileLastIndex As UInteger

    'general data
    Public Const systemtype = 0 ' byte
    Public Const systemversion = 2 ' byte system version
    Public Const monthaddress = 16 ' byte
    Public Const dayaddress = 17 ' byte
    Public Const yearaddress = 18 ' byte
    Public Const hoursaddress = 19 'byte
    Public Const minutesaddress = 20 'byte
    Public Const rdstmonthaddress = 21 ' byte
    Public Const rdstdayaddress = 22  ' byte
    Public Const rdstyearaddress = 23 ' byte
    Public Const rdendmonthaddress = 24 ' byte
    Public Const rdenddayaddress = 25 ' byte
    Public Const rdendyearaddress = 26 ' byte
    Public Const tsaddress = 27 ' byte
    'names
    Public Const namesize = 12
    Public Const NameOffset = 16
    Public Const chem1nameaddress = 32
    Public Const chem2nameaddress = 48
    Public Const chem3nameaddress = 64
    Public Const iprobe1nameaddress = 80
    Public Const iprobe2nameaddress = 96
    Public Const iprobe3nameaddress = 112
    Public Const analog1nameaddress = 128
    Public Const analog2nameaddress = 144
    Public Const analog3nameaddress = 160
    'engrneering units 3 bytes
    Public Const eusize = 3
    Public Const analog1eunitsaddress = 176
    Public Const analog2eunitsaddress = 180
    Public Const analog3eunitsaddress = 184
    Public Const p1dcspeedaddress = 189 'byte
    Public Const p2dcspeedaddress = 190 'byte
    Public Const p3dcspeedaddress = 191 'byte
    'clear memory
    Public Const clearmemstart = 192
    Public Const langaddress = 192 ' byte
    Public Const sysidaddress = 193 ' byte
    Public Const unitsaddress = 194 'byte
    Public Const passwordaddress = 195 'word
    Public Const p1vcaladdress = 206 'byte
    Public Const p1timecaladdress = 208 'word
    Public Const p1fmcaladdress = 210 'word
    Public Const p2vcaladdress = 212 'byte
    Public Const p2timecaladdress = 214 'word
    Public Const p2fmcaladdress = 216 'word
    Public Const p3vcaladdress = 218 'byte
    Public Const p3timecaladdress = 220 'word
    Public Const p3fmcaladdress = 222 'word
    Public Const operatingmode1address = 224 ' byte
    Public Const operatingmode2address = 225 ' byte
    Public Const operatingmode3address = 226 ' byte
    Public Const signal1address = 227 ' byte
    Public Const signal2address = 228 'byte
    Public Const signal3address = 229 ' byte
    Public Const pump1modeaddress = 230 'byte
    Public Const pump2modeaddress = 231 'byte
    Public Const pump3modeaddress = 232 'byte
    Public Const siglock1address = 233 ' byte
    Public Const siglock2address = 234 'byte
    Public Const siglock3address = 235 ' byte
    Public Const rlytimeout1address = 236 'Word
    Public Const rlytimeout2address = 238 'word
    Public Const rlytimeout3address = 240 'word
    Public Const sigvolume1address = 242 'triplebyte
    Public Const sigvolume2address = 245 'three byte
    Public Const sigvolume3address = 248 'three byte
    Public Const sigdelayt1address = 251 'Byte
    Public Const sigdelayt2address = 252 'byte
    Public Const sigdelayt3address = 253 'byte
    Public Const rechtime1address = 254 'word
    Public Const rechtime2address = 256 'word
    Public Const rechtime3address = 258 'word
    Public Const initchargev1address = 260 'triplebyte
    Public Const initchargev2address = 263 'three byte
    Public Const initchargev3address = 266 'three byte
    Public Const rechargev1address = 269 'three byte
    Public Const rechargev2address = 272 'three byte
    Public Const rechargev3address = 275 'three byte
    Public Const setpoint1address = 278 'word
    Public Const setpoint2address = 281 'word
    Public Const setpoint3address = 284 'word
    Public Const alarmdelay1address = 288 'word
    Public Const alarmdelay2address = 290 'word
    Public Const alarmdelay3address = 292 'word
    Public Const feedlimit1address = 294 'byte
    Public Const feedlimit2address = 295 'byte
    Public Const feedlimit3address = 296 'byte
    Public Const pulsepercent1address = 297 'byte
    Public Const pulsepercent2address = 298 'byte
    Public Const pulsepercent3address = 299 'byte
    Public Const temperaturemin1address = 300 ' word
    Public Const temperaturemin2address = 302 ' word
    Public Const temperaturemin3address = 304  'word
    Public Const temperaturemax1address = 306 ' word
    Public Const temperaturemax2address = 308  'word
    Public Const temperaturemax3address = 310 'word
    Public Const sensor1address = 312 ' byte
    Public Const sensor2address = 313 ' byte
    Public Const sensor3address = 314 ' byte
    Public Const probemode1address = 315 'byte
    Public Const probemode2address = 316 'byte
    Public Const probemode3address = 317 'byte
    Public Const analog4ma1address = 320 'double byte
    Public Const analog4ma2address = 323 'double byte
    Public Const analog4ma3address = 326 'double byte
    Public Const analog20ma1address = 330 'double byte
    Public Const analog20ma2address = 333 'double byte
    Public Const analog20ma3address = 336 'double byte
    Public Const pulseontime1address = 339 'byte
    Public Const pulseontime2address = 340 ' Byte
    Public Const pulseontime3address = 341 'Byte
    Public Const pulseofftime1address = 342 'BYte
    Public Const pulseofftime2address = 343 ' byte
    PUblic Const pulseofftime3address = 344 ' byte
    Public Const resetdelay1address = 345 ' double byte
    Public Const resetdelay2address = 347 ' double byte
    Public Const resetdelay3address = 349 'double byte
    Public Const clearmemend = 383 ' byte

    'Events Start at 384
    Public Const tsstartaddress = 384  ' TSe Defined

    Public Function GetCurrentLocation()
        Dim Temp As String = "                "

        ' Temp is a 16-character buffer that the API fills. nSize 16 leaves room for at most 15
        ' characters plus the terminator. Zero means the key is missing or empty.
        If GetPrivateProfileString("Locations", "Curr", "", Temp, 16, IniPath) > 0 Then
            LocationName = Trim(Temp)
        Else
            LocationName = ""
        End If
        GetCurrentLocation = LocationName
    End Function
    Public Sub InitLocations()
        Dim Temp As String = "                "
        Dim i As Short
        Dim DoneLoading As Boolean = False

        ' Every slot is cleared first so a reload leaves no stale names. Slot 0 is never filled
        ' and the list starts at 1.
        For i = 0 To 100
            LocationNames(i) = ""
        Next

        i = 1
        ' Reads Loc1, Loc2 and so on until the first key that is missing or empty, so a gap in the
        ' numbering ends the list.
        While DoneLoading = False
            If GetPrivateProfileString("Locations", "Loc" & i, "", Temp, 16, IniPath) > 0 Then
                If Temp <> "" Then
                    LocationNames(i) = Trim(Temp)
                    i = i + 1
                End If
            Else
                ' With no locations at all, "Default" is written as both Curr and Loc1 so the next
                ' start finds one entry.
                If i = 1 Then
                    LocationName = "Default"
                    LocationNames(i) = LocationName
                    WritePrivateProfileString("Locations", "Curr", LocationName, IniPath)
                    WritePrivateProfileString("Locations", "Loc" & i, LocationNames(i), IniPath)
                    i = i + 1

                End If
                DoneLoading = True
            End If
        End While

        ' One past the last index filled, for example 3 when Loc1 and Loc2 exist.
        NextLocation = i
    End Sub
    Public Sub MainLocations()
        InitLocations()
        LoadMainLocationLocations()
        ' This must run after LoadMainLocationLocations, which leaves the combo box text at the
        ' last name added. Here it is reset to the current location.
        GetCurrentLocation()
        Main.ComboBox1.Text = LocationName
        ' Read back from the combo box so LocationName matches the combo's format exactly.
        LocationName = Main.ComboBox1.Text
    End Sub
    Public Sub LoadMainLocationLocations()
        Dim i As Short

        ' Set while the combo box is emptied and refilled, and cleared only after the loop.
        LoadingSkipUpdates = True
        Main.ComboBox1.Text = ""
        Main.ComboBox1.Items.Clear()
        For i = 0 To 100
            If LocationNames(i) <> "" Then
                Main.ComboBox1.Items.Add(LocationNames(i))
                ' Setting Text for each name leaves the box showing the last name in the list when
                ' the loop ends.
                Main.ComboBox1.Text = LocationNames(i)
                LocationNames(i) = Main.ComboBox1.Text 'Force this to the format of the combobox on the form or Value changed will be signaled
            End If
        Next
        LoadingSkipUpdates = False
    End Sub
    Public Sub UpdateLocationFilePaths()
        ' All three paths depend on LocationName and end in a backslash, so file names can be
        ' appended directly. Set LocationName before calling this.
        SetupFilePath = AppPath & "\Data\" & LocationName & "\SetupFiles\"
        ReportFilePath = AppPath & "\Data\" & LocationName & "\ReportFiles\"
        ExcelFilePath = AppPath & "\Data\" & LocationName & "\ExcelFiles\"
    End Sub

    Public Sub CheckMakeDir()
        Dim dir As String

        ' ChDir is used here only to test that each folder exists, but every successful call also
        ' changes the process's current directory.
        On Error GoTo nodir
        dir = SetupFilePath
        ChDir(dir)
        dir = ReportFilePath
        ChDir(dir)
        dir = ExcelFilePath
        ChDir(dir)
        ' Clears the active error handler so later errors in callers are not routed to nodir.
        On Error GoTo -1
        Exit Sub
nodir:
        MkDir(dir)
        ' Resume Next continues with the statement after the ChDir that failed, so each missing
        ' folder is created and the remaining checks still run.
        Resume Next
    End Sub

    Public Sub ReadFile(ByRef filename As String, ByRef destfile() As Byte)
        Dim i As UInteger
        Dim fs As New FileStream(filename, FileMode.Open)
        Dim bitReader As New BinaryReader(fs)

        ' destfile must hold at least as many bytes as the file. Only that many bytes are zeroed
        ' and filled, and anything beyond them is left as it was.
        Try
            For i = 0 To (fs.Length - 1)
                destfile(i) = 0
            Next

            fs.Position = 0
            ' Holds the last index read, not the count. A 384-byte file gives 383.
            ReadFileLastIndex = CUInt(fs.Length - 1)
            For i = 0 To (fs.Length - 1)
                destfile(i) = bitReader.ReadByte
            Next
        Finally
            ' Closed on an error too, so the file is not left locked.
            bitReader.Close()
        End Try
    End Sub
    Public Sub WriteFile(ByRef filename As String)
        ' Writes all 384 bytes of SetupData and replaces any existing file.
        My.Computer.FileSystem.WriteAllBytes(filename, SetupData, False)
    End Sub

    Public Function BuildStr(ByVal Addr As UInteger, ByVal ssize As Integer)
        Dim Str As String = ""
        Dim i As Integer
        For i = 0 To ssize - 1
            ' Copies exactly ssize bytes as characters. Padding bytes are kept in the result.
            Str = Str & Chr(SetupData(Addr + i))
        Next
        BuildStr = Str
    End Function
    Public Function ReadByte(ByVal Addr As UInteger) ' byte
        ReadByte = SetupData(Addr)
    End Function
    ''' <summary>
    ''' Values are big-endian, high byte first. The bytes 01 2C read as 300.
    ''' </summary>
    Public Function ReadDoubleByte(ByVal Addr As UInteger) 'double byte
        Dim data As UShort

        data = SetupData(Addr)
        data = data * &H100 ' Shift the left byte
        data = data + SetupData(Addr + 1) ' Add the second byte

        ReadDoubleByte = data
    End Function
    Public Function ReadthreeBytes(ByVal Addr As UInteger) 'three butes
        Dim data As UInteger

        ' Add the firsta8 bits to the data
        data = SetupData(Addr)
        ' Big-endian 24-bit value. The bytes 01 86 A0 read as 100000.
        data = data * &H10000 ' Shift the first byte 16 bits
        ' Add the secon 8 bits to the data
        data = data + SetupData(Addr + 1) * &H100 ' Shift the 2end byte left 8 bits

        data = data + SetupData(Addr + 2)  ' add the final byte
        ReadthreeBytes = data
    End Function
    Public Function ReadFourBytes(ByVal Addr As UInteger) 'four bytes
        Dim data As UInteger

        ' Add the firsta8 bits to the data
        data = SetupData(Addr)
        ' Big-endian 32-bit value. The largest result is 4278190080 + 16777215 = 4294967295, which
        ' still fits a UInteger.
        data = data * &H1000000 ' Shift the first byte 24 bits
        ' Add the secon 8 bits to the data
        data = data + SetupData(Addr + 1) * &H10000 ' Shift the 2end byte left 16 bits
        data = data + SetupData(Addr + 2) * &H100 ' Shift the 3rd byte left 8 bits
        data = data + SetupData(Addr + 3) ' add the final byte

        ReadFourBytes = data
    End Function
    Public Sub WriteByte(ByVal Addr As UInteger, ByRef data As Byte)
        ' Every setup write is dropped while LoadingForm is True.
        If LoadingForm = False Then
            SetupData(Addr) = data
        End If
    End Sub
    Public Sub WriteDoubleByte(ByVal Addr As UInteger, ByVal data As UShort)
        If LoadingForm = False Then
            ' Stores the value in the same big-endian order ReadDoubleByte expects. 300 becomes 01
            ' at Addr and 2C at Addr+1.
            SetupData(Addr + 1) = CByte(data And &HFF) ' Strip the low byte
            data = Int(data / 256) ' Shift right 8 bit
            SetupData(Addr) = CByte(data And &HFF) ' Strip the upper byte
        End If

    End Sub
    Public Sub WritethreeBytes(ByVal Addr As UInteger, ByVal data As UInteger)
        If LoadingForm = False Then
            ' Only the low 24 bits are kept, so 100000 becomes 01 86 A0 and anything above FFFFFF
            ' loses its top byte.
            SetupData(Addr + 2) = CByte(data And &HFF) ' Strip the low byte
            data = Int(data / 256) ' Shift right 8 bits
            SetupData(Addr + 1) = CByte(data And &HFF) ' Strip the second byte
            data = Int(data / 256) ' Shift right 8 bits
            SetupData(Addr) = CByte(data And &HFF) ' Strip the upper byte
        End If
    End Sub
    Public Sub WriteFourBytes(ByVal Addr As UInteger, ByVal data As UInteger)
        If LoadingForm = False Then
            SetupData(Addr + 3) = CByte(data And &HFF) ' Strip the low byte
            data = Int(data / 256) ' Shift right 8 bits
            SetupData(Addr + 2) = CByte(data And &HFF) ' Strip the second byte
            data = Int(data / 256) ' Shift right 8 bits
            SetupData(Addr + 1) = CByte(data And &HFF) ' Strip the third byte
            data = Int(data / 256) ' Shift right 8 bits
            SetupData(Addr) = CByte(data And &HFF) ' Strip the upper byte
        End If
    End Sub
    ''' <summary>
    ''' data must hold at least ssize characters. Each one becomes a single byte from its ANSI code.
    ''' </summary>
    Public Sub WriteStr(ByVal Addr As UInteger, ByVal ssize As Integer, ByVal data() As Char)
        Dim i As Integer
        If LoadingForm = False Then
            For i = 0 To ssize - 1
                SetupData(Addr + i) = Asc(data(i))
            Next
        End If
    End Sub
    Public Function CheckDiskInfo(ByVal disk As String)
        Dim di As DriveInfo
        Dim ret As String

        di = My.Computer.FileSystem.GetDriveInfo(disk)
        ' DriveFormat is only read once the drive is ready. Callers get either "type,format", such
        ' as "Removable,FAT32", or the literal "Drive not ready".
        If di.IsReady = True Then
            ret = di.DriveType.ToString & "," & di.DriveFormat
        Else
            ret = "Drive not ready"
        End If
        CheckDiskInfo = ret
    End Function
    Public Sub CopyFile(ByVal sourceFileName, ByVal destinationFileName, ByVal showUI, ByVal onUserCancel)
        My.Computer.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI, onUserCancel)
    End Sub
    Public Function Sec2Time(ByVal seconds As Integer)
        Dim h As Integer
        Dim m As Integer
        Dim s As Integer

        ' Hours do not wrap at 24. 3725 gives "01:02:05" and 90000 gives "25:00:00".
        h = seconds \ 3600
        seconds = seconds - (h * 3600)
        m = seconds \ 60
        s = seconds - (m * 60)

        Sec2Time = Format(h, "00") & ":" & Format(m, "00") & ":" & Format(s, "00")
    End Function
    Public Function TimetoSeconds(ByVal convTime As String)
        Dim Time As Double

        ' Expects fixed positions "hh:mm:ss". "01:02:05" gives 3725, and a non-numeric part counts
        ' as 0.
        Time = Time + Val(Mid(convTime, 1, 2)) * 60 * 60
        Time = Time + Val(Mid(convTime, 4, 2)) * 60
        Time = Time + Val(Mid(convTime, 7, 2))
        TimetoSeconds = Time
    End Function

    Public Function ReportDatetoString(ByVal Addr As UInteger)
        Dim Str As String

        ' The units flag is read from the report image at the same offset the setup image uses.
        ' Metric shows day first, so month 3 and day 7 give "07/03" instead of "03/07".
        If ReadReportByte(unitsaddress) = METRIC_UNITS Then
            ' The byte order in the report is month, day, then a two-digit year that is shown with
            ' a "20" prefix.
            Str = Format(ReadReportByte(Addr + 1), "00") & "/" & Format(ReadReportByte(Addr), "00") & "/20" & Format(ReadReportByte(Addr + 2), "00")
        Else
            Str = Format(ReadReportByte(Addr), "00") & "/" & Format(ReadReportByte(Addr + 1), "00") & "/20" & Format(ReadReportByte(Addr + 2), "00")
        End If
        ReportDatetoString = Str
    End Function
    Public Function ReportTimetoString(ByVal Addr As UInteger)
        Dim Str As String

        ' Hour byte, then minute byte.
        Str = Format(ReadReportByte(Addr), "00") & ":" & Format(ReadReportByte(Addr + 1), "00")
        ReportTimetoString = Str
    End Function
    Public Function ReadReportByte(ByVal Addr As UInteger) ' byte
        ReadReportByte = ReportData(Addr)
    End Function
    Public Function ReadReportDoubleByte(ByVal Addr As UInteger) 'double byte
        Dim data As UShort

        ' Same big-endian layout as the setup readers.
        data = ReportData(Addr)
        data = data * &H100 ' Shift the left byte
        data = data + ReportData(Addr + 1) ' Add the second byte

        ReadReportDoubleByte = data
    End Function
    Public Function ReadReportthreeBytes(ByVal Addr As UInteger) 'three bytes
        Dim data As UInteger

        data = ReportData(Addr)
        data = data * &H10000 ' Shift the first byte 16 bits
        data = data + ReportData(Addr + 1) * &H100 ' Shift the 2end byte left 8 bits

        data = data + ReportData(Addr + 2)  ' add the final byte
        ReadReportthreeBytes = data
    End Function
    Public Function ReadReportFourBytes(ByVal Addr As UInteger) 'four bytes
        Dim data As UInteger

        data = ReportData(Addr)
        data = data * &H1000000 ' Shift the first byte 24 bits
        data = data + ReportData(Addr + 1) * &H10000 ' Shift the 2end byte left 16 bits
        data = data + ReportData(Addr + 2) * &H100 ' Shift the 3rd byte left 8 bits
        data = data + ReportData(Addr + 3) ' add the final byte

        ReadReportFourBytes = data
    End Function
    Public Function BuildReportStr(ByVal Addr As UInteger, ByVal ssize As Integer)
        Dim Str As String = ""
        Dim i As Integer
        For i = 0 To ssize - 1
            Str = Str & Chr(ReportData(Addr + i))
        Next
        BuildReportStr = Str
    End Function


End Module
