' Brings an existing database and its data folders up to the layout the current program expects.
' ImplementChanges creates the data, log, root, error and backup folders, wipes the data folder
' when neither an inverter row 0 nor a smart meter row 0 exists, then runs RepairBugs and each
' ChangesVxxxxx step whose threshold is above the number stored in Gen.DatabaseVersion, in
' ascending order. The steps share module state: DeleteMonths and DeleteYears ask ImplementChanges
' to drop and recreate Months and Years after all steps, and FunctionError adds up BoolToInt
' results across RepairBugs and every step. Most steps first copy the database file to a .bak
' file, so TerminateProgram can put that copy back and stop the program when FunctionError exceeds
' 1; otherwise they store their own version number and call RestartProgram. Table rebuilds rename
' the old table to a name ending in Old, create the new table and copy rows across date by date or
' ID by ID as strings of quoted values.
Imports System.IO
Imports System.Data.OleDb

Module mod_Changes
    ''' <summary>
    ''' Set by the table-rebuild steps. After all version steps have run, ImplementChanges drops and
    ''' recreates the Years table when this is True and then rereads the available years. Being
    ''' module level, a value set by one step stays set for the rest of the pass.
    ''' </summary>
    Dim DeleteYears As Boolean
    ''' <summary>
    ''' Counterpart of DeleteYears for the Months table; ImplementChanges tests it before
    ''' DeleteYears, so Months is recreated first when both are set.
    ''' </summary>
    Dim DeleteMonths As Boolean
    ''' <summary>
    ''' Running error count, raised by adding BoolToInt of a step's result or by 1 in a Catch.
    ''' Nothing in this module resets it except ChangesV14000, which clears a total of exactly 1, so
    ''' errors counted in RepairBugs or an earlier step also count toward a later step's test; each
    ''' step terminates only when the total exceeds 1.
    ''' </summary>
    Dim FunctionError As Integer

    ''' <summary>
    ''' Entry point of the upgrade pass. ImplementChangesActive stays True while it runs and is
    ''' cleared at the end; the splash text is only set here when the splash form is visible, while
    ''' the steps and the final clear write to it without that check.
    ''' </summary>
    Public Sub ImplementChanges()
        ImplementChangesActive = True
        If Frm_Splash.Visible Then
            Frm_Splash.TxtBericht.Text = Translate("ImpementChanges")
        End If

        ' Each folder is created in its own Try, so one failure is logged with SaveDebugText and
        ' the remaining folders are still attempted.
        Try
            If Not System.IO.Directory.Exists(DataDirectory) Then

                System.IO.Directory.CreateDirectory(DataDirectory)
            End If
        Catch ex As Exception
            SaveDebugText("Error creating directory " & DataDirectory & vbCr & ex.Message, False)
        End Try

        Try
            If Not System.IO.Directory.Exists(SolarLogDirectory) Then
                System.IO.Directory.CreateDirectory(SolarLogDirectory)
            End If
        Catch ex As Exception
            SaveDebugText("Error creating directory " & SolarLogDirectory & vbCr & ex.Message, False)
        End Try

        Try
            If Not System.IO.Directory.Exists(RootPath) Then
                System.IO.Directory.CreateDirectory(RootPath)
            End If
        Catch ex As Exception
            SaveDebugText("Error creating directory " & BackUpDirectory & vbCr & ex.Message, False)
        End Try

        Try
            If Not System.IO.Directory.Exists(RootPath & "\Error") Then
                System.IO.Directory.CreateDirectory(RootPath & "\Error")
            End If
        Catch ex As Exception
            SaveDebugText("Error creating directory " & BackUpDirectory & vbCr & ex.Message, False)
        End Try

        Try
            If Not System.IO.Directory.Exists(BackUpDirectory) Then
                System.IO.Directory.CreateDirectory(BackUpDirectory)
            End If
        Catch ex As Exception
            SaveDebugText("Error creating directory " & BackUpDirectory & vbCr & ex.Message, False)
        End Try

        ' A freshly created database needs no upgrade, so the pass stops here; this also skips the
        ' version write, the removal of old files and the primary key setup further down.
        If BlNewDatabase Then
            Exit Sub
        End If

        If Not BlNewDatabase Then
            Dim Versie As Integer

            ' Neither an inverter row 0 nor a smart meter row 0 exists, so there is no configured
            ' device to keep: the database is closed, all files in the data folder and in its
            ' backup and solarlog subfolders are deleted, the two subfolders are removed and then
            ' the data folder itself, before RestartProgram is called. Every deletion has its own
            ' empty Catch, so a missing file or folder does not stop the rest.
            If Not Database.DoesRecordExist("Inverter", "ID", "0") And Not Database.DoesRecordExist("SmartMeter", "ID", "0") Then
                Frm_parameters.Hide()
                Frm_Splash.Show()
                Try
                    Database.CloseDatabase()
                    Kill(DataDirectory & "*.*")
                Catch ex As Exception
                End Try
                Try
                    Kill(DataDirectory & "backup" & "\*.*")
                Catch ex As Exception
                End Try
                Try
                    Kill(DataDirectory & "solarlog" & "\*.*")
                Catch ex As Exception
                End Try
                Try
                    ' RmDir only removes empty folders, which is why the files are killed first
                    ' and the two subfolders are removed before the data folder that contains
                    ' them.
                    RmDir(DataDirectory & "backup")
                Catch ex As Exception
                End Try
                Try
                    RmDir(DataDirectory & "solarlog")
                Catch ex As Exception
                End Try
                Try
                    RmDir(DataDirectory)
                Catch ex As Exception
                End Try
                RestartProgram()
            End If

            ' FORPvSys is the row count of Inverter minus one, the highest inverter index, and
            ' serves as the upper bound of every For 0 To FORPvSys loop in this module. Example: a
            ' count of 3 gives 2, so the loops visit IDs 0, 1 and 2; a count of 0 gives -1 and
            ' those loops do nothing.
            FORPvSys = Database.GetNumberOfRowsFromTable("Inverter", "ID") - 1
            NumberOfSmartMeters = Database.GetNumberOfRowsFromTable("SmartMeter", "ID")

            ' A smart meter row 0 whose Manufacturer reads "0" is treated as no meter: the table
            ' is emptied and NumberOfSmartMeters set to zero, which later makes ChangesV18048 skip
            ' the smart meter columns of Months.
            If Database.GetDataFromDatabase("SmartMeter", "Manufacturer", "ID", "0", True) = "0" Then
                Database.CleanTable("SmartMeter")
                NumberOfSmartMeters = 0
            End If

            ' Same rule for the solar boiler table; no count is kept for it here.
            If Database.GetDataFromDatabase("Solarboiler", "Manufacturer", "ID", "0", True) = "0" Then
                Database.CleanTable("Solarboiler")
            End If

            ' RepairBugs runs before the version number is read and relies on FORPvSys set just
            ' above. Because Versie is read after it, a database that RepairBugs lifts to 15017
            ' skips ChangesV15013 but still runs ChangesV15019 and the later steps.
            RepairBugs()

            Versie = CInt(Database.GetDataFromDatabase("Gen", "DatabaseVersion", "ID", "0", True))

            ' A stored version of 0 runs the full conversion in ChangesPre13, in addition to every
            ' later step whose threshold is above 0.
            If Versie = 0 Then
                ChangesPre13()
            End If

            ' The steps are tested in ascending order of their thresholds, so each can rely on the
            ' columns and tables made by the ones before it. A database at 17033, for example,
            ' runs 17038, 17039, 17045 and all four 18xxx steps, but none below.
            If Versie < 13076 Then
                ChangesV13076()
            End If

            If Versie < 13078 Then
                ChangesV13078()
            End If

            If Versie < 13090 Then
                ChangesV13090()
            End If

            If Not Database.DoesColumnExist("Days", "kWhtariff_T1") And Versie <= 13092 Then
                ChangesV13078()
            End If

            ' ChangesV14000 can also be reached from ChangesV13076; it returns at once when Gen
            ' already has Tariff_T1, so a second call in the same pass changes nothing.
            If Versie < 14000 Then
                ChangesV14000()
            End If

            If Versie < 15013 Then
                ChangesV15013()
            End If

            If Versie < 15019 Then
                ChangesV15019()
            End If

            If Versie < 17026 Then
                ChangesV17026()
            End If
            If Versie < 17028 Then
                ChangesV17028()
            End If

            If Versie < 17033 Then
                ChangesV17033()
            End If

            If Versie < 17038 Then
                ChangesV17038()
            End If

            If Versie < 17039 Then
                ChangesV17039()
            End If

            If Versie < 17045 Then
                ChangesV17045()
            End If
            If Versie < 18023 Then
                ChangesV18023()
            End If
            If Versie < 18025 Then
                ChangesV18025()
            End If
            If Versie < 18030 Then
                ChangesV18030()
            End If
            If Versie < 18048 Then
                ChangesV18048()
            End If
        End If

        ' The Delete flags may have been set by any of the steps above; Months and Years are
        ' dropped and recreated here, once, instead of inside each step that needs it.
        If DeleteMonths Then
            Database.DropTable("Months")
            Database.CreateMonthsTable()
        End If

        If DeleteYears Then
            Database.DropTable("Years")
            Database.CreateYearsTable()
        End If
        ' The available years are reread only when at least one of the two tables was recreated.
        If DeleteMonths Or DeleteYears Then

            Database.ReadAvailableYears()
        End If

        If My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then
            If Database.DoesColumnExist("Gen", "DatabaseVersion") Then
                Database.UpdateData("Gen", "DatabaseVersion='" & ApplicationVersion.Replace(".", "") & "'", "ID = '0'")
                StrGeneral(32) = ApplicationVersion.Replace(".", "")
            End If
        End If

        Try
            ' The .bak copy is only needed while a step can still fail, so it is removed once the
            ' pass gets this far; an empty days_hist.js is removed as well. Both share one Try, so
            ' an exception from the first Kill skips the days_hist.js check.
            If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
                Kill(DataDirectory & "Peltabex.bak")
            End If
            If My.Computer.FileSystem.FileExists(SolarLogDirectory & "days_hist.js") Then
                If FileLen(SolarLogDirectory & "days_hist.js") = 0 Then
                    Kill(SolarLogDirectory & "days_hist.js")
                End If
            End If
        Catch ex As Exception
        End Try

        'Remove old database backups that are not deleted
        DeleteMultipleFiles(BackUpDirectory, ".mdb")
        ' DeleteMultipleFiles builds the pattern "*" plus the extension, so these match every .mdb
        ' and .sp file directly in the backup folder; DeleteMultipleDirecories then removes all of
        ' its subfolders.
        DeleteMultipleFiles(BackUpDirectory, ".sp")
        DeleteMultipleDirecories(BackUpDirectory)

        DropOldTables()

        Try
            ' The three library files are removed from the working directory when present. The
            ' primary key calls share the same Try, so an exception while deleting a file skips
            ' setting every primary key below.
            If My.Computer.FileSystem.FileExists(WorkingDirectory & "Microsoft.VisualBasic.PowerPacks.dll") Then
                Kill(WorkingDirectory & "Microsoft.VisualBasic.PowerPacks.dll")
            End If
            If My.Computer.FileSystem.FileExists(WorkingDirectory & "Microsoft.VisualBasic.PowerPacks.Vs.dll") Then
                Kill(WorkingDirectory & "Microsoft.VisualBasic.PowerPacks.Vs.dll")
            End If
            If My.Computer.FileSystem.FileExists(WorkingDirectory & "VerticalProgressBar.dll") Then
                Kill(WorkingDirectory & "VerticalProgressBar.dll")
            End If
            ' Settings tables are keyed on ID and the tables holding dated rows (Minutes, Days,
            ' Months, Years) on Dat; these calls run on every pass that gets here, also when no
            ' version step ran.
            Database.SetPrimaryKey("Gen", "ID")
            Database.SetPrimaryKey("Inverter", "ID")
            Database.SetPrimaryKey("LCD", "ID")
            Database.SetPrimaryKey("Solarboiler", "ID")
            Database.SetPrimaryKey("Solarlog", "ID")
            Database.SetPrimaryKey("SmartMeter", "ID")
            Database.SetPrimaryKey("Minutes", "Dat")
            Database.SetPrimaryKey("Days", "Dat")
            Database.SetPrimaryKey("Months", "Dat")
            Database.SetPrimaryKey("Years", "Dat")
        Catch ex As Exception
        End Try

        ' The splash message is cleared without checking whether the splash form is visible.
        Frm_Splash.TxtBericht.Text = ""
        ImplementChangesActive = False

    End Sub
    ''' <summary>
    ''' Converts a database with no stored version by rebuilding Gen, Inverter and Days from renamed
    ''' copies of the old tables and creating every other table anew. Old values are copied field by
    ''' field, mapping old column names to new ones such as UseSleepMode to UseHibernateMode and
    ''' Profileadress to ProfileAddress, while settings that did not exist before get fixed values.
    ''' The daily history is then regenerated one date at a time from the lowest Dat in DaysOld up
    ''' to today, after which the Old tables are dropped and RestartProgram is called.
    ''' </summary>
    Private Sub ChangesPre13()
        Dim BlContains As Boolean
        Dim Tarief_V1 As String
        Dim TariefStart As String
        Dim Datum As Date

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (Pre V1.3.0.76)"
        Sleep(2500, False, True)

        ' The copy is taken before any table is renamed or dropped; TerminateProgram restores the
        ' database from this same .bak file when both files exist.
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        'Renaming of Tables
        Database.RenameTable("Days", "DaysOld")
        ' Gen, Inverter and Days keep their data under the Old names so the new tables can be
        ' filled from them below; LCD, Minutes, Months and Years are dropped outright, so their
        ' data is not carried over.
        Database.RenameTable("Gen", "GenOld")
        Database.RenameTable("Inverter", "InverterOld")

        Database.DropTable("LCD")
        Database.DropTable("Minutes")
        Database.DropTable("LCD")
        Database.DropTable("Months")
        Database.DropTable("Years")

        ' These extensions end in "*", so the pattern becomes for example "*.ini*", which also
        ' matches files whose extension merely starts with those letters.
        DeleteMultipleFiles(WorkingDirectory, ".ini*")
        DeleteMultipleFiles(DataDirectory, ".sts*")
        DeleteMultipleFiles(SolarLogDirectory, ".smh*")
        DeleteMultipleFiles(SolarLogDirectory, ".sdh*")
        DeleteMultipleFiles(SolarLogDirectory, ".ldb*")
        DeleteMultipleFiles(DataDirectory, ".dat*")
        DeleteMultipleFiles(DataDirectory, ".Txt*")
        DeleteMultipleFiles(DataDirectory, ".accdb*")
        KillDirTree(DataDirectory & "bitmaps\")
        KillDirTree(DataDirectory & "sonnenertrag\")
        Try
            ' Kill accepts a wildcard, so every file named Zonopbrengst with any extension is
            ' removed; Kill raises an error when nothing matches, which the empty Catch absorbs.
            Kill(DataDirectory & "Zonopbrengst.*")
        Catch ex As Exception
        End Try

        ' Every table is created here, including those that were not renamed, so the later steps
        ' start from the layout these Create methods produce.
        Database.CreateGeneralTable()
        Database.CreateInverterTable()
        Database.CreateDaysTable()
        Database.CreateSmartMeterTable()
        Database.CreateLCDTable()
        Database.CreateSolarBoilerTable()
        Database.CreateSolarLogTable()
        Database.CreateYearsTable()
        Database.CreateMonthsTable()
        Database.CreateWebQueueTable()
        Database.CreateMinutesTable()

        ' A Gen row with ID 0 is inserted first and then filled one column per UpdateData, each
        ' value read from GenOld row 0; new settings get fixed values, and DatabaseVersion gets
        ' the current version without dots.
        Database.WriteToDatabase("Gen", "'0'", "(ID)")
        Database.UpdateData("Gen", "Tariff_T1='" & Database.GetDataFromDatabase("GenOld", "Tariff1", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "Tariff_T2='" & Database.GetDataFromDatabase("GenOld", "Tariff2", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "Tariff_M2='0'", "ID = '0'")
        Database.UpdateData("Gen", "Startdate='" & Database.GetDataFromDatabase("GenOld", "StartDate", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "Latitude='" & Database.GetDataFromDatabase("GenOld", "Latitude", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "Longitude='" & Database.GetDataFromDatabase("GenOld", "Longitude", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "TimeoutTime='" & Database.GetDataFromDatabase("GenOld", "TimeoutTime", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "ShowInverterMessages='" & Database.GetDataFromDatabase("GenOld", "ShowInverterMessages", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "UseHibernateMode='" & Database.GetDataFromDatabase("GenOld", "UseSleepMode", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "ShowSolarLogMessages='" & Database.GetDataFromDatabase("GenOld", "ShowSonnenertragMessages", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "ShowSolarBoilerMessages='" & Database.GetDataFromDatabase("GenOld", "ShowSolarBoilerMessages", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "FTPAddressSolarLogData='" & Database.GetDataFromDatabase("GenOld", "fTPAdressSonnenertragData", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "LoginName='" & Database.GetDataFromDatabase("GenOld", "LoginName", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "Passwrd='" & Database.GetDataFromDatabase("GenOld", "Passwrd", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "ProfileAddress='" & Database.GetDataFromDatabase("GenOld", "Profileadress", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "UsePcAsLogger='0'", "ID = '0'")
        Database.UpdateData("Gen", "Lang='" & Database.GetDataFromDatabase("GenOld", "Lang", "ID", "0", False) & "'", "ID = '0'")
        Database.UpdateData("Gen", "UseSuspendMode='0'", "ID = '0'")
        Database.UpdateData("Gen", "EnableAutoUpdate='0'", "ID = '0'")
        Database.UpdateData("Gen", "RebootComputerAtSunDawn='0'", "ID = '0'")
        Database.UpdateData("Gen", "StartWithWindows='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPBinaryMode='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPPassiveMode='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPKeepConnectionAlive='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPTimeOut='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPTransferPeltabexJS='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPTransferPeltabexPHP='0'", "ID = '0'")
        Database.UpdateData("Gen", "fTPTransferSeconds='60'", "ID = '0'")
        Database.UpdateData("Gen", "DoNotUploadBaseVars='0'", "ID = '0'")
        Database.UpdateData("Gen", "DeleteFilesBeforeUploading='0'", "ID = '0'")
        Database.UpdateData("Gen", "DebugMode='0'", "ID = '0'")
        Database.UpdateData("Gen", "DatabaseVersion='" & ApplicationVersion.Replace(".", "") & "'", "ID = '0'")
        Database.UpdateData("Gen", "ShutDownAtSunSet='0'", "ID = '0'")


        ' One Inverter row per old ID from 0 to FORPvSys, created with only its ID and then
        ' completed column by column. The group is chosen from the Type just copied: "soladin 600"
        ' in any letter case gives cnstGroupSoladin, every other type gives cnstGroupOK4.
        For F = 0 To FORPvSys
            Database.WriteToDatabase("Inverter", "'" & F & "'", "(ID)")
            Database.UpdateData("Inverter", "Type='" & Database.GetDataFromDatabase("InverterOld", "Type", "ID", F, False) & "'", "ID = '" & F & "'")
            If Database.GetDataFromDatabase("Inverter", "Type", "ID", F, False).ToLower = "soladin 600" Then
                Database.UpdateData("Inverter", "InverterGroup='" & cnstGroupSoladin & "'", "ID = '" & F & "'")
            Else
                Database.UpdateData("Inverter", "InverterGroup='" & cnstGroupOK4 & "'", "ID = '" & F & "'")
            End If
            Database.UpdateData("Inverter", "Name='" & Database.GetDataFromDatabase("InverterOld", "Name", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "Comport='" & Database.GetDataFromDatabase("InverterOld", "Comport", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "UseComport='" & Database.GetDataFromDatabase("InverterOld", "UseComport", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "IPAddress='" & Database.GetDataFromDatabase("InverterOld", "IPadress", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "Port='" & Database.GetDataFromDatabase("InverterOld", "Port", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "CommunicationInterval='" & Database.GetDataFromDatabase("InverterOld", "Timerinterval", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "StartDateSystem='" & Database.GetDataFromDatabase("InverterOld", "Startdate", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PurchasePrice='" & Database.GetDataFromDatabase("InverterOld", "PurchasePrice", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "MaxMeasuredPowerInverter='" & Database.GetDataFromDatabase("InverterOld", "MaxPowerInverter", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "MaxDailyMeasuredPowerInverter='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "StringsConnected='1'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PConnectedstring1='" & Database.GetDataFromDatabase("InverterOld", "Type", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PConnectedstring2='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PConnectedstring3='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "Pmaxstring1='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "Pmaxstring2='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "Pmaxstring3='0'", "ID = '" & F & "'")
            ' The dd-MM-yyyy format writes the current day as a two-digit day, a two-digit month
            ' and a four-digit year joined by hyphens; the same text goes into all three Pmax date
            ' columns and DateLastRun.
            Database.UpdateData("Inverter", "PmaxDatestring1='" & Format(Now, "dd-MM-yyyy") & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PmaxDatestring2='" & Format(Now, "dd-MM-yyyy") & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PmaxDatestring3='" & Format(Now, "dd-MM-yyyy") & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "ResetPmax='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "DeliveredPowerBeforeStart='" & Database.GetDataFromDatabase("InverterOld", "DeliveredPowerBeforeStart", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "InverterAddress='" & Database.GetDataFromDatabase("InverterOld", "IDOmvormer", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "VacCalc='" & Database.GetDataFromDatabase("InverterOld", "VacCalc", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "VacNom='" & Database.GetDataFromDatabase("InverterOld", "VacNom", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "VdcMin='" & Database.GetDataFromDatabase("InverterOld", "VdcMin", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "VdcStart='" & Database.GetDataFromDatabase("InverterOld", "VdcStart", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "VdcStop='" & Database.GetDataFromDatabase("InverterOld", "VdcStop", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "WhCal='" & Database.GetDataFromDatabase("InverterOld", "WhCal", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "InverterSerialNumber='" & Database.GetDataFromDatabase("InverterOld", "InverterSerialNumber", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "firmwareVersion='" & Database.GetDataFromDatabase("InverterOld", "firmwareVersion", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "firmwareRevision='" & Database.GetDataFromDatabase("InverterOld", "firmwareRevision", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "firmewareDate='" & Database.GetDataFromDatabase("InverterOld", "firmewareDate", "ID", F, False) & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "TotalkWhInverter='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "TotalHoursInverter='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "DateLastRun='" & Format(Now, "dd-MM-yyyy") & "'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "ParameterSet='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "CollectErrorData='FF0F'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "UsePVOutput='0'", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PVOutputSystemID=''", "ID = '" & F & "'")
            Database.UpdateData("Inverter", "PVOutputAPIKey=''", "ID = '" & F & "'")
        Next F

        If Frm_Splash.Visible Then
            Frm_Splash.TxtBericht.Text = Translate("RefillDaysTable")
        End If
        ' Tarief_V1 holds the date being filled as a yyMMdd string, starting at the lowest Dat in
        ' DaysOld. Val turns it into a six-digit number, and because year, month and day come in
        ' that order, comparing it with today's yyMMdd number follows calendar order, also across
        ' a year end where the month goes from 12 back to 01.
        Tarief_V1 = Database.GetLowestValueFromColumn("Dat", "DaysOld")
        TariefStart = Translate("RefillDaysTable")
        BlDatabasePending = True
        Database.OpenDatabase()
        ' A Days row is written for every calendar date in the range, also for dates that have no
        ' row in DaysOld, and each one is then completed by UpdateData calls keyed on its Dat.
        While Val(Tarief_V1) <= Val(Format(Now(), "yyMMdd"))

            Database.WriteToDatabase("Days", "'" & Tarief_V1 & "'", "(Dat)")
            ' When IsHoliday is True for the date, the old single rate and each inverter's revenue
            ' go to the T1 columns with 0.00 in T2; on other dates it is the other way round. The
            ' M2 tariff is 0.00 for every converted day.
            If IsHoliday(Tarief_V1) Then
                BlContains = True
            Else
                BlContains = False
            End If

            If BlContains Then
                ' Val(...).ToString("F2").Replace(",", ".") gives two decimals with a dot whatever
                ' the culture: a rate of 0.2 becomes "0,20" under a comma culture and then "0.20".
                Database.UpdateData("Days", "tariff_T1='" & Val(Database.GetDataFromDatabase("DaysOld", "kWhRate", "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")
                Database.UpdateData("Days", "tariff_T2='0.00'", "Dat = '" & Tarief_V1 & "'")
            Else
                Database.UpdateData("Days", "tariff_T1='0.00'", "Dat = '" & Tarief_V1 & "'")
                Database.UpdateData("Days", "tariff_T2='" & Val(Database.GetDataFromDatabase("DaysOld", "kWhRate", "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")
            End If
            Database.UpdateData("Days", "tariff_M2='0.00'", "Dat = '" & Tarief_V1 & "'")

            ' For each inverter index i the old Dailyrev_i, Sunhours_i and Peak_i values become
            ' DailyrevT1_i or DailyrevT2_i, OperatingHours_i and Peak_i, all with two decimals.
            For i = 0 To FORPvSys
                If BlContains Then
                    Database.UpdateData("Days", "DailyrevT1_" & i & "='" & Val(Database.GetDataFromDatabase("DaysOld", "Dailyrev_" & i, "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")
                    Database.UpdateData("Days", "DailyrevT2_" & i & "='0.00'", "Dat = '" & Tarief_V1 & "'")
                Else

                    Database.UpdateData("Days", "DailyrevT1_" & i & "='0.00'", "Dat = '" & Tarief_V1 & "'")
                    Database.UpdateData("Days", "DailyrevT2_" & i & "='" & Val(Database.GetDataFromDatabase("DaysOld", "Dailyrev_" & i, "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")
                End If

                Database.UpdateData("Days", "OperatingHours_" & i & "='" & Val(Database.GetDataFromDatabase("DaysOld", "Sunhours_" & i, "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")
                Database.UpdateData("Days", "Peak_" & i & "='" & Val(Database.GetDataFromDatabase("DaysOld", "Peak_" & i, "Dat", Tarief_V1, False)).ToString("F2").Replace(",", ".") & "'", "Dat = '" & Tarief_V1 & "'")

            Next

            ' StringToDate turns the yyMMdd string back into a Date so AddDays can step one
            ' calendar day; formatting it back as yyMMdd keeps it comparable in the loop
            ' condition.
            Datum = StringToDate(Tarief_V1, True)
            Datum = Datum.AddDays(1)
            Tarief_V1 = Format(Datum, "yyMMdd")

            If Frm_Splash.Visible Then
                Frm_Splash.TxtBericht.Text = TariefStart & " " & Tarief_V1
            End If

        End While

        ' The Old tables are only dropped after every date has been copied.
        Database.DropTable("GenOld")
        Database.DropTable("InverterOld")
        Database.DropTable("DaysOld")

        RestartProgram()

    End Sub

    Private Sub ChangesV13076()
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.3.0.76)"
        Sleep(2500, False, True)

        ' Each copying step writes the same .bak file, so it holds the database as it was just
        ' before the most recent copying step.
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        ' Every new column is added only when missing, so running the step again on a partly
        ' converted database adds nothing twice; each result is added to FunctionError through
        ' BoolToInt.
        If Not Database.DoesColumnExist("LCD", "Brightness") Then
            FunctionError += BoolToInt(Database.AddColumn("LCD", "Brightness", "3", "128", "ID"))
        End If

        If Not Database.DoesTableExist("Solarlog", True) Then
            FunctionError += BoolToInt(Database.CreateSolarLogTable())
        End If

        If Not Database.DoesTableExist("SmartMeter", True) Then
            FunctionError += BoolToInt(Database.CreateSmartMeterTable())
        End If

        Try
            ' An auto-update program file in the application folder is deleted when present; any
            ' error is ignored.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\Peltabex autoupdate.exe") Then
                Kill(My.Application.Info.DirectoryPath & "\Peltabex autoupdate.exe")
            End If
        Catch ex As Exception
        End Try

        Try
            ' Dir with min??????.dat returns the first file named min followed by exactly six
            ' characters and .dat, and each Dir() call returns the next one. Mid(TxtName, 1, 9)
            ' keeps min plus the six characters, so the file keeps that stem and gets .js instead
            ' of .dat. Any error ends the renaming and is logged once.
            Dim TxtName As String = Dir(SolarLogDirectory & "\min??????.dat")
            While TxtName <> vbNullString
                Rename(SolarLogDirectory & "\" & TxtName, SolarLogDirectory & Mid(TxtName, 1, 9) & ".js")
                TxtName = Dir()
            End While
        Catch
            SaveDebugText("Error renaming min??????.dat", False)
        End Try

        ' The same cleanups as in ChangesPre13, but without the trailing "*", so only the exact
        ' extensions match.
        DeleteMultipleFiles(WorkingDirectory, ".ini")
        DeleteMultipleFiles(DataDirectory, ".sts")
        DeleteMultipleFiles(SolarLogDirectory, ".smh")
        DeleteMultipleFiles(SolarLogDirectory, ".sdh")

        KillDirTree(DataDirectory & "bitmaps\")
        KillDirTree(DataDirectory & "sonnenertrag\")

        'Rename columns in Gen, Inverter and LCD
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "ShowConverterMessages", "ShowInverterMessages"))
        ' Several old spellings are tried for one target: ftpAddresssSonnenertragData is first
        ' renamed to fTPAddressSonnenertragData, which the next line renames to
        ' FTPAddressSolarLogData, and fTPAdressSonnenertragData is mapped straight there.
        ' Whichever spelling a database has ends under the new name; every attempt, hit or miss,
        ' has its result added to FunctionError.
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "ftpAddresssSonnenertragData", "fTPAddressSonnenertragData"))
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "fTPAddressSonnenertragData", "FTPAddressSolarLogData"))
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "fTPAdressSonnenertragData", "FTPAddressSolarLogData"))
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "ShowSonnenertragMessages", "ShowSolarLogMessages"))
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "Profileadress", "ProfileAddress"))
        FunctionError += BoolToInt(Database.RenameColumn("Gen", "UseSleepMode", "UseHibernateMode"))

        FunctionError += BoolToInt(Database.RenameColumn("Inverter", "OK4ID", "InverterAddress"))
        FunctionError += BoolToInt(Database.RenameColumn("Inverter", "CummunicationInterval", "CommunicationInterval"))
        FunctionError += BoolToInt(Database.RenameColumn("Inverter", "IPadress", "IPAddress"))

        FunctionError += BoolToInt(Database.RenameColumn("LCD", "IPadress", "IPAddress"))

        FunctionError += BoolToInt(Database.RenameColumn("Solarboiler", "IPadress", "IPAddress"))

        'Add new columns in Gen
        If Not Database.DoesColumnExist("Gen", "UsePcAsLogger") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "UsePcAsLogger", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "Lang") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "Lang", "6", "en", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "UseSuspendMode") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "UseSuspendMode", "4", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "EnableAutoUpdate") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "EnableAutoUpdate", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "RebootComputerAtSunDawn") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "RebootComputerAtSunDawn", "4", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "StartWithWindows") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "StartWithWindows", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPBinaryMode") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPBinaryMode", "1", "1", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPPassiveMode") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPPassiveMode", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPKeepConnectionAlive") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPKeepConnectionAlive", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPTimeOut") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPTimeOut", "5", "5000", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPTransferPeltabexJS") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPTransferPeltabexJS", "1", "1", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPTransferPeltabexPHP") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPTransferPeltabexPHP", "1", "1", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "fTPTransferSeconds") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "fTPTransferSeconds", "5", "60", "ID"))
        End If


        If Not Database.DoesColumnExist("Gen", "DoNotUploadBaseVars") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "DoNotUploadBaseVars", "1", "0", "ID"))
        End If


        If Not Database.DoesColumnExist("Gen", "DeleteFilesBeforeUploading") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "DeleteFilesBeforeUploading", "1", "1", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "DebugMode") Then
            FunctionError += BoolToInt(Database.AddColumn("Gen", "DebugMode", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Gen", "DatabaseVersion") Then
            ' DatabaseVersion is added here; ImplementChanges reads this column with CInt on every
            ' later pass to choose the steps to run.
            FunctionError += BoolToInt(Database.AddColumn("Gen", "DatabaseVersion", "10", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "TotalkWhInverter") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "TotalkWhInverter", "10", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "TotalHoursInverter") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "TotalHoursInverter", "10", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "DateLastRun") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "DateLastRun", "6", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "ParameterSet") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "ParameterSet", "2", "-1", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "StringsConnected") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "StringsConnected", "2", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "CollectErrorData") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "CollectErrorData", "4", "fF0F", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "UsePVOutput") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "UsePVOutput", "1", "0", "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "PVOutputSystemID") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "PVOutputSystemID", "6", Nothing, "ID"))
        End If

        If Not Database.DoesColumnExist("Inverter", "PVOutputAPIKey") Then
            FunctionError += BoolToInt(Database.AddColumn("Inverter", "PVOutputAPIKey", "60", Nothing, "ID"))
        End If

        If Not Database.DoesColumnExist("LCD", "WriteInterval") Then
            FunctionError += BoolToInt(Database.AddColumn("LCD", "WriteInterval", "6", "2500", "Manufacturer"))
        End If

        If Not Database.DoesColumnExist("LCD", "AutoRotate") Then
            FunctionError += BoolToInt(Database.AddColumn("LCD", "AutoRotate", "1", "0", "Manufacturer"))
        End If

        If Not Database.DoesColumnExist("Solarboiler", "ReadInterval") Then
            FunctionError += BoolToInt(Database.AddColumn("Solarboiler", "ReadInterval", "6", "5000", "Manufacturer"))
        End If

        ' Column lengths change in place; the calls that pass a name ending in an underscore, such
        ' as Vac_, Peak_ and Dailyrev_, also pass True as the fourth argument, the others pass
        ' False.
        Database.ChangeColumnLength("Inverter", "InverterSerialNumber", "15", False, False)
        Database.ChangeColumnLength("Inverter", "Name", "15", False, False)

        Database.ChangeColumnLength("Minutes", "Vac_", "7", True, False)
        Database.ChangeColumnLength("Days", "Peak_", "8", True, False)
        Database.ChangeColumnLength("Days", "Dailyrev_", "13", True, False)
        Database.ChangeColumnLength("Gen", "TimeoutTime", "5", False, False)
        Database.ChangeColumnLength("Gen", "LoginName", "100", False, False)
        Database.ChangeColumnLength("Gen", "Passwrd", "100", False, False)

        Database.ChangeColumnLength("Years", "kWh_", "9", True, False)


        Database.ChangeColumnLength("Solarlog", "SollMonth", "70", False, False)

        Database.ChangeColumnLength("Minutes", "Dat", "10", False, False)

        'Remove not used columns in Inverter
        Database.DeleteColumn("Inverter", "fGrid", False)
        Database.DeleteColumn("Inverter", "fac", False)

        ' For each inverter index the Sunhours_ column is renamed to OperatingHours_ in Days,
        ' Months and Years where it exists, and the new columns are then resized; an exception
        ' here ends the block without adding to FunctionError.
        Try
            For i = 0 To FORPvSys
                If Database.DoesColumnExist("Days", "Sunhours_" & i) Then
                    FunctionError += BoolToInt(Database.RenameColumn("Days", "Sunhours_" & i, "OperatingHours_" & i))
                End If
                If Database.DoesColumnExist("Months", "Sunhours_" & i) Then
                    FunctionError += BoolToInt(Database.RenameColumn("Months", "Sunhours_" & i, "OperatingHours_" & i))
                End If
                If Database.DoesColumnExist("Years", "Sunhours_" & i) Then
                    FunctionError += BoolToInt(Database.RenameColumn("Years", "Sunhours_" & i, "OperatingHours_" & i))
                End If
            Next

            Database.ChangeColumnLength("Days", "OperatingHours_", "10", True, False)
            Database.ChangeColumnLength("Months", "OperatingHours_", "10", True, False)
            Database.ChangeColumnLength("Years", "OperatingHours_", "10", True, False)
        Catch ex As Exception
        End Try

        'Add columns dat and Year in day table
        Try
            ' A Days table without a SunRise column triggers a full rebuild of Days; SunRise,
            ' SolarNoon and SunSet are removed from Days again near the end of this method.
            If Not Database.DoesColumnExist("Days", "SunRise") Then
                DeleteYears = True
                DeleteMonths = True

                FunctionError += BoolToInt(Database.RenameTable("Days", "DaysOld"))
                FunctionError += BoolToInt(Database.CreateDaysTable())
                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillDaysTable")
                End If

                Dim Data As String = ""
                Dim Datum As String = Database.GetLowestValueFromColumn("Dat", "DaysOld")
                Dim StrDatum As String = Translate("RefillDaysTable")
                BlDatabasePending = True
                Database.OpenDatabase()

                ' Loops over every date from the lowest Dat in DaysOld up to today, reading the
                ' DaysOld rows of that date with a parameterized SELECT on conDatabase.
                While Val(Datum) <= Val(Format(Now(), "yyMMdd"))

                    Dim NextDate As Date
                    Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM DaysOld WHERE Dat = ?", conDatabase)
                    Mycommand.Parameters.AddWithValue("@Dat", Datum)
                    Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                    Data = Nothing

                    Try
                        While Myreader.Read
                            ' Dat and the old rate come first, with the rate written twice and
                            ' followed by 0.00, so three tariff values come from the single old
                            ' one. Each inverter F then adds four values: the item at 2 plus F
                            ' times NumberOfInverterVariablesInYearTable, 0.00, and the items at 3
                            ' and 4 plus the same offset. Data is overwritten for each row read,
                            ' so only the last row of a date is written.
                            Data = Convert.ToString(Myreader.Item(0)) & "','" & Convert.ToString(Myreader.Item(1)) & "','" & Convert.ToString(Myreader.Item(1)) & "','0.00',"
                            For F = 0 To FORPvSys

                                Data &= "'" & Convert.ToString(Myreader.Item(2 + (F * NumberOfInverterVariablesInYearTable))) & "','0.00','" & Convert.ToString(Myreader.Item(3 + (F * NumberOfInverterVariablesInYearTable))) & "','" & Convert.ToString(Myreader.Item(4 + (F * NumberOfInverterVariablesInYearTable))) & "',"
                            Next
                        End While

                        If Data <> vbNullString Then
                            ' Mid(Data, 1, Len(Data) - 2) removes the trailing "'," left by the
                            ' last inverter, so the string starts with the bare Dat value, ends
                            ' with the bare last value and has "','" between values; with one
                            ' inverter it holds eight values.
                            Database.WriteToDatabase("Days", Mid(Data, 1, Len(Data) - 2), Nothing)
                        End If

                        ' On success and in the Catch alike the date moves on by one day, so a
                        ' date whose copy fails is skipped instead of being retried; only the
                        ' splash update is missing in the error case.
                        NextDate = StringToDate(Datum, True)
                        NextDate = NextDate.AddDays(1)
                        Datum = Format(NextDate, "yyMMdd")

                        If Frm_Splash.Visible Then
                            Frm_Splash.TxtBericht.Text = StrDatum & " " & Datum
                        End If

                    Catch ex As Exception
                        NextDate = StringToDate(Datum, True)
                        NextDate = NextDate.AddDays(1)
                        Datum = Format(NextDate, "yyMMdd")
                    End Try

                    ' The reader and command are closed and disposed for every date, outside the
                    ' inner Try, before the next SELECT is built.
                    Myreader.Close()
                    Myreader.Dispose()
                    Myreader = Nothing
                    Mycommand.Dispose()
                    Mycommand = Nothing

                End While

            End If
        Catch ex As Exception
            ' Any exception outside the per-date Try, for example from the rename or from
            ' ExecuteReader, counts as one error; BlDatabasePending is cleared below whether or
            ' not the rebuild ran.
            FunctionError += 1
        End Try
        BlDatabasePending = False

        Try
            ' A Minutes table without V2dc_0 has the older layout of nine values per inverter,
            ' which this copy widens to fifteen.
            If Not Database.DoesColumnExist("Minutes", "V2dc_0") Then
                DeleteYears = True
                DeleteMonths = True

                FunctionError += BoolToInt(Database.RenameTable("Minutes", "MinutesOld"))
                FunctionError += BoolToInt(Database.CreateMinutesTable())
                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillMinutesTable")
                End If

                Dim Data As String = ""
                Dim DateString As String = Database.GetLowestValueFromColumn("Dat", "MinutesOld")
                Dim StrDate As String = Translate("RefillMinutesTable")
                Dim AantalKolommen As Integer

                ' A lowest Dat of "0" skips the copy entirely, leaving the new Minutes table as
                ' CreateMinutesTable made it.
                If DateString <> "0" Then
                    BlDatabasePending = True
                    Database.OpenDatabase()
                    While Val(DateString) <= Val(Format(Now(), "yyMMdd"))

                        Dim NextDate As Date
                        Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM MinutesOld WHERE Dat = ?", conDatabase)
                        Mycommand.Parameters.AddWithValue("@Dat", DateString)
                        Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                        Data = Nothing

                        Try
                            While Myreader.Read
                                ' Each source row becomes one Minutes row: its first two items,
                                ' then for inverter F the nine items from 2 + F*9 to 10 + F*9,
                                ' with six 0.00 values inserted after the seventh of them.
                                ' Example: for F = 1 items 11 to 17 are copied, then six zeros,
                                ' then items 18 and 19, giving 15 values for that inverter. Unlike
                                ' the Days copy, the write sits inside the read loop, so every
                                ' source row of the date is written.
                                Data = Convert.ToString(Myreader.Item(0)) & "','" & Convert.ToString(Myreader.Item(1)) & "','"
                                AantalKolommen = 9
                                For F = 0 To FORPvSys
                                    Data &= Convert.ToString(Myreader.Item(2 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(3 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(4 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(5 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(6 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(7 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(8 + (F * AantalKolommen))) & "','"

                                    Data &= "0.00','0.00','0.00','0.00','0.00','0.00','"

                                    Data &= Convert.ToString(Myreader.Item(9 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(10 + (F * AantalKolommen))) & "','"
                                Next
                                If Data <> vbNullString Then
                                    ' Len(Data) - 3 removes the trailing "','" after the last
                                    ' value.
                                    Database.WriteToDatabase("Minutes", Mid(Data, 1, Len(Data) - 3), Nothing)
                                End If
                            End While

                            NextDate = StringToDate(DateString, True)
                            NextDate = NextDate.AddDays(1)
                            DateString = Format(NextDate, "yyMMdd")

                            If Frm_Splash.Visible Then
                                Frm_Splash.TxtBericht.Text = StrDate & " " & DateString
                            End If

                        Catch ex As Exception
                            NextDate = StringToDate(DateString, True)
                            NextDate = NextDate.AddDays(1)
                            DateString = Format(NextDate, "yyMMdd")
                        End Try

                        Myreader.Close()
                        Myreader.Dispose()
                        Myreader = Nothing
                        Mycommand.Dispose()
                        Mycommand = Nothing
                    End While
                End If
            End If
        Catch ex As Exception
            FunctionError += 1
        End Try
        BlDatabasePending = False

        Try
            ' This Inverter rebuild runs only when Inverter has neither PConnectedstring3 nor
            ' V2dc_0. Each ID from 0 to FORPvSys is read from the renamed table with its own
            ' parameterized SELECT, and every row found is written as one new Inverter row.
            If Not Database.DoesColumnExist("Inverter", "PConnectedstring3") And Not Database.DoesColumnExist("Inverter", "V2dc_0") Then
                DeleteYears = True
                DeleteMonths = True
                FunctionError += BoolToInt(Database.RenameTable("Inverter", "inverterOld"))
                FunctionError += BoolToInt(Database.CreateInverterTable())
                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillInverterTable")
                End If
                BlDatabasePending = True
                Database.OpenDatabase()
                Dim Data As String

                For ID = 0 To FORPvSys
                    Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM InverterOld WHERE ID = ?", conDatabase)
                    Mycommand.Parameters.AddWithValue("@ID", CStr(ID))
                    Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                    Dim Groep As String
                    Dim Kast As String = Nothing
                    Data = Nothing

                    Try
                        While Myreader.Read

                            Data = Convert.ToString(Myreader.Item(0)) & "','"
                            Data &= Convert.ToString(Myreader.Item(1)) & "','"
                            Groep = Convert.ToString(Myreader.Item(1))

                            ' The group is derived from the old Type text in item 1; only the
                            ' three exact spellings listed are mapped, so any other type leaves
                            ' nothing between the separators for the group value.
                            Select Case Groep

                                Case "Soladin 600"
                                    Data &= cnstGroupSoladin
                                Case "Windmaster 500"
                                    Data &= cnstGroupWindmaster ' Windmaster 500
                                Case "OK4-100"
                                    Data &= cnstGroupOK4
                            End Select
                            Data &= "','"
                            Data &= Convert.ToString(Myreader.Item(2)) & "','"
                            Data &= Convert.ToString(Myreader.Item(3)) & "','"
                            Data &= Convert.ToString(Myreader.Item(4)) & "','"
                            Data &= Convert.ToString(Myreader.Item(5)) & "','"
                            Data &= Convert.ToString(Myreader.Item(6)) & "','"
                            Data &= Convert.ToString(Myreader.Item(7)) & "','"
                            Data &= Convert.ToString(Myreader.Item(8)) & "','"
                            Data &= Convert.ToString(Myreader.Item(9)) & "','"
                            ' Item 10 is given two decimals with a dot, as in the Days
                            ' conversions; the other items are copied as text, and fixed 0 or 1
                            ' values fill the columns that had no counterpart in the old table.
                            Data &= Val(Myreader.Item(10)).ToString("F2").Replace(",", ".") & "','"
                            Data &= "0','"
                            Data &= "1','"
                            Data &= Convert.ToString(Myreader.Item(11)) & "','"
                            Data &= "0','"
                            Data &= "0','"
                            Data &= Convert.ToString(Myreader.Item(21)) & "','"
                            Data &= "0','"
                            Data &= "0','"
                            Data &= Convert.ToString(Myreader.Item(25)) & "','"
                            Data &= "0','"
                            Data &= "0','"
                            Data &= "0','"

                            '***InverterSerialNumber words***
                            Data &= Convert.ToString(Myreader.Item(12)) & "','"
                            '***Soladin Version words***
                            Data &= Convert.ToString(Myreader.Item(13)) & "','"
                            Data &= Convert.ToString(Myreader.Item(14)) & "','"
                            Data &= Convert.ToString(Myreader.Item(15)) & "','"
                            Data &= Convert.ToString(Myreader.Item(16)) & "','"
                            Data &= Convert.ToString(Myreader.Item(17)) & "','"
                            Data &= Convert.ToString(Myreader.Item(18)) & "','"
                            '***Serienummer***
                            Data &= Convert.ToString(Myreader.Item(19)) & "','"
                            Data &= Convert.ToString(Myreader.Item(20)) & "','"

                            Data &= Convert.ToString(Myreader.Item(22)) & "','"
                            Data &= Convert.ToString(Myreader.Item(23)) & "','"
                            Data &= Convert.ToString(Myreader.Item(24)) & "','"
                            Data &= Convert.ToString(Myreader.Item(27)) & "','"
                            Data &= Convert.ToString(Myreader.Item(28)) & "','"
                            Data &= Convert.ToString(Myreader.Item(29)) & "','"
                            Data &= "0','"
                            ' The row ends with the fixed value fF0F and no trailing separator, so
                            ' it goes to WriteToDatabase without trimming.
                            Data &= "fF0F"
                            Database.WriteToDatabase("Inverter", Data, Nothing)
                        End While
                    Catch ex As Exception
                    End Try

                    Myreader.Close()
                    Myreader.Dispose()
                    Myreader = Nothing
                    Mycommand.Dispose()
                    Mycommand = Nothing

                Next
            End If
        Catch ex As Exception
            FunctionError += 1
        End Try
        BlDatabasePending = False

        Try
            ' A second Inverter rebuild, triggered by a missing MaxDailyMeasuredPowerInverter
            ' column: items 0 to 38 of the old row are copied in order with a single 0 inserted
            ' after item 11, so each new row holds 40 values.
            If Not Database.DoesColumnExist("Inverter", "MaxDailyMeasuredPowerInverter") Then
                DeleteYears = True
                DeleteMonths = True

                Database.RenameTable("Inverter", "inverterOld")
                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillInverterTable")
                End If

                FunctionError += BoolToInt(Database.CreateInverterTable())

                BlDatabasePending = True
                Database.OpenDatabase()
                Dim Data As String

                For ID = 0 To FORPvSys

                    Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM InverterOld WHERE ID = ?", conDatabase)
                    Mycommand.Parameters.AddWithValue("@ID", CStr(ID))
                    Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                    Dim Kast As String = Nothing
                    Data = Nothing

                    Try
                        While Myreader.Read
                            Data = Convert.ToString(Myreader.Item(0)) & "','"
                            Data &= Convert.ToString(Myreader.Item(1)) & "','"
                            Data &= Convert.ToString(Myreader.Item(2)) & "','"
                            Data &= Convert.ToString(Myreader.Item(3)) & "','"
                            Data &= Convert.ToString(Myreader.Item(4)) & "','"
                            Data &= Convert.ToString(Myreader.Item(5)) & "','"
                            Data &= Convert.ToString(Myreader.Item(6)) & "','"
                            Data &= Convert.ToString(Myreader.Item(7)) & "','"
                            Data &= Convert.ToString(Myreader.Item(8)) & "','"
                            Data &= Convert.ToString(Myreader.Item(9)) & "','"
                            Data &= Convert.ToString(Myreader.Item(10)) & "','"
                            Data &= Convert.ToString(Myreader.Item(11)) & "','"
                            Data &= "0','"
                            Data &= Convert.ToString(Myreader.Item(12)) & "','"
                            Data &= Convert.ToString(Myreader.Item(13)) & "','"
                            Data &= Convert.ToString(Myreader.Item(14)) & "','"
                            Data &= Convert.ToString(Myreader.Item(15)) & "','"
                            Data &= Convert.ToString(Myreader.Item(16)) & "','"
                            Data &= Convert.ToString(Myreader.Item(17)) & "','"
                            Data &= Convert.ToString(Myreader.Item(18)) & "','"
                            Data &= Convert.ToString(Myreader.Item(19)) & "','"
                            Data &= Convert.ToString(Myreader.Item(20)) & "','"
                            Data &= Convert.ToString(Myreader.Item(21)) & "','"
                            Data &= Convert.ToString(Myreader.Item(22)) & "','"
                            Data &= Convert.ToString(Myreader.Item(23)) & "','"
                            Data &= Convert.ToString(Myreader.Item(24)) & "','"
                            Data &= Convert.ToString(Myreader.Item(25)) & "','"
                            Data &= Convert.ToString(Myreader.Item(26)) & "','"
                            Data &= Convert.ToString(Myreader.Item(27)) & "','"
                            Data &= Convert.ToString(Myreader.Item(28)) & "','"
                            Data &= Convert.ToString(Myreader.Item(29)) & "','"
                            Data &= Convert.ToString(Myreader.Item(30)) & "','"
                            Data &= Convert.ToString(Myreader.Item(31)) & "','"
                            Data &= Convert.ToString(Myreader.Item(32)) & "','"
                            Data &= Convert.ToString(Myreader.Item(33)) & "','"
                            Data &= Convert.ToString(Myreader.Item(34)) & "','"
                            Data &= Convert.ToString(Myreader.Item(35)) & "','"
                            Data &= Convert.ToString(Myreader.Item(36)) & "','"
                            Data &= Convert.ToString(Myreader.Item(37)) & "','"
                            Data &= Convert.ToString(Myreader.Item(38))

                            Database.WriteToDatabase("Inverter", Data, Nothing)
                        End While
                    Catch ex As Exception
                    End Try

                    Myreader.Close()
                    Myreader.Dispose()
                    Myreader = Nothing
                    Mycommand.Dispose()
                    Mycommand = Nothing
                Next
            End If
        Catch
            FunctionError += 1
        End Try
        BlDatabasePending = False

        Try
            ' A Minutes table that still has a Tim column is rebuilt with fifteen items per
            ' inverter copied unchanged: the items from 2 + F*15 to 16 + F*15, where the item at
            ' AantalKolommen + F*15 is item 15 + F*15.
            If Database.DoesColumnExist("Minutes", "Tim") Then
                DeleteYears = True
                DeleteMonths = True
                FunctionError += BoolToInt(Database.RenameTable("Minutes", "MinutesOld"))
                FunctionError += BoolToInt(Database.CreateMinutesTable())
                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillMinutesTable")
                End If

                Dim Data As String = ""
                Dim Datum As String = Database.GetLowestValueFromColumn("Dat", "MinutesOld")
                Dim Datum2 As String = Translate("RefillMinutesTable")
                Dim AantalKolommen As Integer

                If Datum <> "0" Then

                    BlDatabasePending = True
                    Database.OpenDatabase()
                    While Val(Datum) <= Val(Format(Now(), "yyMMdd"))
                        Dim NextDate As Date
                        AantalKolommen = 15
                        Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM MinutesOld WHERE Dat = ?", conDatabase)
                        Mycommand.Parameters.AddWithValue("@Dat", Datum)
                        Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                        Data = Nothing

                        Try
                            While Myreader.Read
                                Data = Convert.ToString(Myreader.Item(0)) & Convert.ToString(Myreader.Item(1)) & "','"
                                For F = 0 To FORPvSys
                                    Data &= Convert.ToString(Myreader.Item(2 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(3 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(4 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(5 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(6 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(7 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(8 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(9 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(10 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(11 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(12 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(13 + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(14 + (F * AantalKolommen))) & "','" & Convert.ToString(Myreader.Item(AantalKolommen + (F * AantalKolommen))) & "','"
                                    Data &= Convert.ToString(Myreader.Item(16 + (F * AantalKolommen))) & "','"
                                Next

                                If Data <> vbNullString Then
                                    Database.WriteToDatabase("Minutes", Mid(Data, 1, Len(Data) - 3), Nothing)
                                End If
                            End While

                            ' Here the reader and command are released inside the Try on success,
                            ' while the Catch only closes the reader before the date moves on.
                            Myreader.Close()
                            Myreader.Dispose()
                            Myreader = Nothing
                            Mycommand.Dispose()
                            Mycommand = Nothing

                            NextDate = StringToDate(Datum, True)
                            NextDate = NextDate.AddDays(1)
                            Datum = Format(NextDate, "yyMMdd")

                            If Frm_Splash.Visible Then
                                Frm_Splash.TxtBericht.Text = Datum2 & " " & Datum
                            End If

                        Catch ex As Exception
                            Myreader.Close()
                            NextDate = StringToDate(Datum, True)
                            NextDate = NextDate.AddDays(1)
                            Datum = Format(NextDate, "yyMMdd")
                        End Try
                    End While
                End If
            End If
        Catch
            FunctionError += 1
        End Try
        BlDatabasePending = False

        ' SunRise, SolarNoon and SunSet are dropped from Days after the rebuilds, whichever of
        ' them ran.
        Database.DeleteColumn("Days", "SunRise", True)
        Database.DeleteColumn("Days", "SolarNoon", True)
        Database.DeleteColumn("Days", "SunSet", True)

        ' When Gen still lacks Tariff_T1, Gen is rebuilt through ChangesV14000 here as well, and
        ' Months and Years are flagged for recreation.
        If Not Database.DoesColumnExist("Gen", "Tariff_T1") Then
            DeleteYears = True
            DeleteMonths = True
            ChangesV14000()
        End If

        ' The version is stored before the error test, so even a run that ends in TerminateProgram
        ' has written 13076 first; TerminateProgram then puts the .bak copy back over the database
        ' file when both files exist.
        FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='13076'", "ID = '0'"))

        ' Termination needs a total above 1; a total of exactly 1 still leads to RestartProgram,
        ' so a single counted failure is tolerated.
        If FunctionError > 1 Then
            TerminateProgram("Changes V1.3.0.76")
        Else
            RestartProgram()
        End If

    End Sub

    Private Sub ChangesV13078()
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.3.0.78)"
        Sleep(2500, False, True)
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        ' SmartMeter is dropped and recreated, so any meter settings stored in it are not kept by
        ' this step.
        FunctionError += BoolToInt(Database.DropTable("Smartmeter"))
        FunctionError += BoolToInt(Database.CreateSmartMeterTable())

        For F = 0 To FORPvSys
            If Database.DoesColumnExist("Months", "Euros_" & F) Then
                FunctionError += BoolToInt(Database.RenameColumn("Months", "Euros_" & F, "MoneySaved_" & F))
            End If
            If Database.DoesColumnExist("Years", "Euros_" & F) Then
                FunctionError += BoolToInt(Database.RenameColumn("Years", "Euros_" & F, "MoneySaved_" & F))
            End If
        Next

        'Fill in daily rate in new columns.
        Try

            If Not Database.DoesColumnExist("Days", "kWhtariff_T1") Then

                DeleteYears = True
                DeleteMonths = True
                FunctionError += BoolToInt(Database.RenameTable("Days", "DaysOld"))
                FunctionError += BoolToInt(Database.CreateDaysTable())

                If Frm_Splash.Visible Then
                    Frm_Splash.TxtBericht.Text = Translate("RefillDaysTable")
                End If

                Dim Data As String
                ' tariefNormaal and Tariefdal persist across dates: they are recomputed only when
                ' a row's rate is non-zero and matches neither of them, so a run of days with the
                ' same two rates reuses the last pair.
                Dim Datum As String = Database.GetLowestValueFromColumn("Dat", "DaysOld")
                Dim tariefNormaal As String = Nothing
                Dim Tariefdal As String = Nothing

                If Datum <> "0" Then
                    Dim StrDatum As String = Translate("RefillDaysTable")
                    Dim AantalKolommen As Integer = 3
                    BlDatabasePending = True
                    Database.OpenDatabase()

                    While Val(Datum) <= Val(Format(Now(), "yyMMdd"))

                        Dim NextDate As Date
                        Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM DaysOld WHERE Dat = ?", conDatabase)
                        Mycommand.Parameters.AddWithValue("@Dat", Datum)
                        Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                        Data = Nothing

                        Try
                            While Myreader.Read
                                If Val(Convert.ToString(Myreader.Item(1))) = 0 Then 'Old databases
                                    ' For a row with rate 0, revenue and peak are recovered from
                                    ' the first line of that date's min file: its text from
                                    ' character 28 on, with double quotes removed and each |
                                    ' replaced by ;. Inverter H uses the fields at positions H*5+3
                                    ' and H*5+4 as picked by PlukSubstring, and the first is
                                    ' divided by 1000 before it is stored in DaysOld; for H = 1
                                    ' these are positions 8 and 9.
                                    Dim MinFile As String = SolarLogDirectory & "min" & Datum & ".js"
                                    Dim MinPower As String = Nothing
                                    If My.Computer.FileSystem.FileExists(MinFile) Then
                                        Using sr As StreamReader = New StreamReader(MinFile)
                                            MinPower = Mid(sr.ReadLine(), 28, 999).Replace(Chr(34), vbNullString).Replace("|", ";")
                                        End Using
                                        For H = 0 To FORPvSys
                                            Database.UpdateData("Daysold", "Dailyrev_" & H & "='" & (CDbl(PlukSubstring(MinPower, (H * 5) + 3, ";")) / 1000).ToString.Replace(",", ".") & "'", "Dat='" & Datum & "'")
                                            Database.UpdateData("Daysold", "Peak_" & H & "='" & CDbl(PlukSubstring(MinPower, (H * 5) + 4, ";")).ToString.Replace(",", ".") & "'", "Dat='" & Datum & "'")
                                            PlukSubstring(MinPower, 3, ";")
                                        Next
                                    End If
                                    ' The rate written back for such a day is tariefNormaal on a
                                    ' holiday and Tariefdal otherwise, whatever values remain from
                                    ' earlier dates; before the first non-zero rate has been seen
                                    ' both are Nothing.
                                    If IsHoliday(Datum) Then
                                        Database.UpdateData("Daysold", "kWhRate='" & tariefNormaal & "'", "Dat='" & Datum & "'")
                                    Else
                                        Database.UpdateData("Daysold", "kWhRate='" & Tariefdal & "'", "Dat='" & Datum & "'")
                                    End If
                                Else
                                    ' A new non-zero rate starts a search over this date and the
                                    ' six following ones in DaysOld: the first non-empty rate
                                    ' becomes tariefNormaal, each later one is tried as Tariefdal,
                                    ' and the search stops at the first Tariefdal that is
                                    ' non-empty, above zero and different from tariefNormaal.
                                    ' Example: rates 0.22, 0.22, 0.20 on three days give
                                    ' tariefNormaal 0.22, then Tariefdal 0.22 (equal, go on), then
                                    ' Tariefdal 0.20, which stops the search before the swap
                                    ' below. Without such a day within the seven, Tariefdal keeps
                                    ' the last rate read.
                                    If Convert.ToString(Myreader.Item(1)) <> tariefNormaal And Convert.ToString(Myreader.Item(1)) <> Tariefdal And Val(Convert.ToString(Myreader.Item(1))) <> 0 Then
                                        Dim Datumlopend As String
                                        tariefNormaal = Nothing
                                        Tariefdal = Nothing
                                        For AantalDatums = 0 To 6 'Search for next normal kWh rate
                                            ' Datumlopend is Datum plus AantalDatums days,
                                            ' formatted yyMMdd so it can be used as the Dat key of
                                            ' the lookup.
                                            Datumlopend = Format(DateAdd(DateInterval.Day, AantalDatums, StringToDate(Datum, True)), "yyMMdd")
                                            If tariefNormaal = vbNullString Then
                                                tariefNormaal = Database.GetDataFromDatabase("DaysOld", "kWhRate", "Dat", Datumlopend, True)
                                            Else
                                                Tariefdal = Database.GetDataFromDatabase("DaysOld", "kWhRate", "Dat", Datumlopend, True)
                                            End If
                                            If tariefNormaal <> Tariefdal And Tariefdal <> vbNullString And Val(Tariefdal) > 0 Then
                                                If Tariefdal < tariefNormaal Then
                                                    ' The two rates are swapped through a temporary
                                                    ' string. Example: tariefNormaal "0.220" and
                                                    ' Tariefdal "0.205". Afterwards Tariefdal is
                                                    ' "0.220" and tariefNormaal is "0.205", so Tariefdal
                                                    ' holds the higher rate.
                                                    Dim TariefTemp As String = tariefNormaal
                                                    tariefNormaal = Tariefdal
                                                    Tariefdal = TariefTemp
                                                End If
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                                ' Each Days row gets the same two rates in its first two tariff
                                ' columns and 0.00 in the third; only the revenue placement
                                ' depends on IsHoliday: on a holiday it goes to the first revenue
                                ' column with 0.00 in the second, otherwise the reverse. Per
                                ' inverter the four values are the two revenues, peak and
                                ' operating hours, read from DaysOld at a stride of three items.
                                Data = Convert.ToString(Myreader.Item(0)) & "','" & tariefNormaal & "','" & Tariefdal & "','0.00','"

                                For F = 0 To FORPvSys
                                    Dim DailyRev1 = Convert.ToString(Myreader.Item(2 + (F * AantalKolommen)))
                                    Dim DailyPeak = Convert.ToString(Myreader.Item(3 + (F * AantalKolommen)))
                                    Dim DailyHours = Convert.ToString(Myreader.Item(4 + (F * AantalKolommen)))
                                    ' For a rate-0 row the reader still holds the values from
                                    ' before the UpdateData calls above, so revenue and peak are
                                    ' fetched again from DaysOld to pick up what was just taken
                                    ' from the min file.
                                    If Val(Convert.ToString(Myreader.Item(1))) = 0 Then
                                        DailyRev1 = Database.GetDataFromDatabase("DaysOld", "Dailyrev_" & F, "Dat", Datum, True)
                                        DailyPeak = Database.GetDataFromDatabase("DaysOld", "Peak_" & F, "Dat", Datum, True)
                                    End If
                                    ' Convert the empty field to string of 0.00 to pervent conversion error when days with zero power generated are written in the days table
                                    If Val(DailyRev1) = 0 Then
                                        DailyRev1 = "0.00"
                                    End If
                                    If Val(DailyPeak) = 0 Then
                                        DailyPeak = "0.00"
                                    End If
                                    If Val(DailyHours) = 0 Then
                                        DailyHours = "0.00"
                                    End If
                                    If IsHoliday(Datum) Then
                                        Data &= DailyRev1 & "','0.00','" & DailyPeak & "','" & DailyHours & "','"
                                    Else
                                        Data &= "0.00','" & DailyRev1 & "','" & DailyPeak & "','" & DailyHours & "','"
                                    End If
                                Next
                                If Data <> vbNullString Then
                                    ' As in the other Days copy, only the last row read for a date
                                    ' is written, and Len(Data) - 3 removes the trailing "','";
                                    ' with one inverter the row holds eight values.
                                    Database.WriteToDatabase("Days", Mid(Data, 1, Len(Data) - 3), Nothing)
                                End If
                            End While

                            NextDate = StringToDate(Datum, True)
                            NextDate = NextDate.AddDays(1)
                            Datum = Format(NextDate, "yyMMdd")

                            If Frm_Splash.Visible Then
                                Frm_Splash.TxtBericht.Text = StrDatum & " " & Datum
                            End If

                        Catch ex As Exception
                            NextDate = StringToDate(Datum, True)
                            NextDate = NextDate.AddDays(1)
                            Datum = Format(NextDate, "yyMMdd")
                        End Try

                        Myreader.Close()
                        Myreader.Dispose()
                        Myreader = Nothing
                        Mycommand.Dispose()
                        Mycommand = Nothing

                    End While
                End If
            End If

            Try
                ' days_hist.js is deleted after the Days block whether or not a rebuild ran; a
                ' missing file is ignored.
                Kill(SolarLogDirectory & "days_hist.js")
            Catch ex As Exception
            End Try

        Catch
            FunctionError += 1
        End Try

        BlDatabasePending = False

        'Add on column in general table.
        Try
            ' Gen is rebuilt when it lacks tariff_M2: items 0 to 31 of GenOld row 0 are copied
            ' with 0.00 inserted after item 2 and 0 after item 31, giving 34 values, and one 0 is
            ' added for each index from 34 to NumberOfVariablesInGeneralTable. Example: with
            ' NumberOfVariablesInGeneralTable at 40 the row gets 34 plus 7 values, one for each
            ' index from 0 to 40.
            If Not Database.DoesColumnExist("Gen", "tariff_M2") Then
                FunctionError += BoolToInt(Database.RenameTable("Gen", "GenOld"))
                FunctionError += BoolToInt(Database.CreateGeneralTable())
                BlDatabasePending = True

                Database.OpenDatabase()
                ' The SELECT fixes ID to '0', so only the single settings row of GenOld is copied.
                Dim Mycommand As OleDbCommand = New OleDbCommand("SELECT * FROM GenOld WHERE ID = '0'", conDatabase)

                Dim Myreader As OleDbDataReader = Mycommand.ExecuteReader()

                Dim Data As String = Nothing

                Try
                    While Myreader.Read
                        Dim Loops = 0
                        Do While Loops <= 31
                            Data &= Convert.ToString(Myreader.Item(Loops)) & "','"
                            If Loops = 2 Then Data &= "0.00','"
                            If Loops = 31 Then Data &= "0','"
                            Loops += 1
                        Loop
                        For Loops = 34 To NumberOfVariablesInGeneralTable
                            Data &= "0','"
                        Next
                        Database.WriteToDatabase("Gen", Mid(Data, 1, Len(Data) - 2), Nothing)
                    End While
                Catch
                End Try

                Myreader.Close()
                Myreader.Dispose()
                Myreader = Nothing
                Mycommand.Dispose()
                Mycommand = Nothing

            End If


        Catch ex As Exception
            FunctionError += 1
        End Try
        BlDatabasePending = False

        ' As in ChangesV13076, the version is written before the error test.
        FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='13078'", "ID = '0'"))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.3.0.78")
        Else
            RestartProgram()
        End If

    End Sub

    Private Sub ChangesV13090()
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.3.0.90)"
        Sleep(2500, False, True)

        ' Any .bak from an earlier step is deleted first, so the copy below holds the database as
        ' it is at the start of this step; a failed delete is ignored.
        If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
            Try
                Kill(DataDirectory & "Peltabex.bak")
            Catch ex As Exception
            End Try
        End If

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")
        NumberOfVariablesInGeneralTable = Database.GetNumberOfColumnsFromTable("Gen") - 1
        FunctionError += BoolToInt(Database.ReadGeneralTable())
        FunctionError += BoolToInt(Database.ReadInverterTable())
        FunctionError += BoolToInt(Database.ReadLCDTable())
        FunctionError += BoolToInt(Database.ReadSolarBoilerTable())
        FunctionError += BoolToInt(Database.ReadSolarLogTable())
        FunctionError += BoolToInt(Database.DropTable("Months"))
        FunctionError += BoolToInt(Database.CreateMonthsTable())
        FunctionError += BoolToInt(Database.DropTable("Years"))
        FunctionError += BoolToInt(Database.CreateYearsTable())

        FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='13090'", "ID = '0'"))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.3.0.90")
        Else
            RestartProgram()
        End If

    End Sub



    Private Sub ChangesV14000()

        ' The early return makes a second call harmless: once Gen has Tariff_T1 nothing is renamed
        ' or written.
        If Database.DoesColumnExist("Gen", "Tariff_T1") Then
            Exit Sub
        End If

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.4.0.00)"
        Sleep(2500, False, True)

        If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
            Try
                Kill(DataDirectory & "Peltabex.bak")
            Catch ex As Exception
            End Try
        End If

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        FunctionError += BoolToInt(Database.RenameTable("Gen", "GenOld"))
        FunctionError += BoolToInt(Database.CreateGeneralTable())

        ' The new row is built as 34 quoted values separated by commas: ID 0, the two old tariffs,
        ' 0.00 in the third position, the settings read one by one from GenOld row 0, the version
        ' 14000 and a final 0. WriteToDatabase gets Nothing for the column list, so the values
        ' follow the order in which they are appended here.
        Dim Data As String = "'0',"

        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Tariff1", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Tariff2", "ID", "0", False) & "',"
        Data &= "'0.00',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "StartDate", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Latitude", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Longitude", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "TimeoutTime", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "ShowInverterMessages", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "UseHibernateMode", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "ShowSolarLogMessages", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "ShowSolarBoilerMessages", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "FTPAddressSolarLogData", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "LoginName", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Passwrd", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "ProfileAddress", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "UsePcAsLogger", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "Lang", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "UseSuspendMode", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "EnableAutoUpdate", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "RebootComputerAtSunDawn", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "StartWithWindows", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPBinaryMode", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPPassiveMode", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPKeepConnectionAlive", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPTimeOut", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPTransferPeltabexJS", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPTransferPeltabexPHP", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "fTPTransferSeconds", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "DoNotUploadBaseVars", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "DeleteFilesBeforeUploading", "ID", "0", False) & "',"
        Data &= "'" & Database.GetDataFromDatabase("GenOld", "DebugMode", "ID", "0", False) & "',"
        Data &= "'14000',"
        Data &= "'0'"
        FunctionError += BoolToInt(Database.WriteToDatabase("Gen", Data, Nothing))
        ' A total of exactly 1 is reset to 0, whether that error came from this step or an earlier
        ' one, so it cannot combine with a later failure to pass the limit of 1; a larger count is
        ' kept.
        If FunctionError = 1 Then FunctionError = 0
    End Sub



    ''' <summary>
    ''' Adds ShutDownAtSunSet to Gen when missing and stores version 15013, then terminates when
    ''' more than one error has been counted and restarts otherwise.
    ''' </summary>
    Private Sub ChangesV15013()

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.5.0.13)"
        Sleep(2500, False, True)
        If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
            Try
                Kill(DataDirectory & "Peltabex.bak")
            Catch ex As Exception
            End Try
        End If
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        If Not Database.DoesColumnExist("Gen", "ShutDownAtSunSet") Then FunctionError += BoolToInt(Database.AddColumn("Gen", "ShutDownAtSunSet", "1", "0", "ID"))
        FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='15013'", "ID = '0'"))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.5.0.13")
        Else
            RestartProgram()
        End If

    End Sub

    ''' <summary>
    ''' Creates WebQueue when it has no Queue column. The version 15019 is written only on the
    ''' success branch, after the error test, so a terminating run does not store it.
    ''' </summary>
    Private Sub ChangesV15019()

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.5.0.19)"
        Sleep(2500, False, True)
        If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
            Try
                Kill(DataDirectory & "Peltabex.bak")
            Catch ex As Exception
            End Try
        End If
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        If Not Database.DoesColumnExist("WebQueue", "Queue") Then
            FunctionError += BoolToInt(Database.CreateWebQueueTable())
        End If

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.5.0.19")
        Else
            FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='15019'", "ID = '0'"))
            RestartProgram()
        End If

    End Sub
    Private Sub ChangesV17026()
        'Changes in V1.7.0.26

        'Remove new VerticalProgressBar.dll
        'Remove months.js and years.js
        'Add months and years to database;
        'Change field length DeliveredPowerBeforeStart' According FORPvSys

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.26)"
        Sleep(2500, False, True)

        ' The three deletions share one Try and run only when the library file exists; if the
        ' first Kill fails, the two .js files stay.
        If My.Computer.FileSystem.FileExists(WorkingDirectory & "VerticalProgressBar.dll") Then
            Try
                Kill(WorkingDirectory & "VerticalProgressBar.dll")
                Kill(SolarLogDirectory & "months.js")
                Kill(SolarLogDirectory & "years.js")
            Catch ex As Exception
            End Try
        End If

        ' No .bak copy is made and no restart follows, so the pass goes on to the next step; these
        ' flags make ImplementChanges drop and recreate Months and Years at the end of the pass.
        DeleteMonths = True
        DeleteYears = True

        Database.ChangeColumnLength("Inverter", "DeliveredPowerBeforeStart", "9", False, False)

        Database.CheckDatabase()

        Database.UpdateData("Gen", "DatabaseVersion='17026'", "ID = '0'")

    End Sub
    ''' <summary>
    ''' Adds three Gen columns when missing; on success it deletes every file in the solarlog
    ''' folder, calls the Read methods of the settings tables, rebuilds the min files through a new
    ''' Mod_Threading instance, stores version 17028, and closes and compacts the database before
    ''' restarting.
    ''' </summary>
    Private Sub ChangesV17028()

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.28)"

        Sleep(2500, False, True)

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        If Not Database.DoesColumnExist("Gen", "AddressP1Client") Then FunctionError += BoolToInt(Database.AddColumn("Gen", "AddressP1Client", "255", "", "ID"))
        If Not Database.DoesColumnExist("Gen", "PeltabexP1Port") Then FunctionError += BoolToInt(Database.AddColumn("Gen", "PeltabexP1Port", "5", "", "ID"))
        If Not Database.DoesColumnExist("Gen", "PeltabexWebserverPort") Then FunctionError += BoolToInt(Database.AddColumn("Gen", "PeltabexWebserverPort", "5", "", "ID"))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.7.0.28")
        Else
            ' The extension ".*" gives the pattern "*.*", so every file in the solarlog folder is
            ' deleted before RebuildMinXXXXXXjs runs.
            DeleteMultipleFiles(SolarLogDirectory, ".*")
            Database.ReadGeneralTable()
            Database.ReadInverterTable()
            Database.ReadLCDTable()
            Database.ReadSolarBoilerTable()
            Database.ReadSolarLogTable()
            Dim Mythread As New Mod_Threading
            Mythread.RebuildMinXXXXXXjs()
            Database.UpdateData("Gen", "DatabaseVersion='17028'", "ID = '0'")
            Database.CloseDatabase()
            ' In this and the later compacting steps the version is written while the database is
            ' still open, and CompactDatabase always follows CloseDatabase.
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub
    ''' <summary>
    ''' Adds an address column to Gen and an index column to Inverter when they are missing, then
    ''' stores version 17033, closes and compacts the database and restarts when at most one error
    ''' has been counted.
    ''' </summary>
    Private Sub ChangesV17033()
        'Changes in V1.7.0.33

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.33)"

        Sleep(2500, False, True)

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        If Not Database.DoesColumnExist("Gen", "AddressDomoticz") Then FunctionError += BoolToInt(Database.AddColumn("Gen", "AddressDomoticz", "255", "", "ID"))
        If Not Database.DoesColumnExist("Inverter", "DomoticzIdx") Then FunctionError += BoolToInt(Database.AddColumn("Inverter", "DomoticzIdx", "4", "", "ID"))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.7.0.33")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='17033'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub
    ''' <summary>
    ''' Renames kWhtariff_T1 and kWhtariff_T2 in Gen and Days to Tariff_T1 and Tariff_T2 and sets
    ''' all six tariff columns to length 8. The rename results are not added to FunctionError, so a
    ''' table that already has the new names adds nothing; only the length changes are counted.
    ''' </summary>
    Sub ChangesV17038()
        'Changes in V1.7.0.38

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.38)"

        Sleep(2500, False, True)

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        Database.RenameColumn("Gen", "kWhtariff_T1", "Tariff_T1")
        Database.RenameColumn("Gen", "kWhtariff_T2", "Tariff_T2")
        Database.RenameColumn("Days", "kWhtariff_T1", "Tariff_T1")
        Database.RenameColumn("Days", "kWhtariff_T2", "Tariff_T2")

        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_T1", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_T2", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_M2", "8", False, False))

        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_T1", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_T2", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_M2", "8", False, False))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.7.0.38")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='17038'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub

    ''' <summary>
    ''' The two Gen columns are added only inside the DSMRVersion check on SmartMeter, so a database
    ''' whose SmartMeter already has DSMRVersion gets neither of them from this step.
    ''' </summary>
    Sub ChangesV17039()
        'Changes in V1.7.0.39

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.39)"
        Sleep(2500, False, True)
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        If Not Database.DoesColumnExist("SmartMeter", "DSMRVersion") Then
            FunctionError += BoolToInt(Database.AddColumn("SmartMeter", "DSMRVersion", "3", "", "ID"))
            FunctionError += BoolToInt(Database.AddColumn("Gen", "IdxCurPowerInverters", "5", "", "ID"))
            FunctionError += BoolToInt(Database.AddColumn("Gen", "IdxCurConsumptionPower", "5", "", "ID"))
        End If

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.7.0.39")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='17039'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub

    ''' <summary>
    ''' Sets the same six tariff columns to length 8 as ChangesV17038, for every database stored
    ''' below 17045, then stores 17045, closes and compacts the database and restarts when at most
    ''' one error has been counted.
    ''' </summary>
    Sub ChangesV17045()
        'Changes in V1.7.0.45

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.7.0.45)"
        Sleep(2500, False, True)
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_T1", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_T2", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Gen", "Tariff_M2", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_T1", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_T2", "8", False, False))
        FunctionError += BoolToInt(Database.ChangeColumnLength("Days", "Tariff_M2", "8", False, False))

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.7.0.45")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='17045'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub

    ''' <summary>
    ''' Adds one index column to Gen without a DoesColumnExist check, counts its result, and on
    ''' success stores 18023, closes and compacts the database and restarts.
    ''' </summary>
    Sub ChangesV18023()
        'Changes in V1.8.0.23
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.8.0.23)"
        Sleep(2500, False, True)
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")
        FunctionError += BoolToInt(Database.AddColumn("Gen", "DomoticzIdx", "5", "", "ID"))
        If FunctionError > 1 Then
            TerminateProgram("Changes V1.8.0.23")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='18023'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If
    End Sub

    ''' <summary>
    ''' Stores version 18025 and then calls ThreadRebuildMinXXXXXXjs; it makes no .bak copy, counts
    ''' no errors and calls neither TerminateProgram nor RestartProgram.
    ''' </summary>
    Private Sub ChangesV18025()
        'Changes in V1.8.0.25
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.8.0.25)"
        Sleep(2500, False, True)
        Frm_Splash.TxtBericht.Text = Translate("RebuildMinXXXXXXData")
        Database.UpdateData("Gen", "DatabaseVersion='18025'", "ID = '0'")
        ' The version is stored before the rebuild is started, so the database already reads 18025
        ' when ThreadRebuildMinXXXXXXjs runs.
        ThreadRebuildMinXXXXXXjs()
    End Sub

    ''' <summary>
    ''' Adds three Solarboiler index columns without an existence check, then on success stores
    ''' 18030, closes and compacts the database and restarts.
    ''' </summary>
    Private Sub ChangesV18030()
        'Changes in V1.8.0.30
        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.8.0.30)"
        Sleep(2500, False, True)
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")
        FunctionError += BoolToInt(Database.AddColumn("Solarboiler", "DomoticzIdxP", "5", "", "ID"))
        FunctionError += BoolToInt(Database.AddColumn("Solarboiler", "DomoticzIdxC", "5", "", "ID"))
        FunctionError += BoolToInt(Database.AddColumn("Solarboiler", "DomoticzIdxB", "5", "", "ID"))
        If FunctionError > 1 Then
            TerminateProgram("Changes V1.8.0.30")
        Else
            Database.UpdateData("Gen", "DatabaseVersion='18030'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If
    End Sub

    Private Sub ChangesV18048()
        'Changes in V1.8.0.48
        'Change database lenght of variables from 5 too 10 char in Months and Years table.
        'Background: If inmate has a high power output month and year table define to small

        Frm_Splash.TxtBericht.Text = Translate("ImpementChanges") & " (V1.8.0.48)"
        Sleep(2500, False, True)

        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")

        ' The ten smart meter columns of Months are widened only when NumberOfSmartMeters is above
        ' zero; ImplementChanges sets it to zero when meter row 0 has Manufacturer "0".
        If NumberOfSmartMeters > 0 Then
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedkWh_T1", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedEuros_T1", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "FeedInkWh_T1", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "FeedInEuros_T1", "10", False, False))

            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedkWh_T2", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedEuros_T2", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "FeedInkWh_T2", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "FeedInEuros_T2", "10", False, False))

            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedUnits_M2", "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "ConsumedEuros_M2", "10", False, False))
        End If

        Dim ID As Integer
        ' Four columns per inverter index are widened in Months and then in Years, with
        ' Frm_Main.OpdrachtenUitvoeren called before each index; with FORPvSys = 1 that makes 16
        ' length changes in all.
        For ID = 0 To FORPvSys
            Frm_Main.OpdrachtenUitvoeren()
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "kWhT1_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "kWhT2_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "OperatingHours_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Months", "MoneySaved_" & ID, "10", False, False))
        Next

        For ID = 0 To FORPvSys
            Frm_Main.OpdrachtenUitvoeren()
            FunctionError += BoolToInt(Database.ChangeColumnLength("Years", "kWhT1_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Years", "kWhT2_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Years", "OperatingHours_" & ID, "10", False, False))
            FunctionError += BoolToInt(Database.ChangeColumnLength("Years", "MoneySaved_" & ID, "10", False, False))
        Next

        If FunctionError > 1 Then
            TerminateProgram("Changes V1.8.0.48")
        Else
            ' The version is written only after the error test passes, then the database is closed
            ' and compacted and the program restarted.
            Database.UpdateData("Gen", "DatabaseVersion='18048'", "ID = '0'")
            Database.CloseDatabase()
            Database.CompactDatabase()
            RestartProgram()
        End If

    End Sub

    ''' <summary>
    ''' Deletes every file in InputDirectory whose name matches "*" followed by InputExtension, so
    ''' ".sts" gives "*.sts". InputDirectory is joined to the pattern and to each name without a
    ''' separator, so it must end with a backslash. Dir returns only the name of each match and
    ''' Dir() with no argument continues the same search; any error ends the loop and is logged with
    ''' this method's name.
    ''' </summary>
    Sub DeleteMultipleFiles(InputDirectory As String, InputExtension As String)
        Try
            Dim txtName As String
            txtName = Dir(InputDirectory & "*" & InputExtension)
            While txtName <> vbNullString
                Kill(InputDirectory & txtName)
                txtName = Dir()
            End While
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every subdirectory below InputDirectory, keeping InputDirectory itself and the files
    ''' directly in it. GetDirectories lists the top-level subdirectories first and deeper ones
    ''' after them; for each entry its files are deleted and then the directory with recursive True,
    ''' which also removes everything under it. Any exception ends the loop without a log entry.
    ''' </summary>
    Sub DeleteMultipleDirecories(InputDirectory As String)
        Try
            Dim SubDirLst As New ArrayList
            GetDirectories(InputDirectory, SubDirLst)
            Dim SubDir As String
            For Each SubDir In SubDirLst
                Dim files() As String = Directory.GetFiles(SubDir)
                For Each FileName As String In files
                    File.Delete(FileName)
                Next
                Directory.Delete(SubDir, True)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends every directory below StartPath to DirectoryList, which the caller owns and passes
    ''' ByRef: all direct children of a level are added together before the method descends into
    ''' each of them in turn. An error at one directory, such as denied access, skips that directory
    ''' and everything below it without a report.
    ''' </summary>
    Sub GetDirectories(StartPath As String, ByRef DirectoryList As ArrayList)
        Dim EachDir As String
        Try
            Dim tempdir() As String = Directory.GetDirectories(StartPath)
            DirectoryList.AddRange(tempdir)
            For Each EachDir In tempdir
                GetDirectories(EachDir, DirectoryList)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Corrects stored data on every upgrade pass before the version steps: removes a Years row
    ''' whose Years value is 200, fills an empty InverterGroup from the inverter Type, replaces the
    ''' phoenixtec group by cnstGroupChint, and for stored versions 15011 to 15016 recreates Months
    ''' and Years, refills Minutes and stores 15017. Errors counted here stay in FunctionError for
    ''' the steps that follow.
    ''' </summary>
    Public Sub RepairBugs()
        'Repair year table
        'This issue cased a crash in the program. Not used year has to be removed from the year table.
        Try
            If Database.DoesRecordExist("Years", "Years", "200") Then FunctionError += BoolToInt(Database.DeleteRecord("Years", "200"))
            For F = 0 To FORPvSys
                ' Trim(F) turns the integer index into text for the lookup. When the group is
                ' empty it is chosen from the lower-cased Type: soladin 600, windmaster 500 or
                ' qs-2000 map to their group constants, and any other type writes the empty group
                ' back unchanged.
                Dim strGroup As String = Database.GetDataFromDatabase("Inverter", "InverterGroup", "ID", Trim(F), False)
                If strGroup = vbNullString Then
                    If Database.GetDataFromDatabase("Inverter", "Type", "ID", Trim(F), True).ToLower = "soladin 600" Then strGroup = cnstGroupSoladin
                    If Database.GetDataFromDatabase("Inverter", "Type", "ID", Trim(F), True).ToLower = "windmaster 500" Then strGroup = cnstGroupWindmaster
                    If Database.GetDataFromDatabase("Inverter", "Type", "ID", Trim(F), True).ToLower = "qs-2000" Then strGroup = cnstGroupMastervoltQS
                    Database.UpdateData("Inverter", "InverterGroup='" & strGroup & "'", "ID = '" & Trim(Str(F)) & "'")
                End If
                ' strGroup still holds the value read or derived above, so a group stored as
                ' phoenixtec in any letter case is replaced by cnstGroupChint.
                If strGroup.ToLower = "phoenixtec" Then Database.UpdateData("Inverter", "InverterGroup='" & cnstGroupChint & "'", "ID = '" & Trim(Str(F)) & "'")
            Next
            ' Val of the stored version must lie strictly between 15010 and 15017, so 15011 to
            ' 15016 qualify and 15017 itself does not; the block ends by writing 15017, which
            ' takes the database out of the range on later passes.
            If Val(Database.GetDataFromDatabase("Gen", "DatabaseVersion", "ID", "0", True)) > 15010 And
               Val(Database.GetDataFromDatabase("Gen", "DatabaseVersion", "ID", "0", True)) < 15017 Then
                FunctionError += BoolToInt(Database.ReadGeneralTable())
                FunctionError += BoolToInt(Database.ReadInverterTable())
                FunctionError += BoolToInt(Database.ReadSmartMeterTable())
                FunctionError += BoolToInt(Database.DropTable("Months"))
                FunctionError += BoolToInt(Database.CreateMonthsTable())
                FunctionError += BoolToInt(Database.DropTable("Years"))
                FunctionError += BoolToInt(Database.CreateYearsTable())
                FunctionError += BoolToInt(Database.FillMinutesTable(True))
                FunctionError += BoolToInt(Database.UpdateData("Gen", "DatabaseVersion='15017'", "ID = '0'"))
            End If
            ' Terminates when the total exceeds 1; an exception in this method is only logged and
            ' does not add to FunctionError.
            If FunctionError > 1 Then
                TerminateProgram("RepairBugs")
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the .bak copy back in place of the database file when both exist, then shows a critical
    ''' message naming the failed step and stops the program with End, which ends execution at once
    ''' instead of returning to the caller.
    ''' </summary>
    Private Sub TerminateProgram(ErrorInFunction As String)
        Try
            If My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.mdb") And My.Computer.FileSystem.FileExists(DataDirectory & "Peltabex.bak") Then
                Try
                    Kill(DataDirectory & "peltabex.mdb")
                    ' Kill removes the current database file first so Rename can give the .bak
                    ' copy its name; a failure of either is ignored, and the message below still
                    ' appears.
                    Rename(DataDirectory & "Peltabex.bak", DataDirectory & "peltabex.mdb")
                Catch ex As Exception
                End Try
            End If
            ' MsgBox blocks until the user closes it, and End follows right after it.
            MsgBox("There was a problem while updating the Database." & Chr(13) & "Error in Function :" & ErrorInFunction & Chr(13) & "Please contact me at support@peltabex.example" & Chr(13) & "Program will terminate.", MsgBoxStyle.Critical)
            End
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

End Module
