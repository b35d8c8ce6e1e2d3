Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Math
Imports Peltabex.My

Partial Friend Class Frm_Main
    Inherits System.Windows.Forms.Form

#Region "Declarations and variables"

#Region "Designer"

    #Region "Form Frm_Main"

    ''' <summary>
    ''' Public here still reaches only code in this assembly, because the class itself is Friend.
    ''' </summary>
    Public WithEvents stbSunRise As System.Windows.Forms.ToolStripStatusLabel

    #End Region

    #Region "Tab Page 1"

    ''' <summary>
    ''' Every Txt field on this page is declared as a Label, not a TextBox, so the values shown in
    ''' them cannot be edited by the user.
    ''' </summary>
    Public WithEvents grpTop As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Like every field in this region, this one is declared WithEvents, so Visual Basic wraps it
    ''' in a property: assigning a different Label to it moves any Handles-clause handlers onto the
    ''' new control, and assigning Nothing detaches them.
    ''' </summary>
    Public WithEvents TxtTotalCO2SavedUpperScreen As System.Windows.Forms.Label
    ''' <summary>
    ''' Txt and Lbl fields share the Label type, so only the name prefix tells a value field from
    ''' its neighbour; code that walks the form's Controls by type cannot split them apart.
    ''' </summary>
    Public WithEvents LblTotalCO2SavedUpperScreen As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike the other fields of the top group, this name carries no UpperScreen suffix, so a
    ''' search or rename keyed on that suffix passes it by.
    ''' </summary>
    Public WithEvents TxtHigestPeak As System.Windows.Forms.Label
    Public WithEvents TxtDailyYieldUpperScreen As System.Windows.Forms.Label
    Public WithEvents TxtTotPowerUpperScreen As System.Windows.Forms.Label
    Public WithEvents TxtCurrentPowerUpperScreen As System.Windows.Forms.Label
    Public WithEvents LblCurrentPowerUpperScreen As System.Windows.Forms.Label
    Public WithEvents LblDailyYieldUpperScreen As System.Windows.Forms.Label
    Public WithEvents LblTotPowerUpperScreen As System.Windows.Forms.Label
    ''' <summary>
    ''' No field declared after this second GroupBox carries the UpperScreen suffix, so in this
    ''' region that suffix marks only fields declared before it.
    ''' </summary>
    Public WithEvents grpBottom As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each PictureBox here has a Label below whose name carries the same fault suffix, for example
    ''' PicImax and LblImax. Renaming one of a pair breaks the naming match with the other.
    ''' </summary>
    Public WithEvents PicStarting As System.Windows.Forms.PictureBox
    Public WithEvents PicHardWareFailure As System.Windows.Forms.PictureBox
    Public WithEvents PicImax As System.Windows.Forms.PictureBox
    Public WithEvents PicPMax As System.Windows.Forms.PictureBox
    Public WithEvents PicFacToLow As System.Windows.Forms.PictureBox
    Public WithEvents PicFacToBig As System.Windows.Forms.PictureBox
    Public WithEvents PicUacToLow As System.Windows.Forms.PictureBox
    Public WithEvents PicUacToBig As System.Windows.Forms.PictureBox
    Public WithEvents PicTemperatureToBig As System.Windows.Forms.PictureBox
    Public WithEvents PicNoGrid As System.Windows.Forms.PictureBox
    Public WithEvents PicUSolToLow As System.Windows.Forms.PictureBox
    Public WithEvents PicUSolToGreat As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Declared WithEvents, so this button's Click can be bound with a Handles clause.
    ''' </summary>
    Public WithEvents BtnResetPeakPowerLowerScreen As System.Windows.Forms.Button
    ''' <summary>
    ''' Being Public, each of these fields can be read or replaced by any code in the assembly, not
    ''' only by this form, and a replacement changes what every such caller then sees.
    ''' </summary>
    Public WithEvents TxtInverterErrorsLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblInverterErrorsLowerScreen As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtCurrentPercent, like LblActualData below, sits among the LowerScreen fields without that
    ''' suffix, so a suffix-based search of the bottom group misses both.
    ''' </summary>
    Public WithEvents TxtCurrentPercent As System.Windows.Forms.Label
    Public WithEvents TxtFirmwareDateLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtFirmwareRevisionLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtFirmwareVersionLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblFirmwareDateLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblFirmwareRevisionLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblFirmwareVersionLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblActualData As System.Windows.Forms.Label
    ''' <summary>
    ''' These twelve Lbl fields list the fault suffixes in the same order as the twelve Pic fields
    ''' above, from starting through USolToGreat, so a new pair kept in step goes at the same
    ''' position in both lists.
    ''' </summary>
    Public WithEvents LblstartingInverter As System.Windows.Forms.Label
    Public WithEvents LblHardWareFailure As System.Windows.Forms.Label
    Public WithEvents LblImax As System.Windows.Forms.Label
    Public WithEvents LblPMax As System.Windows.Forms.Label
    Public WithEvents LblFacToLow As System.Windows.Forms.Label
    Public WithEvents LblFacToBig As System.Windows.Forms.Label
    Public WithEvents LblUacToLow As System.Windows.Forms.Label
    Public WithEvents LblUacToBig As System.Windows.Forms.Label
    Public WithEvents LblTemperatureToBig As System.Windows.Forms.Label
    Public WithEvents LblNoGrid As System.Windows.Forms.Label
    Public WithEvents LblUSolToLow As System.Windows.Forms.Label
    Public WithEvents LblUSolToGreat As System.Windows.Forms.Label
    Public WithEvents TxtDailyPeakPowerLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtOperatingHoursLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblInverterTempLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblOperatingHoursLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtInverterTempLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtCurrentyPowerLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtPanelCurrentLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtPanelVoltageLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtMainsFrequencyLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtMainsLowerScreen As System.Windows.Forms.Label
    Public WithEvents TxtTotPowerInverterLowerScreen As System.Windows.Forms.Label
    Public WithEvents LblTotPowerInverterLowerScreen As System.Windows.Forms.Label
    ''' <summary>
    ''' Only one field in this region, BtnResetPeakPowerLowerScreen, is a Button; all the others are
    ''' Label, PictureBox, GroupBox or ToolStripStatusLabel fields, so it is the only control here
    ''' with a Click that a user action triggers directly.
    ''' </summary>
    Public WithEvents LblPeakPowerLowerScreen As System.Windows.Forms.Label

    #End Region

#End Region

#End Region

End Class
