Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports System.Drawing.Text

''' <summary>
''' General helpers used all over the program: the debug log and waiting, conversions, the hex
''' strings and checksums of the device protocols, calendar rules, files and fonts.
''' </summary>
Module mod_Tools

#Region "Log and waiting"

    Private ReadOnly DebugFileLock As New Object

    ''' <summary>
    ''' Appends one line to DATA\Debug.dat when debug mode is on (StrGeneral(GEN.DebugMode) = "1")
    ''' or when ForceSave is True; otherwise nothing is written. Each line starts with the date and
    ''' time, as 003 writes its own lines to the same file. An empty text writes an empty line.
    ''' A failing write is dropped: logging never stops the caller.
    ''' </summary>
    Public Sub SaveDebugText(ByVal Tekst As String, Optional ByVal ForceSave As Boolean = False)
        Try
            If Not ForceSave And StrGeneral(GEN.DebugMode) <> "1" Then Exit Sub
            ' Several threads log (Mod_Threading), so one writer at a time.
            SyncLock DebugFileLock
                Using FileWriter As New StreamWriter(DebugDatFile, True)
                    If Tekst = vbNullString Then
                        FileWriter.WriteLine()
                    Else
                        FileWriter.WriteLine(Format(Now, "dd-MM-yy HH:mm:ss") & " Peltabex: " & Tekst.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
                    End If
                End Using
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Waits Milliseconden ms. DoEventsIfEnabled keeps the windows alive (Application.DoEvents)
    ''' while BlDoEventsEnabled is on; DoEventsAlways does so whatever that flag says. With both
    ''' False the thread just sleeps.
    ''' </summary>
    Public Sub Sleep(ByVal Milliseconden As Integer, Optional ByVal DoEventsIfEnabled As Boolean = False, Optional ByVal DoEventsAlways As Boolean = False)
        If Not DoEventsIfEnabled And Not DoEventsAlways Then
            If Milliseconden > 0 Then System.Threading.Thread.Sleep(Milliseconden)
            Exit Sub
        End If
        Dim EindTijd As DateTime = DateTime.Now.AddMilliseconds(Milliseconden)
        Do
            If DoEventsAlways Or (DoEventsIfEnabled And BlDoEventsEnabled) Then Application.DoEvents()
            Dim Rest As Double = (EindTijd - DateTime.Now).TotalMilliseconds
            If Rest <= 0 Then Exit Do
            System.Threading.Thread.Sleep(CInt(Math.Min(10, Math.Ceiling(Rest))))
        Loop
    End Sub

#End Region

#Region "Conversions"

    ''' <summary>
    ''' Reads a number written with a decimal point or a decimal comma, whatever the culture:
    ''' "1.5" and "1,5" both give 1.5. Nothing, "" and text that is no number give 0; text that
    ''' starts with a number gives that number, as Val does.
    ''' </summary>
    Public Function StringToDouble(ByVal Waarde As String) As Double
        If Waarde Is Nothing Then Return 0
        Dim Tekst As String = Waarde.Trim().Replace(",", ".")
        Dim Uitkomst As Double
        If Double.TryParse(Tekst, NumberStyles.Float, CultureInfo.InvariantCulture, Uitkomst) Then Return Uitkomst
        Return Val(Tekst)
    End Function

    ''' <summary>
    ''' 1 for True and 0 for False. The database functions return True on failure, so adding
    ''' their results counts the failures.
    ''' </summary>
    Public Function BoolToInt(ByVal Waarde As Boolean) As Integer
        If Waarde Then Return 1 Else Return 0
    End Function

    ''' <summary>
    ''' Turns a yyMMdd text into that day (20yy), at midnight. Every caller passes a date kept as
    ''' yyMMdd; the flag is passed True, and False once (the sun times of a day), and no caller
    ''' reads a difference, so both give the same day. Text that is no yyMMdd date, such as the
    ''' "0" that GetLowestValueFromColumn gives for an empty table, gives today, so the loops that
    ''' step day by day up to today stop.
    ''' </summary>
    Public Function StringToDate(ByVal Datum As String, ByVal DagAlleen As Boolean) As Date
        Dim Dag As Date
        If LeesDatum(Datum, Dag) Then Return Dag
        Return Today
    End Function

    Private Function LeesDatum(ByVal Datum As String, ByRef Dag As Date) As Boolean
        If Datum Is Nothing Then Return False
        Datum = Datum.Trim()
        If Datum.Length <> 6 Then Return False
        For Each Teken As Char In Datum
            If Not Char.IsDigit(Teken) Then Return False
        Next
        Dim Jaar As Integer = 2000 + CInt(Datum.Substring(0, 2))
        Dim Maand As Integer = CInt(Datum.Substring(2, 2))
        Dim DagNummer As Integer = CInt(Datum.Substring(4, 2))
        If Maand < 1 Or Maand > 12 Then Return False
        If DagNummer < 1 Or DagNummer > Date.DaysInMonth(Jaar, Maand) Then Return False
        Dag = New Date(Jaar, Maand, DagNummer)
        Return True
    End Function

    ''' <summary>
    ''' Counts how often Zoek stands in Tekst (non-overlapping). Nothing or "" gives 0.
    ''' </summary>
    Public Function CountOccurences(ByVal Tekst As String, ByVal Zoek As String) As Integer
        If Tekst = vbNullString Or Zoek = vbNullString Then Return 0
        Dim Aantal As Integer = 0
        Dim Positie As Integer = Tekst.IndexOf(Zoek, StringComparison.Ordinal)
        While Positie >= 0
            Aantal += 1
            Positie = Tekst.IndexOf(Zoek, Positie + Zoek.Length, StringComparison.Ordinal)
        End While
        Return Aantal
    End Function

    ''' <summary>
    ''' Field number Nummer (counted from 1) of Tekst split on Scheidingsteken: for "a;b;c", 2 gives
    ''' "b". A field that is not there gives "".
    ''' </summary>
    Public Function PlukSubstring(ByVal Tekst As String, ByVal Nummer As Integer, ByVal Scheidingsteken As String) As String
        If Tekst Is Nothing Or Nummer < 1 Then Return ""
        Dim Velden() As String = Tekst.Split(New String() {Scheidingsteken}, StringSplitOptions.None)
        If Nummer > Velden.Length Then Return ""
        Return Velden(Nummer - 1)
    End Function

#End Region

#Region "Protocol bytes"

    ''' <summary>
    ''' Two upper-case hex digits for each character, the character taken as one byte (0-255):
    ''' Chr(200) and ChrW(200) both give "C8", so replies read from a port and bytes made with Chr
    ''' give the same hex.
    ''' </summary>
    Public Function AscToHex(ByVal Tekst As String) As String
        If Tekst Is Nothing Then Return ""
        Dim Uitvoer As New System.Text.StringBuilder(Tekst.Length * 2)
        For Each Teken As Char In Tekst
            Dim Code As Integer = AscW(Teken)
            ' Chr maps 128-159 through code page 1252 (Chr(128) is the euro sign); Asc maps back.
            If Code > 255 Then Code = Asc(Teken) And &HFF
            Uitvoer.Append(Code.ToString("X2"))
        Next
        Return Uitvoer.ToString()
    End Function

    ''' <summary>
    ''' The number in a hex text. With Swap the bytes (pairs of digits) are in little-endian order,
    ''' least significant first, as the Soladin, Windmaster and Mastervolt replies carry them:
    ''' "3412" gives &amp;H1234. Without Swap the text is read as written (big-endian). Nothing, ""
    ''' and text that is no hex give 0.
    ''' </summary>
    Public Function HexNaarDec(ByVal Hex As String, ByVal Swap As Boolean) As Long
        If Hex Is Nothing Then Return 0
        Hex = Hex.Trim()
        If Hex = "" Then Return 0
        If Swap Then
            If Hex.Length Mod 2 = 1 Then Hex = "0" & Hex
            Dim Omgedraaid As String = ""
            For Positie As Integer = Hex.Length - 2 To 0 Step -2
                Omgedraaid &= Hex.Substring(Positie, 2)
            Next
            Hex = Omgedraaid
        End If
        Dim Uitkomst As Long
        If Long.TryParse(Hex, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, Uitkomst) Then Return Uitkomst
        Return 0
    End Function

    ''' <summary>
    ''' The same number as HexNaarDec, under the name the checksum and register code uses.
    ''' </summary>
    Public Function HexToDec(ByVal Hex As String, ByVal Swap As Boolean) As Long
        Return HexNaarDec(Hex, Swap)
    End Function

    ''' <summary>
    ''' The readable text in a hex string: each byte that is a printable ASCII character (32-126) is
    ''' kept, other bytes (NUL padding, CR, a checksum byte with its high bit set) are left out, so
    ''' the OK4 fields stand at fixed positions. TrimText also removes spaces at both ends.
    ''' Nothing gives "".
    ''' </summary>
    Public Function HexToText(ByVal Hex As String, ByVal TrimText As Boolean) As String
        Dim Uitvoer As String = ""
        For Each Waarde As Integer In HexToBytes(Hex)
            If Waarde >= 32 And Waarde <= 126 Then Uitvoer &= ChrW(Waarde)
        Next
        If TrimText Then Uitvoer = Uitvoer.Trim()
        Return Uitvoer
    End Function

    ''' <summary>
    ''' Every byte of a hex string as one character. TrimText removes the NUL padding and spaces
    ''' around the text, as Modbus string registers are padded: "536F6C61724564676500" gives
    ''' "SolarEdge".
    ''' </summary>
    Public Function HexToAscii(ByVal Hex As String, ByVal TrimText As Boolean) As String
        Dim Uitvoer As String = ""
        For Each Waarde As Integer In HexToBytes(Hex)
            Uitvoer &= ChrW(Waarde)
        Next
        If TrimText Then Uitvoer = Uitvoer.Trim(ChrW(0), " "c)
        Return Uitvoer
    End Function

    ''' <summary>
    ''' The Modbus RTU CRC (polynomial A001, start FFFF) of the bytes in a hex string, as the four
    ''' hex digits that follow the frame: low byte first. "01030000000A" gives "C5CD".
    ''' </summary>
    Public Function CRC16(ByVal Hex As String) As String
        Dim Crc As Integer = &HFFFF
        For Each Waarde As Integer In HexToBytes(Hex)
            Crc = Crc Xor Waarde
            For Bit As Integer = 1 To 8
                If (Crc And 1) = 1 Then
                    Crc = (Crc >> 1) Xor &HA001
                Else
                    Crc >>= 1
                End If
            Next
        Next
        Return (Crc And &HFF).ToString("X2") & ((Crc >> 8) And &HFF).ToString("X2")
    End Function

    ''' <summary>
    ''' The check of the GroWatt "3F 23" frames: the sum of every byte XOR its position (counted
    ''' from 0, the 3F), kept to 16 bits, as four upper-case hex digits, high byte first, which is
    ''' how the two CRC bytes of a reply read after AscToHex.
    ''' </summary>
    Public Function CRCGroWatt(ByVal Hex As String) As String
        Dim Som As Integer = 0
        Dim Positie As Integer = 0
        For Each Waarde As Integer In HexToBytes(Hex)
            Som = (Som + (Waarde Xor (Positie And &HFF))) And &HFFFF
            Positie += 1
        Next
        Return Som.ToString("X4")
    End Function

    ''' <summary>
    ''' The bytes of a hex string, two digits each. A pair that is no hex is skipped; a last single
    ''' digit is ignored.
    ''' </summary>
    Private Function HexToBytes(ByVal Hex As String) As List(Of Integer)
        Dim Bytes As New List(Of Integer)
        If Hex Is Nothing Then Return Bytes
        For Positie As Integer = 0 To Hex.Length - 2 Step 2
            Dim Waarde As Integer
            If Integer.TryParse(Hex.Substring(Positie, 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, Waarde) Then Bytes.Add(Waarde)
        Next
        Return Bytes
    End Function

#End Region

#Region "Calendar"

    ''' <summary>
    ''' The last zero-based day index of the year, as the day tables are read: 365 for a leap year
    ''' (366 days), otherwise 364.
    ''' </summary>
    Public Function IsLeapYear(ByVal Jaar As Integer) As Integer
        If (Jaar Mod 4 = 0 And Jaar Mod 100 <> 0) Or Jaar Mod 400 = 0 Then Return 365
        Return 364
    End Function

    ''' <summary>
    ''' True for a yyMMdd day on which the low tariff (T1) holds all day: Saturdays, Sundays and
    ''' the Dutch public holidays (New Year's Day, Easter Monday, King's Day - Queen's Day,
    ''' 30 April, before 2014 - Ascension Day, Whit Monday, Christmas Day and Boxing Day).
    ''' Text that is no yyMMdd date gives False.
    ''' </summary>
    Public Function IsHoliday(ByVal Datum As String) As Boolean
        Dim Dag As Date
        If Not LeesDatum(Datum, Dag) Then Return False
        If Dag.DayOfWeek = DayOfWeek.Saturday Or Dag.DayOfWeek = DayOfWeek.Sunday Then Return True

        Dim Pasen As Date = Paaszondag(Dag.Year)
        Dim Koningsdag As Date = If(Dag.Year < 2014, New Date(Dag.Year, 4, 30), New Date(Dag.Year, 4, 27))
        Dim Feestdagen() As Date = {New Date(Dag.Year, 1, 1), Pasen.AddDays(1), Koningsdag, Pasen.AddDays(39),
                                    Pasen.AddDays(50), New Date(Dag.Year, 12, 25), New Date(Dag.Year, 12, 26)}
        Return Array.IndexOf(Feestdagen, Dag) >= 0
    End Function

    ''' <summary>
    ''' Easter Sunday of a Gregorian year (the anonymous Gregorian algorithm).
    ''' </summary>
    Private Function Paaszondag(ByVal Jaar As Integer) As Date
        Dim a As Integer = Jaar Mod 19
        Dim b As Integer = Jaar \ 100
        Dim c As Integer = Jaar Mod 100
        Dim d As Integer = b \ 4
        Dim e As Integer = b Mod 4
        Dim f As Integer = (b + 8) \ 25
        Dim g As Integer = (b - f + 1) \ 3
        Dim h As Integer = (19 * a + b - d - g + 15) Mod 30
        Dim i As Integer = c \ 4
        Dim k As Integer = c Mod 4
        Dim l As Integer = (32 + 2 * e + 2 * i - h - k) Mod 7
        Dim m As Integer = (a + 11 * h + 22 * l) \ 451
        Dim Maand As Integer = (h + l - 7 * m + 114) \ 31
        Dim DagNummer As Integer = ((h + l - 7 * m + 114) Mod 31) + 1
        Return New Date(Jaar, Maand, DagNummer)
    End Function

#End Region

#Region "Files and fonts"

    ''' <summary>
    ''' Deletes a folder with everything in it. A missing folder or a failure is ignored.
    ''' </summary>
    Public Sub KillDirTree(ByVal DelFolder As String)
        Try
            My.Computer.FileSystem.DeleteDirectory(DelFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch MyExc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes Tekst as it is (no line end added) to Bestand, appended with Toevoegen, otherwise
    ''' replacing the file.
    ''' </summary>
    Public Sub WriteToSPFile(ByVal Tekst As String, ByVal Bestand As String, ByVal Toevoegen As Boolean)
        Try
            Using FileWriter As New StreamWriter(Bestand, Toevoegen)
                FileWriter.Write(Tekst)
            End Using
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Bestand, False)
        End Try
    End Sub

    ' The family each font file brought into PFC, so that a file is added only once.
    Private ReadOnly GeladenLettertypen As New Dictionary(Of String, FontFamily)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The font of a TrueType file: the file is loaded into PFC (once) and its family, kept in
    ''' NewFont_FF, gives the font in the asked style (regular when the family has no such style).
    ''' A missing or unreadable file gives the system's monospace font.
    ''' </summary>
    Public Function CreateFont(ByVal Bestand As String, ByVal Stijl As FontStyle, ByVal Grootte As Single, ByVal Eenheid As GraphicsUnit) As Font
        Try
            If My.Computer.FileSystem.FileExists(Bestand) Then
                If PFC Is Nothing Then PFC = New PrivateFontCollection
                If Not GeladenLettertypen.TryGetValue(Bestand, NewFont_FF) Then
                    Dim Bekend As New List(Of String)
                    For Each Familie As FontFamily In PFC.Families
                        Bekend.Add(Familie.Name)
                    Next
                    PFC.AddFontFile(Bestand)
                    NewFont_FF = Nothing
                    For Each Familie As FontFamily In PFC.Families
                        If Not Bekend.Contains(Familie.Name) Then NewFont_FF = Familie
                    Next
                    If NewFont_FF IsNot Nothing Then GeladenLettertypen(Bestand) = NewFont_FF
                End If
                If NewFont_FF IsNot Nothing Then
                    If Not NewFont_FF.IsStyleAvailable(Stijl) Then Stijl = FontStyle.Regular
                    Return New Font(NewFont_FF, Grootte, Stijl, Eenheid)
                End If
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Bestand, False)
        End Try
        Return New Font(FontFamily.GenericMonospace, Grootte, Stijl, Eenheid)
    End Function

#End Region

End Module
