Imports System.Drawing.Imaging
Imports ZedGraph

Partial Class Frm_Main

    ''' <summary>
    ''' Draws today's power of all inverters together, per five-minute slot of the Minutes table,
    ''' into DATA\Solarlog\daychart_total.bmp at the size of PicDailyGraph. The time axis runs from
    ''' the SolarLog chart start to end hour of this month. With ReloadChart the picture on the main
    ''' window is refreshed when the daily chart is shown.
    ''' </summary>
    Public Sub CalculateDailyBitmapChartInverter(ByVal ReloadChart As Boolean)
        Try
            GetMinutesFromDatabase()
            Dim Power As New PointPairList
            For Slot As Integer = 0 To shMinYieldCounter
                Dim HasData As Boolean = False
                Dim Total As Double = 0
                For Inverter As Integer = 0 To FORPvSys
                    If StrMinutenOpbrengst(Slot, Inverter * 2) IsNot Nothing Then
                        Total += Val(StrMinutenOpbrengst(Slot, Inverter * 2))
                        HasData = True
                    End If
                Next
                If HasData Then Power.Add(Slot / 12, Total)
            Next

            Dim ChartWidth As Integer = If(PicDailyGraph.Width > 50, PicDailyGraph.Width, 480)
            Dim ChartHeight As Integer = If(PicDailyGraph.Height > 50, PicDailyGraph.Height, 240)
            Dim Pane As New GraphPane(New RectangleF(0, 0, ChartWidth, ChartHeight), Translate("DayCourse"), Translate("Time"), Translate("PowerWatt"))
            Dim Curve As LineItem = Pane.AddCurve("", Power, Color.Blue, SymbolType.None)
            Curve.Line.Fill = New Fill(Color.White, Color.Blue, 90.0F)
            Pane.Legend.IsVisible = False
            Pane.YAxis.Scale.Min = 0

            ' TimeStart and TimeEnd hold twelve hours, one per month, January first.
            Dim TimeStart As String() = Split(StrSolarLog(1) & "", ",")
            Dim TimeEnd As String() = Split(StrSolarLog(2) & "", ",")
            If TimeStart.Length = 12 And TimeEnd.Length = 12 Then
                If Val(TimeEnd(Month(Now) - 1)) > Val(TimeStart(Month(Now) - 1)) Then
                    Pane.XAxis.Scale.Min = Val(TimeStart(Month(Now) - 1))
                    Pane.XAxis.Scale.Max = Val(TimeEnd(Month(Now) - 1))
                End If
            End If

            Using Chart As New Bitmap(ChartWidth, ChartHeight)
                Using ChartGraphics As Graphics = Graphics.FromImage(Chart)
                    Pane.AxisChange(ChartGraphics)
                    Pane.Draw(ChartGraphics)
                End Using
                ' Saved through a stream: GDI+ would take the backslashes of the path literally on Linux.
                Using ChartStream As New IO.FileStream(SolarLogDirectory & "daychart_total.bmp", IO.FileMode.Create)
                    Chart.Save(ChartStream, ImageFormat.Bmp)
                End Using
            End Using

            If ReloadChart And ChkDailyChart.Checked Then ReloadPicDagopbrengst(SolarLogDirectory & "daychart_total.bmp")
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the picture file in PicDailyGraph. The file is read into memory, so it stays free to
    ''' be drawn again. False when it is missing or no picture.
    ''' </summary>
    Private Function ReloadPicDagopbrengst(ByVal PictureFile As String) As Boolean
        Try
            If Not My.Computer.FileSystem.FileExists(PictureFile) Then Return False
            Dim Picture As Image
            Using PictureStream As New IO.FileStream(PictureFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Using Loaded As Image = Image.FromStream(PictureStream)
                    Picture = New Bitmap(Loaded)
                End Using
            End Using
            Dim OldPicture As Image = PicDailyGraph.Image
            PicDailyGraph.Image = Picture
            If OldPicture IsNot Nothing Then OldPicture.Dispose()
            Return True
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            Return False
        End Try
    End Function

End Class
