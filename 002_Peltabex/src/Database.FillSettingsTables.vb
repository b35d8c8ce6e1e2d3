Imports System.Data.OleDb

Partial Module Database
    ''' <summary>
    ''' Counts rows whose Queue value starts with "Domoticz" by reading every row of the reader
    ''' rather than asking for COUNT(*). If reading fails partway, the error is logged and the count
    ''' reached so far is returned.
    ''' </summary>
    Public Function GetNumberOfDomoticzRowsInWebQueue() As Integer
        Dim NoOfItems = 0
        ' BlDatabasePending is raised around each database access in this module and lowered again
        ' before the method returns.
        BlDatabasePending = True
        OpenDatabase()
        Dim selectCommand As New OleDbCommand("SELECT * FROM Webqueue WHERE Queue LIKE 'Domoticz%'", conDatabase)
        Dim Reader As OleDbDataReader = Nothing
        Try
            Reader = selectCommand.ExecuteReader()
            While Reader.Read()
                NoOfItems += 1
            End While
        Catch ex As Exception
            SaveDebugText("Error in GetMinutesFromDatabase: " & ex.Message)
        End Try
        ' Reader stays Nothing when ExecuteReader throws, so this check avoids closing a reader
        ' that never opened.
        If Reader IsNot Nothing Then
            Reader.Close()
            Reader.Dispose()
        End If
        selectCommand.Dispose()
        BlDatabasePending = False
        Return NoOfItems
    End Function
    ''' <summary>
    ''' Returns True once the DELETE runs without error, even if no row matched. A closed connection
    ''' or a failing command leaves the default False.
    ''' </summary>
    Public Function DeleteWebQueue(ByVal WhereData As String) As Boolean
        BlDatabasePending = True
        Try
            OpenDatabase()
            ' OpenDatabase logs its own failures instead of throwing, so the connection state is
            ' checked here before the command is built.
            If conDatabase.State = ConnectionState.Open Then
                Dim selectCommand As New OleDbCommand("DELETE FROM WebQueue WHERE Queue=?", conDatabase)
                ' OleDb binds ? placeholders by position, so "@Queue" is only a label. Leading and
                ' trailing spaces are trimmed from the value before it is bound.
                selectCommand.Parameters.AddWithValue("@Queue", Trim(WhereData))
                Try
                    selectCommand.ExecuteNonQuery()
                    DeleteWebQueue = True
                Catch ex As Exception
                    SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message)
                End Try
                selectCommand.Dispose()
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message)
        End Try
        BlDatabasePending = False
    End Function
    ''' <summary>
    ''' Table, Column and Row are joined into the SQL text as given, while Query is bound as a
    ''' parameter. Returns the first matching value as text, or Nothing when no row matches or an
    ''' error occurs; with ReturnZero set, Nothing or "" becomes "0".
    ''' </summary>
    Public Function GetDataFromDatabase(ByVal Table As String, ByVal Column As String, ByVal Row As String, ByVal Query As String, Optional ByVal ReturnZero As Boolean = False) As String
        Dim returnvalue As String = Nothing
        Dim SqlSTr As String = "SELECT " & Column & " FROM " & Table & " WHERE " & Row & "=?"
        Dim selectCommand As OleDbCommand = Nothing
        Dim Reader As OleDbDataReader = Nothing
        Try
            BlDatabasePending = True
            OpenDatabase()
            selectCommand = New OleDbCommand(SqlSTr, conDatabase)
            ' A Nothing Query is bound as "", so the placeholder always receives a value.
            selectCommand.Parameters.AddWithValue("@Query", If(Query, ""))
            Reader = selectCommand.ExecuteReader()
            Try
                ' The deadline is taken after ExecuteReader, so only the time to fetch the first
                ' row counts toward the 2000 ms limit that triggers CompactDatabase below.
                Dim NewTime As DateTime = Now.AddMilliseconds(2000)
                While Reader.Read()
                    ' Commas become dots, so a value read as "12,5" comes back as "12.5". A DBNull
                    ' value becomes "".
                    returnvalue = Replace(Convert.ToString(Reader(0)), ",", ".")
                    ' Only the first row is used; any further matches are ignored.
                    Exit While
                End While
                If NewTime < Now() Then CompactDatabase()
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlSTr)
            End Try
            ' Application.DoEvents lets the UI process pending messages between database calls.
            Application.DoEvents()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlSTr)
        Finally
            If Reader IsNot Nothing Then
                Reader.Close()
                Reader.Dispose()
            End If
            If selectCommand IsNot Nothing Then selectCommand.Dispose()
            BlDatabasePending = False
        End Try

        If String.IsNullOrEmpty(returnvalue) And ReturnZero Then returnvalue = "0"
        Return returnvalue
    End Function
    ''' <summary>
    ''' Fills the Inverter table, preferring Inverter.csv from BackUpDirectory. ImportCSV's result
    ''' replaces VariablesFoundInBaseVarsJS, which the other Fill methods also read.
    ''' </summary>
    Public Sub FillInverterTable()
        BlDatabasePending = True
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillinInverterTable")
        Dim File As String = BackUpDirectory & "Inverter.csv"
        If My.Computer.FileSystem.FileExists(File) Then
            VariablesFoundInBaseVarsJS = ImportCSV("Inverter", File)
        Else
            Try
                ' base_vars.js is parsed only when VariablesFoundInBaseVarsJS is already True, for
                ' instance after FillGeneralTable found a [General] section. That method therefore
                ' has to run first for this path to be taken.
                If VariablesFoundInBaseVarsJS Then
                    File = SolarLogDirectory & "base_vars.js"
                    Dim txt As String
                    Dim PosEquel As Integer
                    Dim Varname As String = ""
                    Dim VarValue As String = ""
                    Using MyReader As New System.IO.StreamReader(File)
                        While Not MyReader.EndOfStream
                            txt = MyReader.ReadLine
                            ' Section headers must match exactly, including case, with no
                            ' surrounding spaces.
                            If txt = "[Inverter]" Then
                                ' Each [Inverter] section ends at its first blank line. At end of
                                ' file ReadLine returns Nothing, which VB compares equal to "", so
                                ' the last section is flushed as if a blank line followed it.
                                While Len(txt) > 0
                                    txt = MyReader.ReadLine
                                    If txt <> "" Then
                                        ' A line with a single quote gets a closing one appended,
                                        ' so "Name = 'abc" becomes "Name = 'abc'".
                                        If CountOccurences(txt, "'") = 1 Then
                                            txt &= "'"
                                        End If
                                        ' Lines are expected as "name = value" with one space on
                                        ' each side of "=". For "Power = '5000'", "=" is at 7, so
                                        ' the name is Mid(1, 5) = "Power" and the value is Mid(9,
                                        ' 6) = "'5000'".
                                        PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                        Varname &= Mid(txt, 1, PosEquel - 2) & ","
                                        VarValue &= Mid(txt, PosEquel + 2, Len(txt) - (PosEquel + 1)) & ","
                                    Else
                                        ' The blank line closes the section. Names are wrapped as
                                        ' "(a,b)" and trailing commas dropped, one row is written,
                                        ' and the buffers are emptied for the next [Inverter]
                                        ' section.
                                        Varname = "(" & Mid(Varname, 1, Len(Varname) - 1) & ")"
                                        VarValue = Mid(VarValue, 1, Len(VarValue) - 1)
                                        WriteToDatabase("Inverter", VarValue, Varname)
                                        VarValue = ""
                                        Varname = ""
                                    End If
                                End While
                            End If
                        End While
                    End Using
                End If
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " with data in base_vars.js: " & ex.Message & vbCr)
            End Try
        End If
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the Gen table from Gen.csv if present, otherwise from the [General] section of
    ''' base_vars.js, then stamps DatabaseVersion. The VariablesFoundInBaseVarsJS value set here
    ''' decides whether the later Fill methods parse base_vars.js.
    ''' </summary>
    Public Sub FillGeneralTable()
        Dim Sqlstr As String = ""
        BlDatabasePending = True
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillinGeneralTable")
        Dim File As String = BackUpDirectory & "Gen.csv"
        If My.Computer.FileSystem.FileExists(File) Then
            VariablesFoundInBaseVarsJS = ImportCSV("Gen", File)
        Else
            Try
                File = SolarLogDirectory & "base_vars.js"
                Try
                    ' A first pass only looks for the [General] header and sets
                    ' VariablesFoundInBaseVarsJS. A second pass with a fresh reader then parses
                    ' the section.
                    If My.Computer.FileSystem.FileExists(File) Then
                        Dim txt As String
                        Using MyReader As New System.IO.StreamReader(File)
                            While Not MyReader.EndOfStream
                                txt = MyReader.ReadLine
                                If txt = "[General]" Then
                                    VariablesFoundInBaseVarsJS = True
                                    Exit While
                                End If
                            End While
                        End Using
                        If VariablesFoundInBaseVarsJS Then
                            Dim PosEquel As Integer
                            Dim Varname As String = ""
                            Dim VarValue As String = ""
                            Using MyReader As New System.IO.StreamReader(File)
                                While Not MyReader.EndOfStream
                                    txt = MyReader.ReadLine
                                    If txt = "[General]" Then
                                        ' Unlike the Inverter parser, a blank line only ends this
                                        ' loop. All name/value pairs are written together once the
                                        ' whole file has been read.
                                        While Len(txt) > 0
                                            txt = MyReader.ReadLine
                                            If txt <> "" Then
                                                If CountOccurences(txt, "'") = 1 Then
                                                    txt &= "'"
                                                End If
                                                PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                                Dim tmpVarValue As String = Mid(txt, PosEquel + 2, Len(txt) - (PosEquel + 1))
                                                Dim tmpVarName As String = Mid(txt, 1, PosEquel - 2)
                                                ' An empty ShutDownAtSunSet value '' is stored as
                                                ' '0'.
                                                If tmpVarName = "ShutDownAtSunSet" And tmpVarValue = "''" Then 'set Shutdown at sunset off
                                                    tmpVarValue = "'0'"
                                                End If
                                                Varname &= tmpVarName & ","
                                                VarValue &= tmpVarValue & ","
                                                ' When a value equals 13092 once quotes are
                                                ' stripped, the names gathered so far have
                                                ' Tariff1/Tariff2 rewritten to Tariff_T1/Tariff_T2,
                                                ' and Tariff_M2 and ShutDownAtSunSet are appended
                                                ' with '0.00' and '0'. Names read after that line
                                                ' are not rewritten.
                                                If tmpVarValue.Replace("'", "") = "13092" Then
                                                    Varname = Varname.Replace("Tariff1", "Tariff_T1")
                                                    Varname = Varname.Replace("Tariff2", "Tariff_T2")
                                                    Varname &= "Tariff_M2,ShutDownAtSunSet,"
                                                    VarValue &= "'0.00','0',"
                                                End If
                                            End If
                                        End While
                                    End If
                                End While
                            End Using
                            Varname = "(" & Mid(Varname, 1, Len(Varname) - 1) & ")"
                            ' Two characters are cut: the trailing comma and the last value's
                            ' closing quote, which the WriteToDatabase call adds back. For
                            ' example, "'a','b'," becomes "'a','b" and then "'a','b'", so the last
                            ' value must end with a quote.
                            VarValue = Mid(VarValue, 1, Len(VarValue) - 2)
                            WriteToDatabase("Gen", VarValue & "'", Varname)

                            ' Stores the application version with dots removed, so "1.2.3" is
                            ' written as '123', in the row whose ID is '0'.
                            UpdateData("Gen", "DatabaseVersion='" & ApplicationVersion.Replace(".", "") & "'", "ID = '0'")
                        End If
                        BlDatabasePending = False
                    End If
                Catch ex As Exception
                    SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " with data in base_vars.js: " & ex.Message & vbCr)
                End Try
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Sqlstr)
                ' FileSystem.Reset closes any files opened through the VB FileOpen functions.
                FileSystem.Reset()
            End Try

        End If
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the LCD table from LCD.csv if present, otherwise from the [LCD] section of
    ''' base_vars.js when VariablesFoundInBaseVarsJS is set.
    ''' </summary>
    Public Sub FillLCDTable(ByVal Update As Boolean)
        BlDatabasePending = True
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillinLCDTable")

        Dim File As String = BackUpDirectory & "LCD.csv"
        If My.Computer.FileSystem.FileExists(File) Then
            VariablesFoundInBaseVarsJS = ImportCSV("LCD", File)
        Else
            Try
                If VariablesFoundInBaseVarsJS Then
                    File = SolarLogDirectory & "base_vars.js"
                    Dim txt As String
                    Dim PosEquel As Integer
                    Dim Varname As String = ""
                    Dim VarValue As String = ""
                    Using MyReader As New System.IO.StreamReader(File)
                        While Not MyReader.EndOfStream
                            txt = MyReader.ReadLine
                            If txt = "[LCD]" Then
                                ' Pairs are collected until a blank line. No single-quote repair
                                ' is done here, so values must already be balanced. A second [LCD]
                                ' header later in the file would append to the same buffers.
                                While Len(txt) > 0
                                    txt = MyReader.ReadLine
                                    If txt <> "" Then
                                        PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                        Varname &= Mid(txt, 1, PosEquel - 2) & ","
                                        VarValue &= Mid(txt, PosEquel + 2, Len(txt) - (PosEquel + 1)) & ","
                                    End If
                                End While
                            End If
                        End While
                    End Using
                    ' A missing or empty section leaves Varname empty, and nothing is written.
                    If Varname <> "" Then
                        Varname = "(" & Mid(Varname, 1, Len(Varname) - 1) & ")"
                        VarValue = Mid(VarValue, 1, Len(VarValue) - 1)
                        WriteToDatabase("LCD", VarValue, Varname)
                    End If
                End If
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " with data in base_vars.js: " & ex.Message & vbCr)
                FileSystem.Reset()
            End Try
        End If
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Sub
    ''' <summary>
    ''' Follows the same flow for the Solarboiler table: SolarBoiler.csv first, otherwise the
    ''' [Solarboiler] section of base_vars.js, written as a single row.
    ''' </summary>
    Private Sub FillSolarboilerTable()
        BlDatabasePending = True
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillinSolarBoilerTable")
        Dim File As String = BackUpDirectory & "SolarBoiler.csv"
        If My.Computer.FileSystem.FileExists(File) Then
            VariablesFoundInBaseVarsJS = ImportCSV("SolarBoiler", File)
        Else
            Try
                If VariablesFoundInBaseVarsJS Then
                    File = SolarLogDirectory & "base_vars.js"
                    Dim txt As String
                    Dim PosEquel As Integer
                    Dim Varname As String = ""
                    Dim VarValue As String = ""
                    Using MyReader As New System.IO.StreamReader(File)
                        While Not MyReader.EndOfStream
                            txt = MyReader.ReadLine
                            If txt = "[Solarboiler]" Then
                                While Len(txt) > 0
                                    txt = MyReader.ReadLine
                                    If txt <> "" Then
                                        PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                        Varname &= Mid(txt, 1, PosEquel - 2) & ","
                                        VarValue &= Mid(txt, PosEquel + 2, Len(txt) - (PosEquel + 1)) & ","
                                    End If
                                End While
                            End If
                        End While
                    End Using
                    If Len(Varname) > 0 Then
                        Varname = "(" & Mid(Varname, 1, Len(Varname) - 1) & ")"
                        VarValue = Mid(VarValue, 1, Len(VarValue) - 1)
                        WriteToDatabase("Solarboiler", VarValue, Varname)
                    End If
                End If
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " with data in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr)
                FileSystem.Reset()
            End Try
        End If
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the Solarlog table from Solarlog.csv first. Otherwise "var" lines of base_vars.js fill
    ''' fixed slots in StrSolarLog before UpdateSolarLogDatabase is called.
    ''' </summary>
    Private Sub FillSolarLogTable()
        BlDatabasePending = True
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillSolarLogTable")
        Dim File As String = BackUpDirectory & "Solarlog.csv"
        If My.Computer.FileSystem.FileExists(File) Then
            VariablesFoundInBaseVarsJS = ImportCSV("Solarlog", File)
        Else
            Try
                If VariablesFoundInBaseVarsJS Then
                    File = SolarLogDirectory & "base_vars.js"
                    Dim txt As String
                    Dim PosEquel As Integer
                    Dim vart As String = ""
                    Dim varw As String = ""
                    Dim pos As String = ""
                    ' Slot 0 is set to "0". Slots 1 to 18 keep their previous contents when their
                    ' variable does not appear in the file.
                    StrSolarLog(0) = "0"
                    Using MyReader As New System.IO.StreamReader(File)
                        While Not MyReader.EndOfStream
                            txt = MyReader.ReadLine
                            If Mid(txt, 1, 3) = "var" Then
                                PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                ' The name runs from character 5 up to "=", with spaces removed
                                ' and compared in lower case. In "var hpTitel = ...", "=" is at
                                ' 13, so Mid(5, 8) = "hpTitel " gives "hptitel".
                                vart = Mid(txt, 5, PosEquel - 5).Replace(" ", "")
                                Select Case vart.ToLower()
                                    Case "anlagenkwp"
                                        PosEquel = InStr(1, txt, "=", CompareMethod.Text)
                                        ' Slot 18 takes everything after "=" as it is, without
                                        ' stripping quotes.
                                        StrSolarLog(18) = Mid(txt, PosEquel + 1, 255)
                                    Case "time_start"
                                        ' The time and month entries take the text after the first
                                        ' "(" and remove every ")".
                                        PosEquel = InStr(1, txt, "(", CompareMethod.Text)
                                        StrSolarLog(1) = Mid(txt, PosEquel + 1, 255).Replace(")", "")
                                    Case "time_end"
                                        PosEquel = InStr(1, txt, "(", CompareMethod.Text)
                                        StrSolarLog(2) = Mid(txt, PosEquel + 1, 255).Replace(")", "")
                                    Case "sollmonth"
                                        PosEquel = InStr(1, txt, "(", CompareMethod.Text)
                                        StrSolarLog(3) = Mid(txt, PosEquel + 1, 255).Replace(")", "")
                                    Case "sollyearkwp"
                                        ' These cases use the "=" position found above and drop
                                        ' all double quotes. Each value is cut at 255 characters.
                                        StrSolarLog(4) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hptitel"
                                        StrSolarLog(5) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpbetreiber"
                                        StrSolarLog(6) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpemail"
                                        StrSolarLog(7) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpstandort"
                                        StrSolarLog(8) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpmodul"
                                        StrSolarLog(9) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpwr"
                                        StrSolarLog(10) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpleistung"
                                        StrSolarLog(11) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpinbetrieb"
                                        StrSolarLog(12) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "hpausricht"
                                        StrSolarLog(13) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "bannerzeile1"
                                        StrSolarLog(14) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "bannerzeile2"
                                        StrSolarLog(15) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "bannerzeile3"
                                        StrSolarLog(16) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                    Case "bannerlink"
                                        StrSolarLog(17) = Mid(txt, PosEquel + 1, 255).Replace("""", "")
                                End Select
                            End If
                        End While
                    End Using
                    UpdateSolarLogDatabase()
                End If
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " with data in base_vars.js: " & ex.Message & vbCr)
                FileSystem.Reset()
            End Try
        End If
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Sub
End Module
