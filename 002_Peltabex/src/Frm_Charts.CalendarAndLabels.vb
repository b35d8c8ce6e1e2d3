' Declares the chart form's month and year pickers and its statistics labels, and marks calendar
' days bold when a minute-data file exists for them in SolarLogDirectory.
Partial Friend Class Frm_Charts
    Inherits Form

    Public WithEvents CmbMonth As ComboBox
    Public WithEvents CmbYear As ComboBox
    Public WithEvents LblkWhPerDay As Label
    Public WithEvents TxtAverage As Label
    Public WithEvents LblAverage As Label
    Public WithEvents TxtCO2Saved As Label
    Public WithEvents LblKg As Label
    Public WithEvents LblCO2Saved As Label
    Public WithEvents LblMonth As Label
    Public WithEvents LblCurrency2 As Label
    Public WithEvents TxtRedemption As Label
    Public WithEvents LblRedemption As Label
    Public WithEvents TxtLeastProducedAt As Label
    Public WithEvents TxtMostProducedAt As Label
    Public WithEvents LblLeastProducedAt As Label
    Public WithEvents LblMostProducedAt As Label
    Public WithEvents LblCurrency3 As Label
    Public WithEvents TxtMoneySaved2 As Label
    Public WithEvents LblMoneySaved2 As Label
    Public WithEvents TxtStartDateInverter As Label
    Public WithEvents LblstartDateSystem As Label
    Public WithEvents LblNumberOfDaysInOperation As Label
    Public WithEvents TxtNumberOfDaysInOperation As Label
    Public WithEvents LblkWh2 As Label
    Public WithEvents TxtYield As Label
    Public WithEvents LblYield As Label
    Public WithEvents LblHours As Label
    Public WithEvents TxtOperatingHours As Label
    Public WithEvents LblOperatingHours As Label
    Public WithEvents LblYear As Label

    Private Sub GetExistingDays()
        Dim TmpFile As String

        ' Dir with a pattern starts the listing; each later argument-free Dir() call returns the
        ' next match, and "" once none remain.
        TmpFile = Dir(SolarLogDirectory & "\min*.js")
        Do While TmpFile <> ""
            ' These two files match the pattern but carry no date after "min", e.g. "_day.j", so
            ' they are skipped.
            If TmpFile <> "min_day.js" And TmpFile <> "min_cur.js" Then
                ' Characters 4 to 9 hold the date, e.g. "min230415.js" gives "230415".
                Calendar.AddBoldedDate(StringToDate(Mid(TmpFile, 4, 6), True))
            End If
            TmpFile = Dir()
        Loop
        ' Called once after the loop so the added dates are shown together.
        Calendar.UpdateBoldedDates()
    End Sub

End Class
