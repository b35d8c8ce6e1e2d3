''' <summary>
''' Removes one inverter or the smart meter. The removal is queued in Repair.dat
''' (RemoveInverter/RemoveSmartMeter), which ExecuteRepairFile applies at the next start, so
''' closing the form after a removal ends and restarts the program.
''' </summary>
Public Class Frm_RemoveDevice

    ''' <summary>
    ''' Set once a removal is queued. Only one removal per restart: the inverters after a removed
    ''' one are renumbered in the same queue.
    ''' </summary>
    Private DeviceRemoved As Boolean

    Private Sub Frm_RemoveDevice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillDeviceList()
    End Sub

    ''' <summary>
    ''' The inverters in StrInverter order (list index = inverter ID), then the smart meter.
    ''' </summary>
    Private Sub FillDeviceList()
        LstDevices.Items.Clear()
        For I As Integer = 0 To FORPvSys
            LstDevices.Items.Add(StrInverter(I, INV.Name))
        Next I
        If NumberOfSmartMeters > 0 Then LstDevices.Items.Add(TrlSmartMeter)
        BtnRemoveDevice.Enabled = False
    End Sub

    Private Sub LstDevices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstDevices.SelectedIndexChanged
        BtnRemoveDevice.Enabled = LstDevices.SelectedIndex >= 0 And Not DeviceRemoved
    End Sub

    Private Sub BtnRemoveDevice_Click(sender As Object, e As EventArgs) Handles BtnRemoveDevice.Click
        Dim Device As Integer = LstDevices.SelectedIndex
        If Device < 0 Or DeviceRemoved Then Exit Sub
        Try
            If Device <= FORPvSys Then
                RemoveInverter(Device)
                ' The inverters after the removed one move down one number.
                For I As Integer = Device + 1 To FORPvSys
                    RenameInverter(I)
                Next I
            Else
                RemoveSmartMeter()
            End If
            AddRepairFooter()
            SaveDebugText("Device removed: " & LstDevices.Items(Device).ToString, False)
            DeviceRemoved = True
            LstDevices.Items.RemoveAt(Device)
            LstDevices.Enabled = False
            BtnRemoveDevice.Enabled = False
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    Private Sub CloseForm()
        Me.Hide()
        If DeviceRemoved Then
            Frm_Splash.Visible = True
            Frm_Main.ExitProgram(True)
            RestartProgram()
        End If
        FillDeviceList()
        Frm_Main.ShowMain()
    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub

    Private Sub Frm_RemoveDevice_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the form, so the default instance stays usable.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            CloseForm()
        End If
    End Sub

End Class
