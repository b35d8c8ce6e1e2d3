Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Writes the SolarLog files of the web page in DATA\Solarlog\ and queues them for upload. The
''' formats are the ones the import in Database.3/4/5 reads back when a database is rebuilt from
''' that folder: base_vars.js ([General], [Inverter], [LCD], [Solarboiler], [SmartMeter] sections
''' and the SolarLog "var" lines), days_hist.js and days.js (da[dx++]="dd.MM.yy|Wh;peak|..."),
''' min&lt;yyMMdd&gt;.js and min_day.js (m[mi++]="dd.MM.yy HH:mm:00|...", the layout of
''' Mod_Threading.RebuildMinXXXXXXjs).
''' </summary>
Module mod_SolarLog

    ''' <summary>
    ''' Writes every SolarLog file and queues each for upload. With WithMinuteFiles False (after
    ''' RebuildMinXXXXXXjs, which has just written and queued the minute files) today's min_day.js
    ''' and min&lt;yyMMdd&gt;.js are left alone.
    ''' </summary>
    Public Sub CreateAllSolarlogData(ByVal WithMinuteFiles As Boolean)
        If blCreateSolarLogData Then Exit Sub
        blCreateSolarLogData = True
        Try
            If Not Directory.Exists(SolarLogDirectory) Then Directory.CreateDirectory(SolarLogDirectory)
            For Each SolarLogFile As String In {"base_vars.js", "days_hist.js", "days.js", "months.js", "years.js", "min_cur.js", "banner.html"}
                FillSolarlogQueue(SolarLogFile)
            Next
            If WithMinuteFiles Then
                FillSolarlogQueue("min_day.js")
                FillSolarlogQueue("min" & GetToday() & ".js")
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        blCreateSolarLogData = False
    End Sub

    ''' <summary>
    ''' Rebuilds the named file from the database and the current values, then queues it for
    ''' upload. A file only written when it has data (a min&lt;yyMMdd&gt;.js of a day without
    ''' minutes) is not queued.
    ''' </summary>
    Public Sub FillSolarlogQueue(ByVal FileName As String)
        Dim Content As String = Nothing
        Try
            Select Case FileName.ToLower
                Case "base_vars.js"
                    Content = MakeBaseVarsJs()
                Case "days_hist.js"
                    Content = MakeDaysJs("000000")
                Case "days.js"
                    Content = MakeDaysJs(Format(Now.AddDays(-30), "yyMMdd"))
                Case "months.js"
                    Content = MakeMonthsYearsJs(False)
                Case "years.js"
                    Content = MakeMonthsYearsJs(True)
                Case "min_cur.js"
                    Content = MakeMinCurJs()
                Case "min_day.js"
                    Content = MakeMinuteJs(GetToday())
                Case "banner.html"
                    Content = MakeBannerHtml()
                Case Else
                    ' min<yyMMdd>.js
                    If FileName.ToLower Like "min######.js" Then
                        Content = MakeMinuteJs(Mid(FileName, 4, 6))
                        If Content = "" Then Content = Nothing
                    Else
                        SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": unknown file " & FileName, False)
                    End If
            End Select
            If Content IsNot Nothing Then
                Using Writer As New StreamWriter(SolarLogDirectory & FileName, False)
                    Writer.Write(Content)
                End Using
                FillFTPQueue(FileName)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & FileName & "): " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes peltabex.js and/or peltabex.php (Gen.FTPTransferPeltabexJS / FTPTransferPeltabexPHP)
    ''' with the current inverter data in the form of the web server's jsongetinverterdata reply,
    ''' and queues them.
    ''' </summary>
    Public Sub MakePeltabexScripts()
        Try
            If StrGeneral(26) <> "1" And StrGeneral(27) <> "1" Then Exit Sub
            Dim Json As String = JsonWebCommand("jsongetinverterdata")
            If StrGeneral(26) = "1" Then
                Using Writer As New StreamWriter(SolarLogDirectory & "peltabex.js", False)
                    Writer.Write("var PeltabexData = " & Json & ";" & vbLf)
                End Using
                FillFTPQueue("peltabex.js")
            End If
            If StrGeneral(27) = "1" Then
                Using Writer As New StreamWriter(SolarLogDirectory & "peltabex.php", False)
                    Writer.Write("<?php header('Content-Type: application/json'); ?>" & Json & vbLf)
                End Using
                FillFTPQueue("peltabex.php")
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills in the SolarLog settings that are missing: chart start and end hour per month and the
    ''' monthly share of the year's yield (from the location, by Frm_parameters.CalculateSollMonth)
    ''' and the yearly yield per kWp. The installed power (AnlagenKWP) is always taken again from the
    ''' inverters, and the power and start date shown on the page only when still empty. Then the
    ''' row is saved.
    ''' </summary>
    Public Sub CalculateSolarLogData()
        Try
            If StrSolarLog(0) = "" Then StrSolarLog(0) = "0"
            ' The missing lists come from the location; a list already set is kept.
            If Len(StrSolarLog(1)) < 5 Or Len(StrSolarLog(2)) < 5 Or Len(StrSolarLog(3)) < 5 Then
                Dim Kept As String() = {StrSolarLog(1), StrSolarLog(2), StrSolarLog(3)}
                Call Frm_parameters.CalculateSollMonth()
                For Index As Integer = 1 To 3
                    If Len(Kept(Index - 1)) >= 5 Then StrSolarLog(Index) = Kept(Index - 1)
                Next
            End If
            If StrSolarLog(4) = "" Then StrSolarLog(4) = "900"

            Dim ConnectedWp As Double = 0
            For Inverter As Integer = 0 To FORPvSys
                ConnectedWp += Val(StrInverter(Inverter, 14)) + Val(StrInverter(Inverter, 15)) + Val(StrInverter(Inverter, 16))
            Next
            If ConnectedWp > 0 Then
                StrSolarLog(18) = ConnectedWp.ToString("F0")
                If StrSolarLog(11) = "" Then StrSolarLog(11) = StrSolarLog(18) & " Wp."
                ' StrInverter(0, 9) holds the start date as ddMMyyyy.
                If StrSolarLog(12) = "" And Len(StrInverter(0, 9)) = 8 Then StrSolarLog(12) = Mid(StrInverter(0, 9), 1, 2) & "." & Mid(StrInverter(0, 9), 3, 2) & "." & Mid(StrInverter(0, 9), 5, 4)
            End If
            UpdateSolarLogDatabase()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Mod_Threading.RebuildMinXXXXXXjs on its own thread, so the window stays usable while
    ''' every min&lt;yyMMdd&gt;.js is written again. A rebuild already running is not started twice.
    ''' </summary>
    Public Sub ThreadRebuildMinXXXXXXjs()
        Try
            If BlRebuildJSFilesActive Then Exit Sub
            Dim Rebuild As New Mod_Threading
            Dim RebuildThread As New Thread(AddressOf Rebuild.RebuildMinXXXXXXjs)
            RebuildThread.IsBackground = True
            RebuildThread.SetApartmentState(ApartmentState.STA)
            RebuildThread.Start()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Uploads SolarLog\FileName to the FTP address of the settings (StrGeneral(12), with login
    ''' StrGeneral(13)/(14) and the FTP options), or copies it when the address is a drive or UNC
    ''' path, the way PeltabexWebServices uploads. True when it arrived.
    ''' </summary>
    Public Function FTPUp(ByVal FileName As String) As Boolean
        Dim Destination As String = StrGeneral(12) & FileName
        Try
            If Mid(Destination, 2, 1) = ":" Or Mid(Destination, 1, 2) = "\\" Then
                FileCopy(SolarLogDirectory & FileName, Destination)
                Return True
            End If
            Dim Data As Byte() = File.ReadAllBytes(SolarLogDirectory & FileName)
            Dim Ftp As FtpWebRequest = DirectCast(WebRequest.Create(New Uri(Destination)), FtpWebRequest)
            Ftp.Credentials = New NetworkCredential(StrGeneral(13), StrGeneral(14))
            Ftp.Method = WebRequestMethods.Ftp.UploadFile
            Ftp.UseBinary = (StrGeneral(22) = "1")
            Ftp.UsePassive = (StrGeneral(23) = "1")
            Ftp.KeepAlive = (StrGeneral(24) = "1")
            If Val(StrGeneral(25)) > 0 Then Ftp.Timeout = CInt(Val(StrGeneral(25)))
            Ftp.ContentLength = Data.Length
            Using Stream As Stream = Ftp.GetRequestStream()
                Stream.Write(Data, 0, Data.Length)
            End Using
            Using Response As FtpWebResponse = DirectCast(Ftp.GetResponse(), FtpWebResponse)
            End Using
            Return True
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Destination & "): " & ex.Message, False)
            Return False
        End Try
    End Function

#Region "File contents"

    Private Function GetToday() As String
        If Len(StrToday) = 6 Then Return StrToday
        Return Format(Now, "yyMMdd")
    End Function

    ''' <summary>
    ''' One section per table row, "Name = 'value'" per column and a blank line after each row;
    ''' then the Solarlog table as SolarLog "var" lines. The sections sit in a comment, so the file
    ''' stays valid JavaScript for the web page.
    ''' </summary>
    Private Function MakeBaseVarsJs() As String
        Dim Text As String = "/*" & vbLf
        Text &= TableSections("Gen", "General")
        Text &= TableSections("Inverter", "Inverter")
        Text &= TableSections("LCD", "LCD")
        Text &= TableSections("Solarboiler", "Solarboiler")
        Text &= TableSections("SmartMeter", "SmartMeter")
        Text &= "*/" & vbLf
        Text &= "var AnlagenKWP=" & StrSolarLog(18) & vbLf
        Text &= "var time_start=new Array(" & StrSolarLog(1) & ")" & vbLf
        Text &= "var time_end=new Array(" & StrSolarLog(2) & ")" & vbLf
        Text &= "var sollMonth=new Array(" & StrSolarLog(3) & ")" & vbLf
        Text &= "var SollYearKWP=" & StrSolarLog(4) & vbLf
        Dim Names As String() = {"HPTitel", "HPBetreiber", "HPEmail", "HPStandort", "HPModul", "HPWR", "HPLeistung", "HPInbetrieb", "HPAusricht", "BannerZeile1", "BannerZeile2", "BannerZeile3", "BannerLink"}
        For Index As Integer = 0 To Names.Length - 1
            Text &= "var " & Names(Index) & "=""" & Replace(StrSolarLog(Index + 5), """", "'") & """" & vbLf
        Next
        Return Text
    End Function

    Private Function TableSections(ByVal Table As String, ByVal Section As String) As String
        Dim Text As String = ""
        BlDatabasePending = True
        OpenDatabase()
        Dim Command As New OleDbCommand("SELECT * FROM " & Table, conDatabase)
        Dim Reader As OleDbDataReader = Command.ExecuteReader()
        Try
            While Reader.Read()
                Text &= "[" & Section & "]" & vbLf
                For Column As Integer = 0 To Reader.FieldCount - 1
                    Text &= Reader.GetName(Column) & " = '" & Convert.ToString(Reader(Column)).Replace(vbCr, " ").Replace(vbLf, " ") & "'" & vbLf
                Next
                Text &= vbLf
            End While
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Table & "): " & ex.Message, False)
        End Try
        Reader.Close()
        Reader.Dispose()
        Command.Dispose()
        BlDatabasePending = False
        Return Text
    End Function

    ''' <summary>
    ''' One line per day from FromDay on, newest first: the day, then for a smart meter the
    ''' consumption in Wh for T1;T2, then per inverter the yield in Wh and the peak in W.
    ''' </summary>
    Private Function MakeDaysJs(ByVal FromDay As String) As String
        Dim Days As New SortedList(Of String, String)
        BlDatabasePending = True
        OpenDatabase()
        Dim Command As New OleDbCommand("SELECT * FROM Days", conDatabase)
        Dim Reader As OleDbDataReader = Command.ExecuteReader()
        Try
            Dim Columns As New Dictionary(Of String, Integer)
            For Column As Integer = 0 To Reader.FieldCount - 1
                Columns(Reader.GetName(Column).ToLower) = Column
            Next
            While Reader.Read()
                Dim Dat As String = Convert.ToString(Reader(0))
                If Len(Dat) = 6 AndAlso Dat >= FromDay AndAlso Dat <= GetToday() Then
                    Dim Line As String = "da[dx++]=""" & Mid(Dat, 5, 2) & "." & Mid(Dat, 3, 2) & "." & Mid(Dat, 1, 2)
                    If NumberOfSmartMeters > 0 And Columns.ContainsKey("dailyconsumed_t1") Then
                        Line &= "|" & (Val(Reader(Columns("dailyconsumed_t1"))) * 1000).ToString("F0") & ";" & (Val(Reader(Columns("dailyconsumed_t2"))) * 1000).ToString("F0")
                    End If
                    For Inverter As Integer = 0 To FORPvSys
                        Dim Yield As Double = 0
                        Dim Peak As Double = 0
                        If Columns.ContainsKey("dailyrevt1_" & Inverter) Then
                            Yield = Val(Reader(Columns("dailyrevt1_" & Inverter))) + Val(Reader(Columns("dailyrevt2_" & Inverter)))
                            Peak = Val(Reader(Columns("peak_" & Inverter)))
                        End If
                        Line &= "|" & (Yield * 1000).ToString("F0") & ";" & Peak.ToString("F0")
                    Next
                    Days(Dat) = Line & """"
                End If
            End While
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        Reader.Close()
        Reader.Dispose()
        Command.Dispose()
        BlDatabasePending = False

        Dim Text As String = ""
        For Index As Integer = Days.Count - 1 To 0 Step -1
            Text &= Days.Values(Index) & vbLf
        Next
        Return Text
    End Function

    ''' <summary>
    ''' months.js (mo[mx++]="01.MM.yy|Wh|...") or years.js (ye[yx++]="31.12.yy|Wh|...") from the
    ''' Months and Years tables, newest first, from the month or year of the first day stored.
    ''' </summary>
    Private Function MakeMonthsYearsJs(ByVal Years As Boolean) As String
        Dim Text As String = ""
        Dim FirstDay As String = GetLowestValueFromColumn("Dat", "Days")
        If Len(FirstDay) <> 6 Then Return Text
        Dim Current As Date = StringToDate(FirstDay, True)
        Current = DateSerial(Current.Year, If(Years, 1, Current.Month), 1)
        While Current <= Now
            If Years Then
                Text = "ye[yx++]=""31.12." & Format(Current, "yy") & "|" & GetYieldsFromTable(Current.Year, True) & vbLf & Text
                Current = Current.AddYears(1)
            Else
                Text = "mo[mx++]=""01." & Format(Current, "MM.yy") & "|" & GetYieldsFromTable(CInt(Format(Current, "yyMM")), False) & vbLf & Text
                Current = Current.AddMonths(1)
            End If
        End While
        Return Text
    End Function

    ''' <summary>
    ''' The minutes of one day from the Minutes table, one line per five-minute slot with any value
    ''' above zero, newest first, in the layout RebuildMinXXXXXXjs writes.
    ''' </summary>
    Private Function MakeMinuteJs(ByVal Day As String) As String
        Dim Slots As New SortedList(Of String, String)
        Dim Additional As Integer = 0
        If DoesColumnExist("Minutes", "Consumed_T1") Then Additional = 7
        BlDatabasePending = True
        OpenDatabase()
        Dim Command As New OleDbCommand("SELECT * FROM Minutes WHERE Dat LIKE ?", conDatabase)
        Command.Parameters.AddWithValue("@Dat", Day & "%")
        Dim Reader As OleDbDataReader = Command.ExecuteReader()
        Try
            While Reader.Read()
                Dim Dat As String = Convert.ToString(Reader(0))
                Dim HasValue As Boolean = False
                Dim Line As String = "m[mi++]=""" & Mid(Dat, 5, 2) & "." & Mid(Dat, 3, 2) & "." & Mid(Dat, 1, 2) & " " & Mid(Dat, 7, 2) & ":" & Mid(Dat, 9, 2) & ":00"
                If NumberOfSmartMeters > 0 And Additional > 0 Then
                    Line &= "|" & Val(Reader(6)).ToString("F0") & ";0;" & ((Val(Reader(1)) + Val(Reader(3))) * 1000).ToString("F0")
                    If Val(Reader(6)) > 0 Or Val(Reader(1)) + Val(Reader(3)) > 0 Then HasValue = True
                End If
                For Inverter As Integer = 0 To FORPvSys
                    ' Vac is column 1 of the inverter's block of 15; Pac 2, V1dc 5, P1dc 6,
                    ' V2dc 8, P2dc 9, V3dc 11, P3dc 12, T 14, Eday 15.
                    Dim Block As Integer = 15 * Inverter + Additional
                    Dim Strings As Integer = CInt(Val(StrInverter(Inverter, 13)))
                    For Column As Integer = 1 To 15
                        If Val(Reader(Block + Column)) > 0 Then HasValue = True
                    Next
                    Line &= "|" & Val(Reader(Block + 2)).ToString("F0") & ";" & Val(Reader(Block + 6)).ToString("F0") & ";"
                    If Strings > 1 Then Line &= Val(Reader(Block + 9)).ToString("F0") & ";"
                    If Strings > 2 Then Line &= Val(Reader(Block + 12)).ToString("F0") & ";"
                    Line &= CInt(Val(Reader(Block + 15)) * 1000) & ";" & Val(Reader(Block + 5)).ToString("F0") & ";"
                    If Strings > 1 Then Line &= Val(Reader(Block + 8)).ToString("F0") & ";"
                    If Strings > 2 Then Line &= Val(Reader(Block + 11)).ToString("F0") & ";"
                    Line &= Val(Reader(Block + 14)).ToString("F0")
                Next
                If HasValue Then Slots(Dat) = Line & """"
            End While
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Day & "): " & ex.Message, False)
        End Try
        Reader.Close()
        Reader.Dispose()
        Command.Dispose()
        BlDatabasePending = False

        Dim Text As String = ""
        For Index As Integer = Slots.Count - 1 To 0 Step -1
            Text &= Slots.Values(Index) & vbLf
        Next
        Return Text
    End Function

    ''' <summary>
    ''' The current values: date and time, total AC power, and per inverter AC power, DC power,
    ''' DC voltage and today's yield in Wh; with a smart meter the consumption now.
    ''' </summary>
    Private Function MakeMinCurJs() As String
        Dim Pac As New List(Of String), Pdc As New List(Of String), Udc As New List(Of String), DaySum As New List(Of String)
        Dim TotalPac As Double = 0
        For Inverter As Integer = 0 To FORPvSys
            TotalPac += Val(StrInverter(Inverter, 65))
            Pac.Add(Val(StrInverter(Inverter, 65)).ToString("F0"))
            Pdc.Add((Val(StrInverter(Inverter, 50)) + Val(StrInverter(Inverter, 53)) + Val(StrInverter(Inverter, 56))).ToString("F0"))
            Udc.Add(Val(StrInverter(Inverter, 48)).ToString("F0"))
            DaySum.Add(((Val(StrInverter(Inverter, 62)) + Val(StrInverter(Inverter, 63))) * 1000).ToString("F0"))
        Next
        Dim Text As String = "var Datum=""" & Format(Now, "dd.MM.yy") & """" & vbLf
        Text &= "var Uhrzeit=""" & Format(Now, "HH:mm:ss") & """" & vbLf
        Text &= "var Pac=" & TotalPac.ToString("F0") & vbLf
        Text &= "var aPac=new Array(" & String.Join(",", Pac) & ")" & vbLf
        Text &= "var aPdc=new Array(" & String.Join(",", Pdc) & ")" & vbLf
        Text &= "var aUdc=new Array(" & String.Join(",", Udc) & ")" & vbLf
        Text &= "var aDaySum=new Array(" & String.Join(",", DaySum) & ")" & vbLf
        If NumberOfSmartMeters > 0 Then Text &= "var Consumption=" & Val(StrSmartMeter(35)).ToString("F0") & vbLf
        Return Text
    End Function

    ''' <summary>
    ''' The banner of the page: its three lines and its link (Solarlog table).
    ''' </summary>
    Private Function MakeBannerHtml() As String
        Dim Text As String = "<html><head><meta charset=""utf-8""><title>" & WebUtility.HtmlEncode(StrSolarLog(5)) & "</title></head><body>" & vbLf
        For Line As Integer = 14 To 16
            Text &= "<div>" & WebUtility.HtmlEncode(StrSolarLog(Line)) & "</div>" & vbLf
        Next
        If StrSolarLog(17) <> "" Then Text &= "<a href=""" & WebUtility.HtmlEncode(StrSolarLog(17)) & """>" & WebUtility.HtmlEncode(StrSolarLog(17)) & "</a>" & vbLf
        Return Text & "</body></html>" & vbLf
    End Function

#End Region

End Module
