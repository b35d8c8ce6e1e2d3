' Builds and maintains the schema of the Jet database peltabex.mdb in DataDirectory. Each Create
' function issues one CREATE TABLE statement, RenameColumn renames a column through ADOX, and
' CompactDatabase replaces the file with a compacted copy. The reading tables Minutes, Days,
' Months and Years get extra smart-meter columns when NumberOfSmartMeters is above zero, plus one
' block of suffixed columns for each index from 0 to FORPvSys. Their layout therefore depends on
' those settings at the moment of creation. Every Create function sets the shared
' BlDatabasePending flag, runs its statement on conDatabase after OpenDatabase, logs through
' SaveDebugText, clears the splash text, and returns True only when the statement throws.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ADOX
Imports JRO
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Peltabex.mod_Declarations
Imports Peltabex.mod_Tools
Imports Peltabex.mod_Languages

Partial Module Database

    ''' <summary>
    ''' Returns True only when the ADOX rename throws. A missing old column and a successful rename
    ''' both leave the default False. The rename uses its own ADODB connection and an ADOX catalog
    ''' rather than the shared conDatabase.
    ''' </summary>
    Function RenameColumn(TableName As String, OldColumnName As String, NewColumnName As String) As Boolean

        ' The pending flag is set before the existence check and stays set for the whole call,
        ' whether or not a rename is attempted.
        BlDatabasePending = True
        If DoesColumnExist(TableName, OldColumnName) Then

            Dim cat As New ADOX.Catalog
            Dim oCon As New ADODB.Connection
            Try
                ' Engine Type=5 selects the Jet 4.0 file format, the same type CompactDatabase
                ' writes for its copy.
                oCon.Open("Provider=microsoft.jet.oledb.4.0;Jet OLEDB:Engine Type=5;data source=" & DataDirectory & "peltabex.mdb")
                cat.ActiveConnection = oCon
                ' Assigning the Name of the ADOX column object is what renames the column in the
                ' file; no SQL statement is issued. An unknown table name throws here and is
                ' logged like any other failure.
                cat.Tables(TableName).Columns(OldColumnName).Name = NewColumnName

            Catch ex As Exception
                ' Assigning to the function name sets the return value without leaving the method,
                ' so the connection cleanup below still runs.
                RenameColumn = True
                SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & _
                              "Rename " & OldColumnName & " TO " & NewColumnName & " in Table " & TableName)
            End Try
            ' Closes only when Open succeeded. If Open itself threw, the state is closed and the
            ' catalog never received the connection.
            If oCon.State = ADODB.ObjectStateEnum.adStateOpen Then
                oCon.Close()
                cat.ActiveConnection = Nothing
            End If
            oCon = Nothing

        End If
        ' Reached on both branches, so the flag is cleared even when the old column was not found.
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Compacts peltabex.mdb into a new file, deletes the original and renames the copy into its
    ''' place. It returns at once when the executable path contains "bin\peltabex.exe". All errors
    ''' are logged and swallowed, so callers cannot tell whether the compaction happened.
    ''' </summary>
    Sub CompactDatabase()
        'Actually Compaction seems not to be need. It is a countermeasure to solve whatever bug in using Access
        'Actually the database size grows sometimes without any known cause. 
        'Do not use this action when using peltabex UWP


        If (System.IO.Path.GetFullPath(Process.GetCurrentProcess.MainModule.FileName).ToLower.Contains("bin\peltabex.exe")) Then Return
        ' CompactDatabaseActive is reset only at the end of the sub, after both a successful
        ' compaction and a logged failure.
        CompactDatabaseActive = True
        StopSWS()
        ' Records whether the main form was shown so it can be restored at the end; a main form
        ' that was already hidden stays hidden.
        Dim FrmMainWasVisible As Boolean
        If Frm_Main.Visible Then
            FrmMainWasVisible = True
            Frm_Main.Visible = False
        End If

        Try
            Dim strDBName As String = DataDirectory & "peltabex.mdb"
            Dim strNewDBName As String = DataDirectory & "New peltabex.mdb"

            Dim JROObj As JetEngine
            JROObj = New JetEngine

            ' A leftover copy from an earlier run is deleted first, because the Jet engine's
            ' CompactDatabase fails when the target file already exists.
            If My.Computer.FileSystem.FileExists(strNewDBName) Then Kill(strNewDBName)

            With Frm_Splash
                .TxtBericht.Text = Translate("CompactingDatabase")
            End With
            SaveDebugText("Compacting database.")
            Frm_Splash.Visible = True

            Try
                ' The shared connection is closed because the Jet engine needs the source file
                ' free of open connections while it compacts. This sub does not reopen it.
                CloseDatabase()
                BlDatabasePending = True


                ' Writes a compacted copy to "New peltabex.mdb" in Jet 4.0 format (Engine Type=5).
                ' The source file is untouched until the copy has been written.
                JROObj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName, _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strNewDBName & ";Jet OLEDB:Engine Type=5")

                ' The swap is a delete followed by a rename. If Kill succeeds but Rename throws,
                ' only the new copy remains, under its temporary name.
                Kill(strDBName)
                Rename(strNewDBName, strDBName)


            Catch ex As Exception
                SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message)
                ' The new copy is deleted only while the original still exists; if the original is
                ' already gone, the copy is kept. A Kill that throws here, for example because the
                ' copy was never written, goes to the outer handler and is logged there.
                If My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then Kill(strNewDBName)
            End Try

        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message)
        End Try

        ' Reached after success and after logged failures alike, resetting both flags.
        BlDatabasePending = False
        CompactDatabaseActive = False
        Frm_Splash.TxtBericht.Text = ""
        ' The splash is hidden and the main form shown again only when the main form was visible
        ' at the start. Otherwise the splash, made visible above, stays on screen with empty text.
        If FrmMainWasVisible Then
            Frm_Splash.Visible = False
            Frm_Main.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Creates Minutes with a text key column and fifteen columns per index from 0 to FORPvSys,
    ''' plus seven smart-meter columns when NumberOfSmartMeters is above zero. With FORPvSys = 1 and
    ''' one smart meter the table has 1 + 7 + 2 × 15 = 38 columns. Returns True only when the CREATE
    ''' statement throws, for example because Minutes already exists.
    ''' </summary>
    Function CreateMinutesTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateMinutesTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Minutes" & _
                 "(Dat VARCHAR(10) PRIMARY KEY," 'Daystamp: "Dat" = "yyyymmdd
        'Add fields for smartmeters
        If NumberOfSmartMeters > 0 Then
            ' Each fragment ends with a comma so the next block can be appended directly; the
            ' trailing comma is cut once after the loop.
            strSQL = strSQL & "Consumed_T1 VARCHAR(7)," & _
                        "FeedIn_T1 VARCHAR(7)," & _
                        "Consumed_T2 VARCHAR(7)," & _
                        "FeedIn_T2 VARCHAR (7)," & _
                        "Consumed_M2 VARCHAR(7)," & _
                        "PowerConsumed VARCHAR(7)," & _
                        " PowerFeedIn VARCHAR (7),"
        End If

        ' The loop bound is inclusive, so FORPvSys = 2 gives suffixes 0, 1 and 2. Trim strips the
        ' leading space that Str puts before non-negative numbers, so index 1 yields Vac_1 rather
        ' than Vac_ 1.
        For LineNumber = 0 To FORPvSys
            strSQL = strSQL & String.Format("Vac_{0} VARCHAR(7)," & _
                        "Pac_{0} VARCHAR(7)," & _
                        "Iac_{0} VARCHAR(5)," & _
                        "fac_{0} VARCHAR (5)," & _
                        "V1dc_{0} VARCHAR(7)," & _
                        "P1dc_{0} VARCHAR(7)," & _
                        "I1dc_{0} VARCHAR(6)," & _
                        "V2dc_{0} VARCHAR(7)," & _
                        "P2dc_{0} VARCHAR(7)," & _
                        "I2dc_{0} VARCHAR(6)," & _
                        "V3dc_{0} VARCHAR(7)," & _
                        "P3dc_{0} VARCHAR(7)," & _
                        "I3dc_{0} VARCHAR(6)," & _
                        "T_{0} VARCHAR(5)," & _
                        "Eday_{0} VARCHAR(7),", Trim(Str(LineNumber)))


        Next
        ' Drops the final comma and closes the column list. The opening fragment also ends with a
        ' comma, so this cut removes a comma even when no block was appended.
        strSQL = Left(strSQL, Len(strSQL) - 1) & ")" & vbCrLf 'Add closing brackets.
        BlDatabasePending = True
        OpenDatabase()
        ' Built on the module-level conDatabase right after OpenDatabase. The command is disposed
        ' after the Try either way, but the connection is left open.
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Minutes Table created.")
        Catch ex As Exception
            ' Setting the return value here does not leave the function, so Dispose and the flag
            ' reset below still run.
            CreateMinutesTable = True
            ' Logs ex.ToString, which includes the stack trace, whereas the other Create functions
            ' log the message followed by the SQL text.
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.ToString)
        End Try
        cmdCreateTable.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Function

    ''' <summary>
    ''' Creates Days with a six-character key, three tariff columns, ten smart-meter columns when
    ''' NumberOfSmartMeters is above zero, and four columns per index from 0 to FORPvSys. With
    ''' FORPvSys = 0 and no smart meter that is 1 + 3 + 4 = 8 columns.
    ''' </summary>
    Function CreateDaysTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateDaysTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Days" & _
                 "(Dat VARCHAR(6) PRIMARY KEY," & _
                 "tariff_T1 VARCHAR(8)," & _
                 "tariff_T2 VARCHAR(8)," & _
                 "tariff_M2 VARCHAR(8),"
        If NumberOfSmartMeters > 0 Then
            ' The smart-meter block adds daily totals and peaks per tariff: four columns each for
            ' T1 and T2, and only a consumed total and peak for M2.
            strSQL = strSQL & "DailyConsumed_T1 VARCHAR(13)," & _
                        "ConsumedPeak_T1 VARCHAR(8)," & _
                        "DailyFeedIn_T1 VARCHAR(13)," & _
                        "FeedInPeak_T1 VARCHAR(8),"
            strSQL = strSQL & "DailyConsumed_T2 VARCHAR(13)," & _
                        "ConsumedPeak_T2 VARCHAR(8)," & _
                        "DailyFeedIn_T2 VARCHAR(13)," & _
                        "FeedInPeak_T2 VARCHAR(8),"
            strSQL = strSQL & "DailyConsumed_M2 VARCHAR(13)," & _
                        "ConsumedPeak_M2 VARCHAR(8),"
        End If
        For LineNumber = 0 To FORPvSys
            ' Frm_Main.OpdrachtenUitvoeren is called once per index, FORPvSys + 1 times, before
            ' that index's columns are appended. No other table builder here makes this call.
            Frm_Main.OpdrachtenUitvoeren()
            strSQL = strSQL & String.Format("DailyrevT1_{0} VARCHAR(13), DailyrevT2_{0} VARCHAR(13)," & _
                        "OperatingHours_{0} VARCHAR(7)," & _
                        "Peak_{0} VARCHAR(8),", Trim(Str(LineNumber)))

        Next
        ' Removes the trailing comma left by the last fragment. Unlike Minutes, Months and Years,
        ' no line break follows the closing bracket.
        strSQL = Left(strSQL, Len(strSQL) - 1) & ")"


        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Days Table created.")
        Catch ex As Exception
            CreateDaysTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Function

    ''' <summary>
    ''' Creates Months, keyed by a four-character Months value, with ten smart-meter columns and
    ''' four columns per index from 0 to FORPvSys. The smart-meter columns hold a kWh or units value
    ''' and a Euros value for T1 consumed, T1 fed in, T2 consumed, T2 fed in and M2 consumed. The
    ''' column list matches CreateYearsTable apart from the table and key names.
    ''' </summary>
    Function CreateMonthsTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateMonthsTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Months" & _
                 "(Months VARCHAR(4) PRIMARY KEY,"
        If NumberOfSmartMeters > 0 Then
            strSQL = strSQL & "ConsumedkWh_T1 VARCHAR (10)," & _
                        "ConsumedEuros_T1 VARCHAR(10),"
            strSQL = strSQL & "feedInkWh_T1 VARCHAR (10)," & _
                         "FeedInEuros_T1 VARCHAR(10),"
            strSQL = strSQL & "ConsumedkWh_T2 VARCHAR (10)," & _
                        "ConsumedEuros_T2 VARCHAR(10),"
            strSQL = strSQL & "feedInkWh_T2 VARCHAR (10)," & _
                        "FeedInEuros_T2 VARCHAR(10),"
            strSQL = strSQL & "ConsumedUnits_M2 VARCHAR (10)," & _
                        "ConsumedEuros_M2 VARCHAR(10),"
        End If
        ' Each index adds kWhT1_n, kWhT2_n, OperatingHours_n and MoneySaved_n, so FORPvSys = 1
        ' gives eight such columns.
        For LineNumber = 0 To FORPvSys


            strSQL = strSQL & String.Format("kWhT1_{0} VARCHAR(10)," & _
                        "kWhT2_{0} VARCHAR(10)," & _
                        "OperatingHours_{0} VARCHAR(10)," & _
                        "MoneySaved_{0} VARCHAR(10),", Trim(Str(LineNumber)))
        Next
        ' Cuts the last comma and closes the list; every fragment above ends with a comma, so the
        ' cut never removes part of a column definition.
        strSQL = Left(strSQL, Len(strSQL) - 1) & _
                 ")" & vbCrLf

        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Months Table created.")
        Catch ex As Exception
            CreateMonthsTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Function

    ''' <summary>
    ''' Builds the same column layout as Months, keyed by a four-character Years column instead.
    ''' </summary>
    Function CreateYearsTable() As Boolean

        Dim StrSQL As String
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateYearsTable")
        ' StrSQL starts as Nothing. In Visual Basic, concatenating Nothing with & yields the empty
        ' string, so the statement begins with CREATE TABLE.
        StrSQL = StrSQL & "CREATE TABLE Years" & _
                "(Years VARCHAR(4) PRIMARY KEY,"
        If NumberOfSmartMeters > 0 Then
            StrSQL = StrSQL & "ConsumedkWh_T1 VARCHAR (10)," & _
                        "ConsumedEuros_T1 VARCHAR(10),"
            StrSQL = StrSQL & "feedInkWh_T1 VARCHAR (10)," & _
                         "FeedInEuros_T1 VARCHAR(10),"
            StrSQL = StrSQL & "ConsumedkWh_T2 VARCHAR (10)," & _
                        "ConsumedEuros_T2 VARCHAR(10),"
            StrSQL = StrSQL & "feedInkWh_T2 VARCHAR (10)," & _
                        "FeedInEuros_T2 VARCHAR(10),"
            StrSQL = StrSQL & "ConsumedUnits_M2 VARCHAR (10)," & _
                        "ConsumedEuros_M2 VARCHAR(10),"
        End If

        For LineNumber = 0 To FORPvSys


            StrSQL = StrSQL & String.Format("kWhT1_{0} VARCHAR(10)," & _
                        "kWhT2_{0} VARCHAR(10)," & _
                        "OperatingHours_{0} VARCHAR(10)," & _
                        "MoneySaved_{0} VARCHAR(10),", Trim(Str(LineNumber)))
        Next
        StrSQL = Left(StrSQL, Len(StrSQL) - 1) & _
                 ")" & vbCrLf

        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(StrSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Years Table created.")
        Catch ex As Exception
            CreateYearsTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & StrSQL)
        End Try
        cmdCreateTable.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""

    End Function

    ''' <summary>
    ''' Creates Inverter with a fixed list of text columns keyed by a three-character ID; its shape
    ''' does not depend on NumberOfSmartMeters or FORPvSys. The per-string settings for strings 1 to
    ''' 3 are written out as separate columns rather than built in a loop.
    ''' </summary>
    Function CreateInverterTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateInverterTable")
        Dim strSQL As String

        ' Ports, dates, totals and flags are all declared as text limited to the given length.
        ' Column names are created exactly as spelled, so statements that read them must use the
        ' same spelling.
        strSQL = "CREATE TABLE Inverter" &
                "(ID VARCHAR(3) PRIMARY KEY," &
                "Type VARCHAR(20)," &
                "InverterGroup VARCHAR(15)," &
                "Name VARCHAR(15)," &
                "Comport VARCHAR(10)," &
                "UseComport VARCHAR(1)," &
                "IPAddress VARCHAR(15)," &
                "Port VARCHAR(5)," &
                "CommunicationInterval VARCHAR(6)," &
                "StartDateSystem VARCHAR(8)," &
                "PurchasePrice VARCHAR(8)," &
                "MaxMeasuredPowerInverter VARCHAR(7)," &
                "MaxDailyMeasuredPowerInverter VARCHAR(7)," &
                "StringsConnected VARCHAR(2)," &
                "PConnectedstring1 VARCHAR(4)," &
                "PConnectedstring2 VARCHAR(4)," &
                "PConnectedstring3 VARCHAR(4)," &
                "Pmaxstring1 VARCHAR(7)," &
                "Pmaxstring2 VARCHAR(7)," &
                "Pmaxstring3 VARCHAR(7)," &
                "PmaxDatestring1 VARCHAR(10)," &
                "PmaxDatestring2 VARCHAR(10)," &
                "PmaxDatestring3 VARCHAR(10)," &
                "ResetPmax VARCHAR(1)," &
                "DeliveredPowerBeforeStart VARCHAR(9)," &
                "InverterAddress VARCHAR(6)," &
                "VacCalc VARCHAR(6)," &
                "VacNom VARCHAR(6)," &
                "VdcMin VARCHAR(6)," &
                "VdcStart VARCHAR(6)," &
                "VdcStop VARCHAR(6)," &
                "WhCal VARCHAR(6)," &
                "InverterSerialNumber VARCHAR(15)," &
                "firmwareVersion VARCHAR(10)," &
                "firmwareRevision VARCHAR(10)," &
                "firmewareDate VARCHAR(10)," &
                "TotalkWhInverter VARCHAR(10)," &
                "TotalHoursInverter VARCHAR(10)," &
                "DateLastRun VARCHAR(6)," &
                "ParameterSet VARCHAR(2)," &
                "CollectErrorData VARCHAR(4)," &
                "UsePVOutput VARCHAR(1)," &
                "PVOutputSystemID VARCHAR(6)," &
                "PVOutputAPIKey VARCHAR(60)," &
                "DomoticzIdx VARCHAR(5))"

        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try
            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Inverter Table created.")
        Catch ex As Exception
            CreateInverterTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates Gen, keyed by a one-character ID, so its key can hold only single-character values.
    ''' Yes/no style options use one-character text, and network addresses allow up to 255
    ''' characters.
    ''' </summary>
    Function CreateGeneralTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateGeneralTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Gen" &
                 "(ID VARCHAR(1) PRIMARY KEY," &
                 "Tariff_T1 VARCHAR(8)," &
                 "Tariff_T2 VARCHAR(8)," &
                 "Tariff_M2 VARCHAR(8)," &
                 "StartDate VARCHAR(4)," &
                 "Latitude VARCHAR(8)," &
                 "Longitude VARCHAR(8)," &
                 "TimeoutTime VARCHAR(5)," &
                 "ShowInverterMessages VARCHAR(4)," &
                 "UseHibernateMode VARCHAR(4)," &
                 "ShowSolarLogMessages VARCHAR(1)," &
                 "ShowSolarBoilerMessages VARCHAR(1)," &
                 "FTPAddressSolarLogData VARCHAR(100)," &
                 "LoginName VARCHAR(100)," &
                 "Passwrd VARCHAR(100)," &
                 "ProfileAddress VARCHAR(80)," &
                 "UsePcAsLogger VARCHAR(1)," &
                 "Lang VARCHAR(6)," &
                 "UseSuspendMode VARCHAR(4)," &
                 "EnableAutoUpdate VARCHAR(1)," &
                 "RebootComputerAtSunDawn VARCHAR(4)," &
                 "StartWithWindows VARCHAR(1)," &
                 "fTPBinaryMode VARCHAR(1)," &
                 "fTPPassiveMode VARCHAR(1)," &
                 "fTPKeepConnectionAlive VARCHAR(1)," &
                 "fTPTimeOut VARCHAR(5)," &
                 "fTPTransferPeltabexJS VARCHAR(1)," &
                 "fTPTransferPeltabexPHP VARCHAR(1)," &
                 "fTPTransferSeconds VARCHAR(5)," &
                 "DoNotUploadBaseVars VARCHAR(1)," &
                 "DeleteFilesBeforeUploading VARCHAR (1)," &
                 "DebugMode VARCHAR (1)," &
                 "DatabaseVersion VARCHAR(10)," &
                 "ShutDownAtSunSet VARCHAR(1)," &
                 "AddressP1Client VARCHAR(255)," &
                 "PeltabexP1Port VARCHAR(5)," &
                 "PeltabexWebserverPort VARCHAR(5)," &
                 "AddressDomoticz VARCHAR(255)," &
                 "IdxCurPowerInverters VARCHAR(5)," &
                 "IdxCurConsumptionPower VARCHAR(5)," &
                 "DomoticzIdx VARCHAR(5))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("General Table created.")
        Catch ex As Exception
            CreateGeneralTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates LCD, keyed by a one-character ID. It holds serial and network connection columns
    ''' (port, IP address, baud rate, data bits, parity, stop bits) followed by contrast, write
    ''' interval, rotation and brightness, with the last four declared on a single line.
    ''' </summary>
    Function CreateLCDTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateLCDTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE LCD" &
                 "(ID VARCHAR(1) PRIMARY KEY," &
                 "Manufacturer VARCHAR(20)," &
                 "Type VARCHAR(20)," &
                 "Comport VARCHAR(4)," &
                 "UseComport VARCHAR(1)," &
                 "IPAddress VARCHAR(15)," &
                 "Port VARCHAR(5)," &
                 "Baudrate VARCHAR(6)," &
                 "DaTabits VARCHAR(1)," &
                 "Parity VARCHAR(1)," &
                 "Stopbits VARCHAR(3)," &
                 "Contrast VARCHAR(3), WriteInterval VARCHAR(6), AutoRotate VARCHAR(1), Brightness VARCHAR(3))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("LCD Table created.")
        Catch ex As Exception
            CreateLCDTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Uses the same connection columns as LCD, except that Comport allows two characters instead
    ''' of four. They are followed by start and stop times, operating hours, a read interval and
    ''' three Domoticz index columns.
    ''' </summary>
    Function CreateSolarBoilerTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateSolarBoilerTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Solarboiler" &
                 "(ID VARCHAR(1) PRIMARY KEY," &
                 "Manufacturer VARCHAR(20)," &
                 "Type VARCHAR(20)," &
                 "Comport VARCHAR(2)," &
                 "UseComport VARCHAR(1)," &
                 "IPAddress VARCHAR(15)," &
                 "Port VARCHAR(5)," &
                 "Baudrate VARCHAR(6)," &
                 "DaTabits VARCHAR(1)," &
                 "Parity VARCHAR(1)," &
                 "Stopbits VARCHAR(3)," &
                 "LatestStart VARCHAR(18)," &
                 "Lateststop VARCHAR(18)," &
                 "OperatingHours VARCHAR(5)," &
                 "ReadInterval VARCHAR(6)," &
                 "DomoticzIdxP VARCHAR(5)," &
                 "DomoticzIdxC VARCHAR(5)," &
                 "DomoticzIdxB VARCHAR(5))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Solar boiler Table created.")
        Catch ex As Exception
            CreateSolarBoilerTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates Solarlog with fixed text columns keyed by a one-character ID. Most columns allow 255
    ''' characters, and the names are created exactly as written.
    ''' </summary>
    Function CreateSolarLogTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateSolarLogTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE Solarlog" & _
                "(ID VARCHAR(1) PRIMARY KEY," & _
                "TimeStart VARCHAR(36)," & _
                "TimeEnd VARCHAR(36)," & _
                "sollMonth VARCHAR(70)," & _
                "SollYearKWP VARCHAR(10)," & _
                "HPTitel VARCHAR(255)," & _
                "HPBetreiber VARCHAR(255)," & _
                "HPEmail VARCHAR(255)," & _
                "HPStandort VARCHAR(255)," & _
                "HPModul VARCHAR(255)," & _
                "HPWR VARCHAR(255)," & _
                "HPLeistung VARCHAR(255)," & _
                "HPInbetrieb VARCHAR(255)," & _
                "HPAusricht VARCHAR(255)," & _
                "BannerZeile1 VARCHAR(255)," & _
                "BannerZeile2 VARCHAR(255)," & _
                "BannerZeile3 VARCHAR(255)," & _
                "BannerLink VARCHAR(255)," & _
                "AnlagenKWP VARCHAR(36))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("SolarLog Table created.")
        Catch ex As Exception
            CreateSolarLogTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates SmartMeter, keyed by a one-character ID, with connection settings, meter identity,
    ''' counter values before start, peaks and running totals for T1, T2 and M2. Unlike the reading
    ''' tables, it is built the same way whatever NumberOfSmartMeters holds.
    ''' </summary>
    Function CreateSmartMeterTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateSmartMeterTable")
        Dim strSQL As String


        strSQL = "CREATE TABLE SmartMeter" &
                 "(ID VARCHAR(1) PRIMARY KEY," &
                 "ComPort VARCHAR(4)," &
                 "UseComport VARCHAR(1)," &
                 "IpAddress VARCHAR(15)," &
                 "Port VARCHAR(5)," &
                 "Manufacturer VARCHAR(15)," &
                 "MeterType VARCHAR(20)," &
                 "SerialElectricityMeter VARCHAR(36)," &
                 "SerialSecondMeter VARCHAR(36)," &
                 "ConsumedBeforeStartT1 VARCHAR(10)," &
                 "ConsumedBeforeStartT2 VARCHAR(10)," &
                 "ConsumedBeforeStartM2 VARCHAR(10)," &
                 "DeliveredBeforeStartT1 VARCHAR(10)," &
                 "DeliveredBeforeStartT2 VARCHAR(10)," &
                 "CurrentThresholdElectricity VARCHAR(7)," &
                 "CurrentSwitchPositionElectricity VARCHAR(1)," &
                 "MessageCode VARCHAR(5)," &
                 "MessageText VARCHAR(255)," &
                 "MBusChannel VARCHAR(2)," &
                 "ProductTypeM2 VARCHAR(20)," &
                 "LastTimeDataSendSecondMeter VARCHAR(25)," &
                 "CurrentValvePositionSecondMeter VARCHAR(1)," &
                 "PeakConsumedT1 VARCHAR(10)," &
                 "PeakConsumedT2 VARCHAR(10)," &
                 "PeakDeliveredT1 VARCHAR(10)," &
                 "PeakDeliveredT2 VARCHAR(10)," &
                 "PeakConsumedM2 VARCHAR(9)," &
                 "TotalkWhConsumedT1 VARCHAR(10)," &
                 "TotalkWhConsumedT2 VARCHAR(10)," &
                 "TotalkWhDeliveredT1 VARCHAR(10)," &
                 "TotalkWhDeliveredT2 VARCHAR(10)," &
                 "TotalGJConsumedM2 VARCHAR(9)," &
                 "DateLastRun VARCHAR(8)," &
                 "DSMRVersion VARCHAR(3))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try
            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Smart meter Table created.")
        Catch ex As Exception
            CreateSmartMeterTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates WebQueue with a single 255-character Queue column and no primary key, so the table
    ''' itself accepts duplicate entries.
    ''' </summary>
    Function CreateWebQueueTable() As Boolean
        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreateWebQueueTable")
        Dim strSQL As String
        strSQL = "CREATE TABLE WebQueue(Queue VARCHAR(255))"
        BlDatabasePending = True
        OpenDatabase()
        Dim cmdCreateTable As New OleDbCommand(strSQL, conDatabase)
        Try

            cmdCreateTable.ExecuteNonQuery()
            SaveDebugText("Web queue Table created.")
        Catch ex As Exception
            CreateWebQueueTable = True
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message & vbCr & strSQL)
        End Try
        cmdCreateTable.Dispose()
        Frm_Splash.TxtBericht.Text = ""
        BlDatabasePending = False
    End Function
End Module
