Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Peltabex.mod_Tools

''' <summary>
''' The general helpers of mod_Tools whose rules the device polling, the day tables and the
''' tariff split rest on.
''' </summary>
Public Class ToolsTests

    ' A reply as the transport hands it over: one character per byte.
    Private Shared Function RawReply(hex As String) As String
        Dim Uitvoer As String = ""
        For i = 1 To hex.Length Step 2
            Uitvoer &= ChrW(Convert.ToInt32(Mid(hex, i, 2), 16))
        Next
        Return Uitvoer
    End Function

    Private Shared Function CallPrivate(moduleName As String, method As String, ParamArray args() As Object) As Object
        Dim t = GetType(Peltabex.mod_Tools).Assembly.GetType("Peltabex." & moduleName)
        Return t.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub SolarEdgeModbusFrameIsBuiltAcceptedAndRead()
        ' The request every SolarEdge poll sends, with its Modbus CRC low byte first.
        Assert.Equal("EBAD", CRC16("01039C40007A"))
        Assert.Equal("C5CD", CRC16("01030000000A"))

        ' 01 03 F4 + 122 registers + CRC. Register 40005 holds "SolarEdge", 40053 the serial,
        ' 40094 the total energy in Wh; 40104 = 4 makes the CRC's high byte 02, below 10 hex.
        Dim data(243) As Byte
        System.Text.Encoding.ASCII.GetBytes("SolarEdge").CopyTo(data, 8)
        System.Text.Encoding.ASCII.GetBytes("7E1234AB").CopyTo(data, 104)
        data(187) = &H12 : data(188) = &HD6 : data(189) = &H87
        data(207) = 4
        Dim body = "0103F4" & BitConverter.ToString(data).Replace("-", "")
        Dim reply = AscToHex(RawReply(body & CRC16(body)))
        Assert.Equal(498, reply.Length)

        Assert.True(CBool(CallPrivate("SolarEdge", "CheckDataSolarEdge", 0, reply)))
        Assert.False(CBool(CallPrivate("SolarEdge", "CheckDataSolarEdge", 0, body & "0000")))

        GetType(Peltabex.mod_Tools).Assembly.GetType("Peltabex.SolarEdge").GetField("Buffer", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, reply)
        Assert.Equal("SolarEdge", CallPrivate("SolarEdge", "GetData", 40005, 0))
        Assert.Equal("7E1234AB", CallPrivate("SolarEdge", "GetData", 40053, 0))
        Assert.Equal("1234.567", CallPrivate("SolarEdge", "GetData", 40094, 0))
    End Sub

    <Fact>
    Public Sub GroWattFrameCrcMatchesTheReplyCheck()
        ' Sum of each byte XOR its position: 3F+22+03+31+57+05 = F1.
        Assert.Equal("00F1", CRCGroWatt("3F2301325300"))

        ' A search reply: header, 10 serial characters, CRC; serial read as GroWatt.vb does.
        Dim body = "3F230132530A" & AscToHex("AB12345678") & "FEFF"
        Dim reply = AscToHex(RawReply(body & CRCGroWatt(body)))
        Assert.True(CBool(CallPrivate("GroWatt", "ChecksumDataGroWatt", 0, reply)))
        Assert.False(CBool(CallPrivate("GroWatt", "ChecksumDataGroWatt", 0, body & "0000")))
        Assert.Equal("AB12345678", HexToText(Mid(reply, 13, 20), True))
    End Sub

    <Fact>
    Public Sub SoladinAndMastervoltBytesKeepTheirValues()
        ' Soladin B6 reply: little-endian fields, last byte the sum of the others.
        Dim b(30) As Integer
        b(2) = &H11 : b(4) = &HB6
        b(8) = &H14 : b(9) = &H8                     ' 2068 -> 206.8 V
        b(20) = &H39 : b(21) = &H30 : b(22) = &H0     ' 12345 -> 123.45 kWh
        b(23) = &HF0
        Dim sum = 0
        Dim hex = ""
        For i = 0 To 29
            sum += b(i)
            hex &= b(i).ToString("X2")
        Next
        hex &= (sum Mod 256).ToString("X2")
        Dim reply = AscToHex(RawReply(hex))
        Assert.Equal(hex, reply)
        Assert.True(CBool(CallPrivate("Soladin600", "CheckDataSoladin600", 0, reply)))
        Assert.Equal(206.8, HexNaarDec(Mid(reply, 17, 4), True) / 10)
        Assert.Equal(123.45, HexNaarDec(Mid(reply, 41, 6), True) / 100)
        Assert.Equal(240L, HexNaarDec(Mid(reply, 47, 2), True))

        ' Mastervolt builds its checksum byte with Chr, which maps 80-9F through code page 1252.
        Assert.Equal("008080", CallPrivate("Mastervolt", "ChecksumDataMastervolt", "0080"))
        Assert.Equal("0000FFFFC1000000BF", CallPrivate("Mastervolt", "ChecksumDataMastervolt", "0000FFFFC1000000"))
    End Sub

    <Fact>
    Public Sub OK4ReplyTextLeavesChecksumOut()
        ' "S6=123456" CR and the checksum byte with its high bit set: the fields stay in place.
        Dim text = HexToText(AscToHex("S6=123456" & vbCr & ChrW(&HB7)), False)
        Assert.Equal("S6=123456", text)
        Assert.Equal(&HABCDL, HexNaarDec(Right(HexToText(AscToHex("W42=00ABCD" & ChrW(&HC8)), False), 4), False))
        Assert.Equal("", HexToText(Nothing, False))
    End Sub

    <Fact>
    Public Sub StringToDoubleReadsBothDecimalSeparators()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("nl-NL")
            Assert.Equal(1.5, StringToDouble("1.5"))
            Assert.Equal(1.5, StringToDouble("1,5"))
            Assert.Equal(2.25, StringToDouble(2.25))
            Assert.Equal(0.0, StringToDouble(""))
            Assert.Equal(0.0, StringToDouble(Nothing))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CalendarRules()
        Assert.Equal(365, IsLeapYear(2024))
        Assert.Equal(364, IsLeapYear(2023))
        Assert.Equal(364, IsLeapYear(1900))

        ' Weekend days and Dutch public holidays keep the low tariff all day.
        For Each Yymmdd In {"240101", "240401", "240427", "240509", "240520", "241225", "241226", "240106", "130430"}
            Assert.True(IsHoliday(Yymmdd), Yymmdd)
        Next
        For Each Yymmdd In {"240102", "240329", "240430", "241231", "0", ""}
            Assert.False(IsHoliday(Yymmdd), Yymmdd)
        Next

        Assert.Equal(New Date(2024, 2, 29), StringToDate("240229", True))
        Assert.Equal("240101", Format(StringToDate("231231", True).AddDays(1), "yyMMdd"))
        ' The "0" of an empty table stops the day-by-day loops at today.
        Assert.Equal(Today, StringToDate("0", True))
    End Sub

End Class
