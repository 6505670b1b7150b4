''' <summary>
''' Checks the program's setup-image helpers. Values written at a byte address of SetupData are
''' stored big-endian and read back, writes are dropped while LoadingForm is True, and WriteFile and
''' ReadFile round-trip the image. Seconds also convert to and from hh:mm:ss text. The first three
''' tests set LoadingForm to False before writing, since that shared flag decides whether any write
''' lands.
''' </summary>
Public Class GlobalsTests

    <Fact>
    Public Sub SetupImageValuesAreBigEndianAndReadBack()
        LoadingForm = False
        ' 300 is &H012C, so address 10 gets &H01 and address 11 gets &H2C, high byte first.
        WriteDoubleByte(10, 300)
        Assert.Equal({CByte(&H1), CByte(&H2C)}, {SetupData(10), SetupData(11)})
        Assert.Equal(300, CInt(ReadDoubleByte(10)))

        ' 100000 is &H0186A0, split over three bytes as &H01, &H86, &HA0.
        WritethreeBytes(20, 100000)
        Assert.Equal({CByte(&H1), CByte(&H86), CByte(&HA0)}, {SetupData(20), SetupData(21), SetupData(22)})
        Assert.Equal(100000, CInt(ReadthreeBytes(20)))
        ' Only the low 24 bits are kept.
        WritethreeBytes(20, &H1234567)
        Assert.Equal(&H234567, CInt(ReadthreeBytes(20)))

        WriteFourBytes(30, 4294967295UI)
        Assert.Equal(4294967295UI, CUInt(ReadFourBytes(30)))
        WriteFourBytes(30, &H1020304)
        Assert.Equal({CByte(1), CByte(2), CByte(3), CByte(4)}, {SetupData(30), SetupData(31), SetupData(32), SetupData(33)})

        WriteByte(40, 200)
        Assert.Equal(200, CInt(ReadByte(40)))
        WriteStr(chem1nameaddress, namesize, "Detergent   ".ToCharArray())
        Assert.Equal("Detergent   ", BuildStr(chem1nameaddress, namesize))
    End Sub

    <Fact>
    Public Sub SetupWritesAreDroppedWhileLoadingForm()
        LoadingForm = False
        WriteFourBytes(50, 0)
        WriteStr(60, 3, "abc".ToCharArray())
        LoadingForm = True
        Try
            WriteByte(50, 9)
            WriteDoubleByte(51, 300)
            WritethreeBytes(50, 100000)
            WriteFourBytes(50, 4294967295UI)
            WriteStr(60, 3, "xyz".ToCharArray())
        Finally
            LoadingForm = False
        End Try
        Assert.Equal(0, CInt(ReadFourBytes(50)))
        Assert.Equal("abc", BuildStr(60, 3))
    End Sub

    <Fact>
    Public Sub SetupFileWrittenIsReadBackWithItsLastIndex()
        Dim dir As String = NewAppFolder()
        Dim name As String = dir & "\Plant.SET"
        LoadingForm = False
        WritethreeBytes(sigvolume1address, 100000)
        WriteFile(name)
        Assert.Equal(384L, New FileInfo(Path.Combine(dir, "Plant.SET")).Length)

        Dim dest(499) As Byte
        For i As Integer = 0 To 499
            ' Every byte starts as 7 so that a byte ReadFile leaves alone can be told apart from
            ' one it wrote.
            dest(i) = 7
        Next
        ReadFile(name, dest)
        ' The last index is the length less one: 384 bytes read give 383.
        Assert.Equal(383UI, ReadFileLastIndex)
        Assert.Equal(SetupData, dest.Take(384).ToArray())
        ' Bytes past the file are left as they were.
        Assert.Equal(7, CInt(dest(384)))

        ' A file longer than the array fails, and is closed all the same, so it can be written.
        Dim small(99) As Byte
        Assert.Throws(Of IndexOutOfRangeException)(Sub() ReadFile(name, small))
        WriteFile(name)
    End Sub

    <Fact>
    Public Sub SecondsAndTimeTextConvertBothWays()
        ' 3725 seconds is 1 × 3600 + 2 × 60 + 5.
        Assert.Equal("01:02:05", Sec2Time(3725))
        ' 90000 seconds is 25 hours; the hours don't wrap at 24.
        Assert.Equal("25:00:00", Sec2Time(90000))
        Assert.Equal(3725, CInt(TimetoSeconds("01:02:05")))
        ' A part that isn't a number counts as 0.
        Assert.Equal(125, CInt(TimetoSeconds("ab:02:05")))
    End Sub

End Class
