' Declares the fields of the Frm_Main form: its status bar, tab control, labels, menu items,
' buttons, picture boxes, a timer, a progress bar and a file dialog as WithEvents fields, plus
' private Boolean, Integer and String fields that hold form state. Any method of this partial
' class can read or change these fields, and handlers can attach to the controls through Handles
' clauses.
Imports System.Threading
Imports Peltabex.Resources
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Net.Sockets
Imports ZedGraph
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Peltabex.Resources.Resources

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Frm_Main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents stbStatusBar As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' WithEvents lets a method bind to this control's events with a Handles clause, and assigning
    ''' a new object to the field moves those bindings to that object.
    ''' </summary>
    Friend WithEvents TabMain As System.Windows.Forms.TabControl
    Friend WithEvents stbLedDataOut As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stbSunSet As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TxtDailyYieldMoney As System.Windows.Forms.Label
    Friend WithEvents LblDailyYieldMoney As System.Windows.Forms.Label
    Friend WithEvents MnuDataFromOldDatabaseTooLStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MnuAddSolarEdgeInverter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnNextPreviousPage As System.Windows.Forms.Button
    Friend WithEvents PicAddSoladin As System.Windows.Forms.PictureBox
    Friend WithEvents BtnAddSoladin600 As System.Windows.Forms.Button
    Friend WithEvents BtnAddSmartMeter As System.Windows.Forms.Button
    Friend WithEvents PicAddSmartMeter As System.Windows.Forms.PictureBox
    Friend WithEvents PicAddSolarEdge As System.Windows.Forms.PictureBox
    Friend WithEvents BtnAddSolarEdge As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update the labels and
    ''' bars here without Invoke.
    ''' </summary>
    Friend WithEvents TmrSolarEdge As System.Windows.Forms.Timer
    Friend WithEvents EditDatabaseTooLStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAddDSSBoiler As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicaddSolarboiler As System.Windows.Forms.PictureBox
    Friend WithEvents BtnAddSolarboiler As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other controls, this type is named without a namespace, so it resolves through
    ''' the file's Imports or the project's own namespace.
    ''' </summary>
    Friend WithEvents prbCurrentPower As VerticalProgressBar
    Friend WithEvents grpLastTelegram As System.Windows.Forms.GroupBox
    Friend WithEvents LblLastTelegram As System.Windows.Forms.Label
    Friend WithEvents MnuCompactDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuStartSWSInCommandScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuMergeMultipleSystems As System.Windows.Forms.ToolStripMenuItem

    ' ReSharper disable once InconsistentNaming
    Dim TmrOK4Active As Boolean
    ' ReSharper disable once InconsistentNaming
    Dim TmrSoladin600Active As Boolean
    ' ReSharper disable once InconsistentNaming
    Dim timerSolarboilerActive As Boolean
    ' ReSharper disable once InconsistentNaming
    Dim TmrWindmaster500Active As Boolean
    ' ReSharper disable once InconsistentNaming
    Dim TmrChintActive As Boolean
    ''' <summary>
    ''' Dim at class level makes these fields Private, and each Boolean starts as False until code
    ''' sets it.
    ''' </summary>
    Dim TmrTressActive As Boolean
    Dim TmrSmartmeterActive As Boolean
    Dim TmrMastervoltActive As Boolean
    Dim TmrGroWattActive As Boolean
    Dim TmrSolarEdgeActive As Boolean
    Dim ShowTotalCollectedDataOnScreenAktief As Boolean
    Private MinuteDone As Boolean
    Dim CheckIfSunIsBelowHorizonActive As Boolean
    Private Afsluiten As Boolean
    Private DummyblDoEventsEnabled As Boolean
    ''' <summary>
    ''' These Integer fields start at zero, so a counter counts from 0 unless code resets it.
    ''' </summary>
    Private ZonneboilerTimerTeller As Integer
    Private WakedUpToEarlyCounter As Integer
    Private CurrentSecond As Integer
    ''' <summary>
    ''' Starts as Nothing until a string is assigned.
    ''' </summary>
    Private CurrentInverterType As String

End Class
