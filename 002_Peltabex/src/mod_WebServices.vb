Imports System.Data.OleDb

''' <summary>
''' The WebQueue rows that PeltabexWebServices (003) takes and sends, in the forms its Main.vb
''' parses: "ftp &lt;file&gt;" (uploads DATA\Solarlog\&lt;file&gt;), "pvoutput &lt;url&gt;",
''' "domoticz &lt;url&gt;" and "Stop"; starting 003 and the updater.
''' </summary>
Module mod_WebServices

    ''' <summary>
    ''' 003 as this program started it. Under Mono another managed program is listed by the name of
    ''' the runtime, so its own name alone does not tell whether it still runs.
    ''' </summary>
    Private SWSProcess As Process

    ''' <summary>
    ''' Queues DATA\Solarlog\FileName for upload, once: a row for the same file still waiting is
    ''' enough, as 003 reads the file when it sends it. Nothing is queued without an FTP address,
    ''' nor base_vars.js when its upload is switched off.
    ''' </summary>
    Public Sub FillFTPQueue(ByVal FileName As String)
        If StrGeneral(12) = "" Then Exit Sub
        If FileName.ToLower = "base_vars.js" And StrGeneral(29) = "1" Then Exit Sub
        If DoesWebQueueContain("ftp " & FileName) Then Exit Sub
        WriteQueueToDatabase("ftp " & FileName)
    End Sub

    ''' <summary>
    ''' Queues one addstatus.jsp call per inverter that uses PVOutput (Inverter.UsePVOutput,
    ''' PVOutputAPIKey, PVOutputSystemID): today's yield in Wh (v1), the power now in W (v2) and,
    ''' when known, the inverter temperature (v5) and the AC voltage (v6).
    ''' </summary>
    Public Sub SendDataToPVOutput()
        Try
            For Inverter As Integer = 0 To FORPvSys
                If StrInverter(Inverter, 41) = "1" And StrInverter(Inverter, 42) <> "" And StrInverter(Inverter, 43) <> "" Then
                    Dim Url As String = "http://pvoutput.org/service/r1/addstatus.jsp?key=" & Uri.EscapeDataString(StrInverter(Inverter, 43)) &
                        "&sid=" & Uri.EscapeDataString(StrInverter(Inverter, 42)) &
                        "&d=" & Format(Now, "yyyyMMdd") & "&t=" & Format(Now, "HH") & "%3A" & Format(Now, "mm") &
                        "&v1=" & ((Val(StrInverter(Inverter, 62)) + Val(StrInverter(Inverter, 63))) * 1000).ToString("F0") &
                        "&v2=" & Val(StrInverter(Inverter, 65)).ToString("F0")
                    If Val(StrInverter(Inverter, 57)) <> 0 Then Url &= "&v5=" & Val(StrInverter(Inverter, 57)).ToString("F1").Replace(",", ".")
                    If Val(StrInverter(Inverter, 46)) > 0 Then Url &= "&v6=" & Val(StrInverter(Inverter, 46)).ToString("F1").Replace(",", ".")
                    WriteQueueToDatabase("pvoutput " & Url)
                End If
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Queues json.htm udevice calls to the Domoticz address of the settings for every idx that is
    ''' filled in. Inverters: per inverter "W;Wh today" (Inverter.DomoticzIdx) and the total power
    ''' (Gen.IdxCurPowerInverters). Smart meter: the consumption now (Gen.IdxCurConsumptionPower)
    ''' and the P1 meter "consumed T1;T2;delivered T1;T2 in Wh;consumption W;feed-in W"
    ''' (Gen.DomoticzIdx). Solar boiler: pump, collector and boiler temperature
    ''' (Solarboiler.DomoticzIdxP/C/B). While an earlier batch still waits nothing is added, so the
    ''' queue does not grow when 003 is not running.
    ''' </summary>
    Public Sub SendDataToDomoticz(ByVal SendInverters As Boolean, ByVal SendSmartMeter As Boolean, ByVal SendSolarboiler As Boolean)
        Try
            If StrGeneral(37) = "" Then Exit Sub
            If GetNumberOfDomoticzRowsInWebQueue() > 0 Then Exit Sub
            If SendInverters Then
                Dim TotalPac As Double = 0
                For Inverter As Integer = 0 To FORPvSys
                    TotalPac += Val(StrInverter(Inverter, 65))
                    QueueDomoticz(StrInverter(Inverter, 44), Val(StrInverter(Inverter, 65)).ToString("F0") & ";" & ((Val(StrInverter(Inverter, 62)) + Val(StrInverter(Inverter, 63))) * 1000).ToString("F0"))
                Next
                QueueDomoticz(StrGeneral(38), TotalPac.ToString("F0"))
            End If
            If SendSmartMeter Then
                QueueDomoticz(StrGeneral(39), Val(StrSmartMeter(35)).ToString("F0"))
                QueueDomoticz(StrGeneral(40), (Val(StrSmartMeter(51)) * 1000).ToString("F0") & ";" & (Val(StrSmartMeter(54)) * 1000).ToString("F0") & ";" &
                    (Val(StrSmartMeter(57)) * 1000).ToString("F0") & ";" & (Val(StrSmartMeter(60)) * 1000).ToString("F0") & ";" &
                    Val(StrSmartMeter(35)).ToString("F0") & ";" & Val(StrSmartMeter(39)).ToString("F0"))
            End If
            If SendSolarboiler Then
                QueueDomoticz(StrSolarboiler(15), Val(StrSolarboiler(20)).ToString("F0"))
                QueueDomoticz(StrSolarboiler(16), Val(StrSolarboiler(18)).ToString("F1").Replace(",", "."))
                QueueDomoticz(StrSolarboiler(17), Val(StrSolarboiler(19)).ToString("F1").Replace(",", "."))
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Asks 003 to end: it stops when it finds the row "Stop".
    ''' </summary>
    Public Sub StopSWS()
        If Not DoesWebQueueContain("Stop") Then WriteQueueToDatabase("Stop")
    End Sub

    ''' <summary>
    ''' Starts PeltabexWebServices.exe from the folder "Peltabex Web Services" beside the program
    ''' folder (003 finds the database by turning that name back into "Peltabex"), unless it runs.
    ''' With ShowConsole its console window is shown. A "Stop" row left behind would end it at once,
    ''' so it is removed first.
    ''' </summary>
    Public Sub StartPeltabexWebServices(ByVal ShowConsole As Boolean)
        Try
            If SWSProcess IsNot Nothing AndAlso Not SWSProcess.HasExited Then Exit Sub
            If Process.GetProcessesByName("PeltabexWebServices").Length > 0 Then Exit Sub
            Dim SWSFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(My.Application.Info.DirectoryPath), "Peltabex Web Services", "PeltabexWebServices.exe")
            If Not My.Computer.FileSystem.FileExists(SWSFile) Then Exit Sub
            DeleteWebQueue("Stop")
            Dim StartInfo As New ProcessStartInfo(SWSFile)
            StartInfo.WorkingDirectory = IO.Path.GetDirectoryName(SWSFile)
            StartInfo.UseShellExecute = ShowConsole
            StartInfo.CreateNoWindow = Not ShowConsole
            SWSProcess = Process.Start(StartInfo)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Saves and closes everything as on exit, starts Update.exe from the program folder (it copies
    ''' the downloaded version in and starts this program again) and ends.
    ''' </summary>
    Public Sub InstallSoftwareUpdate()
        Dim UpdateFile As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "Update.exe")
        If Not My.Computer.FileSystem.FileExists(UpdateFile) Then
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & UpdateFile & " not found.", False)
            Exit Sub
        End If
        Frm_Main.ExitProgram(True)
        Try
            Dim StartInfo As New ProcessStartInfo(UpdateFile)
            StartInfo.WorkingDirectory = My.Application.Info.DirectoryPath
            Process.Start(StartInfo)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, True)
        End Try
        End
    End Sub

    Private Sub QueueDomoticz(ByVal Idx As String, ByVal Value As String)
        If Val(Idx) <= 0 Then Exit Sub
        WriteQueueToDatabase("domoticz " & StrGeneral(37) & "json.htm?type=command&param=udevice&idx=" & Trim(Idx) & "&nvalue=0&svalue=" & Value)
    End Sub

    Private Function WriteQueueToDatabase(ByVal Row As String) As Boolean
        WriteQueueToDatabase = False
        BlDatabasePending = True
        Try
            OpenDatabase()
            Dim InsertCommand As New OleDbCommand("INSERT INTO WebQueue VALUES(?)", conDatabase)
            InsertCommand.Parameters.AddWithValue("@Queue", Row)
            InsertCommand.ExecuteNonQuery()
            InsertCommand.Dispose()
            WriteQueueToDatabase = True
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Row, False)
        End Try
        BlDatabasePending = False
    End Function

End Module
