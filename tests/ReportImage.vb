''' <summary>
''' A controller report made byte by byte at the addresses of Globals.vb: a 384-byte header, then
''' 32-byte event records. Values are big-endian.
''' </summary>
Friend Class ReportImage
    Private ReadOnly Data As New List(Of Byte)(New Byte(383) {})

    ''' <summary>
    ''' A header: made 03/07/26 14:05, period 03/01/26 to 03/07/26, system id 5, three named
    ''' schedules (Relay, Signal, Probe), schedule 1 fed by time at a factor of 29574 per count, so
    ''' one count is one ounce or 0.029574 litres; source 1 is "Probe One".
    ''' </summary>
    Public Sub New(ByVal units As Integer, Optional ByVal model As String = "1")
        PutText(2, model)
        PutBytes(16, 3, 7, 26, 14, 5, 3, 1, 26, 3, 7, 26)
        PutText(32, "Detergent   ") : PutText(48, "Softener    ") : PutText(64, "Bleach      ")
        PutText(80, "Probe One   ") : PutText(128, "Analog One  ") : PutText(176, "pH ")
        PutBytes(193, 5, units)
        Put(208, 29574, 2) : Put(216, 29574, 2) : Put(220, 29574, 2)
        PutBytes(224, 1, 2, 4)
        Put(242, 1234, 3)
        Put(300, 235, 2)
        PutBytes(312, 1)
    End Sub

    Public Sub Put(ByVal addr As Integer, ByVal value As Integer, ByVal size As Integer)
        While Data.Count < addr + size
            Data.Add(0)
        End While
        For i As Integer = size - 1 To 0 Step -1
            Data(addr + i) = CByte(value And &HFF)
            value >>= 8
        Next
    End Sub

    Public Sub PutBytes(ByVal addr As Integer, ByVal ParamArray values() As Integer)
        For i As Integer = 0 To values.Length - 1
            Put(addr + i, values(i), 1)
        Next
    End Sub

    Public Sub PutText(ByVal addr As Integer, ByVal text As String)
        For i As Integer = 0 To text.Length - 1
            Put(addr + i, Asc(text(i)), 1)
        Next
    End Sub

    ''' <summary>
    ''' Adds a record after the last: its code, then the first and the second month, day, year,
    ''' hour and minute. Returns its offset.
    ''' </summary>
    Public Function AddEvent(ByVal code As Integer, ByVal first() As Integer, ByVal second() As Integer) As Integer
        Dim x As Integer = Data.Count
        Put(x + 31, 0, 1)
        Put(x, code, 1)
        PutBytes(x + 1, first)
        PutBytes(x + 6, second)
        Return x
    End Function

    Public Function Save(ByVal fileName As String) As String
        File.WriteAllBytes(fileName, Data.ToArray())
        Return fileName
    End Function
End Class
