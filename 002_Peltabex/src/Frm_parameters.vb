' Declares the controls and private state of a Windows Forms settings form, as the
' designer-generated half of the partial class Frm_parameters. The controls cover FTP transfer
' options (transfer seconds, timeout, keep-alive, passive and binary mode, deleting files before
' upload, and which files to transfer) and a Domoticz tab with an HTTP address box and idx text
' boxes. WithEvents lets the other half of the partial class handle these controls' events with
' Handles clauses.
Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_parameters
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents LblTransferSeconds As System.Windows.Forms.Label
    Friend WithEvents TxtFTPTransferSeconds As System.Windows.Forms.TextBox
    Friend WithEvents LblXXSeconds As System.Windows.Forms.Label
    Friend WithEvents ChkDeleteFilesBeforeUploading As System.Windows.Forms.CheckBox
    Friend WithEvents LblFTPMs As System.Windows.Forms.Label
    Friend WithEvents TxtFTPTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents LblFTPTimeOut As System.Windows.Forms.Label
    Friend WithEvents ChkFTPKeepConnectionAlive As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFTPPassiveMode As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFTPBinaryMode As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Domoticz controls follow: a group box, the HTTP address box with its example label, and idx
    ''' text boxes each declared beside its Label.
    ''' </summary>
    Friend WithEvents TabDomoticz As System.Windows.Forms.TabPage
    Friend WithEvents grpbDomoticz As System.Windows.Forms.GroupBox
    Friend WithEvents LblExampleAddress As System.Windows.Forms.Label
    Friend WithEvents TxtDomoticzHttpAddress As System.Windows.Forms.TextBox
    Friend WithEvents LblAddressDomoticz As System.Windows.Forms.Label
    Friend WithEvents TxtIdxTotalPowerInverters As System.Windows.Forms.TextBox
    Friend WithEvents LblIdxTotalPowerInverters As System.Windows.Forms.Label
    Friend WithEvents TxtIdxCurrentConsumptionPower As System.Windows.Forms.TextBox
    Friend WithEvents LblCurrentConsumptionPower As System.Windows.Forms.Label
    Friend WithEvents ChkFTPTransferPeltabexPHP As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFTPTransferPeltabexJS As System.Windows.Forms.CheckBox
    Friend WithEvents TxtIdxSmartMeter As System.Windows.Forms.TextBox
    Friend WithEvents LblIdxSmartMeter As System.Windows.Forms.Label
    Friend WithEvents LblIdxSolarboilerB As Label
    Friend WithEvents TxtIdxSolarboilerC As TextBox
    Friend WithEvents LblIdxSolarboilerC As Label
    Friend WithEvents TxtIdxSolarboilerP As TextBox
    Friend WithEvents TxtIdxSolarboilerB As TextBox
    Friend WithEvents LblIdxSolarboilerP As Label

    ''' <summary>
    ''' Each new form instance starts with this flag False, the Visual Basic default for Boolean
    ''' fields.
    ''' </summary>
    Private FormChanged As Boolean

    Private InitTab As Boolean
    Private SelectedIndexOverride As Boolean
    ''' <summary>
    ''' Starts at 0 until assigned, and sits beside the SelectedIndexOverride flag.
    ''' </summary>
    Private SelectedIndexIndex As Int32

End Class
