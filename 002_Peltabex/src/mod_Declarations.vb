' Holds the program's shared state in one module: folder and file paths, status flags, counters,
' and string tables for configuration and live readings. It also defines structures of integer
' constants that name the columns of those tables. Each table is a string array indexed by one of
' these constant sets, with stored fields first and runtime-only fields after them, and it is
' sized as stored count plus unstored count. Module fields initialize top to bottom the first time
' the module is touched, so the sizing counts and DataDirectory must stay above the arrays, paths
' and connection built from them. Several arrays start with a single element and must be
' redimensioned before their real indices are used.
Imports System.Net
Imports System.Environment
Imports System.IO.Ports
Imports System.Data.OleDb

''' <summary>
''' Public members of a Module are reachable program-wide without qualification, and each field
''' exists once, so a write from any form or routine is seen by every other reader.
''' </summary>
Module mod_Declarations
#Region "Variabelen voor Solarlogbestanden"

    ''' <summary>
    ''' Declared without New, so it stays Nothing until an instance is assigned; it has to be
    ''' created before any font file is added to it.
    ''' </summary>
    Public PFC As System.Drawing.Text.PrivateFontCollection
    Public NewFont_FF As FontFamily

    Public CurrentLanguage As String = ""
    ''' <summary>
    ''' None of these group strings has an initializer, so each is Nothing until assigned; comparing
    ''' against them before that compares against Nothing.
    ''' </summary>
    Public cnstGroupSoladin As String
    Public cnstGroupWindmaster As String
    Public cnstGroupOK4 As String
    Public cnstGroupChint As String
    Public cnstGroupMastervoltXS As String
    Public cnstGroupMastervoltQS As String
    Public cnstGroupTress As String
    Public cnstGroupGroWatt As String
    Public cnstGroupSolarEdge As String
    Public cnstSolarBoiler As String
    Public cnstSmartMeter As String
    Public StrNewVersion As String
    Public EmailAddress As String = "support@mail.example"
    Public ExpiringDate As String
    ''' <summary>
    ''' Used as an upper bound, not a count: VB array declarations take the last index, so a value
    ''' of 15 gives NoConnectionInverters and StrInverter 16 rows, 0 through 15. Array bounds are
    ''' evaluated once at module initialization, so changing this at runtime does not resize those
    ''' arrays.
    ''' </summary>
    Public MaxNumberOfInverters As Integer = 15
    'Constanten waarin de lengte van de tabellen wordt opgeslagen waarin NIET-taalafhankelijke invoer wordt opgeslagen
    Public NumberOfVariablesInGeneralTable As Integer = 40
    ''' <summary>
    ''' StrInverter's second bound is 44 + 49 = 93, giving columns 0 through 93, which matches
    ''' INV.ID through INV.TotalConnectedWp. INV 0 to 44 (ID to DomoticzIdx) are the stored fields.
    ''' </summary>
    Public NumberOfVariablesInInvertersTable As Integer = 44
    ''' <summary>
    ''' INV 45 to 93 (Fac to TotalConnectedWp) are exactly 49 runtime entries. Adding one means a
    ''' new INV constant at 94 and raising this count to 50; otherwise that index falls outside
    ''' StrInverter.
    ''' </summary>
    Public NumberOfNotSavedVariablesInverters As Integer = 49
    ''' <summary>
    ''' The bound for StrSolarboiler is 17 + 4 = 21, matching SLB.ID through SLB.StatusMessage.
    ''' </summary>
    Public NumberOfVariablesInSolarBoilerTable As Integer = 17
    ''' <summary>
    ''' SLB 18 to 21 (CollectorTemp, BoilerTemp, PumpStatus, StatusMessage) are the four entries
    ''' counted here.
    ''' </summary>
    Public NumberOfNotSavedVariablesSolarBoiler As Integer = 4
    ''' <summary>
    ''' StrSolarLog(18) gets indices 0 through 18, one for each SLL constant.
    ''' </summary>
    Public NumberOfVariablesInSolarLogTable As Integer = 18
    ''' <summary>
    ''' SMR 0 to 33 (ID to DSMRVersion) are the stored smart-meter fields.
    ''' </summary>
    Public NumberOfVariablesInSmartMeterTable As Integer = 33
    ''' <summary>
    ''' SMR 34 to 66 (CurrentTariff to StatusMessage) are 33 entries, so the bound for StrSmartMeter
    ''' is 33 + 33 = 66.
    ''' </summary>
    Public NumberOfVariablesSmartMeterNotSaved As Integer = 33
    ''' <summary>
    ''' StrLCD(14) gets indices 0 through 14, matching the LCD constants.
    ''' </summary>
    Public NumberOfVariablesInLCDTable As Integer = 14

    ''' <summary>
    ''' The bound is read from MaxNumberOfInverters when the module initializes, giving one Integer
    ''' per inverter row: 16 slots for the value 15.
    ''' </summary>
    Public NoConnectionInverters(MaxNumberOfInverters) As Integer
    ''' <summary>
    ''' As declared, it holds a single element. The AVG constants name positions up to 16, so it
    ''' must be redimensioned to fit them before use; ReDim without Preserve also clears every
    ''' value.
    ''' </summary>
    Public dblAverage(0, 0) As Double
    ''' <summary>
    ''' Indices 0 through 4 line up with the SMG constants. Per the SMG names, the last slot is the
    ''' average counter that the other four are tied to.
    ''' </summary>
    Public dblAverageSmartMeter(4) As Double


    ''' <summary>
    ''' The first index is an inverter row and the second an INV constant. Every reading and setting
    ''' is kept as a String, so numeric values must be converted on each read and write.
    ''' </summary>
    Public StrInverter(MaxNumberOfInverters, (NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters)) As String
    ''' <summary>
    ''' Indices run 0 through 40, but the GEN constants start at 1, so index 0 has no named meaning.
    ''' </summary>
    Public StrGeneral(NumberOfVariablesInGeneralTable) As String
    Public StrLCD(NumberOfVariablesInLCDTable) As String
    Public StrSolarboiler(NumberOfVariablesInSolarBoilerTable + NumberOfNotSavedVariablesSolarBoiler) As String
    Public StrSolarLog(NumberOfVariablesInSolarLogTable) As String
    Public StrSmartMeter(NumberOfVariablesInSmartMeterTable + NumberOfVariablesSmartMeterNotSaved) As String

    ''' <summary>
    ''' These three tables, like StrMinutenOpbrengst below, start as 1-by-1 and must be
    ''' redimensioned before holding more than one cell.
    ''' </summary>
    Public StrJaarGegevens(0, 0) As String
    Public StrTienDagenGegevens(0, 0) As String
    Public StrMinutenOpbrengst(0, 0) As String


    Public Countdown As Integer = 0
    ''' <summary>
    ''' Boolean fields default to False, so every cancel and activity flag declared without an
    ''' initializer starts cleared.
    ''' </summary>
    Public BlCancelSearchChint As Boolean
    Public BlCancelSearchGroWatt As Boolean
    Public BlCancelSearchMastervolt As Boolean
    Public BlCancelSearchOK4 As Boolean
    Public BlCancelSearchSoladin As Boolean
    Public BlCancelSearchSolarEdge As Boolean
    Public BlCancelSearchTress As Boolean
    Public BlNewInverter As Boolean
    Public BlDoEventsEnabled As Boolean
    Public BlNewDatabase As Boolean
    ''' <summary>
    ''' Integer counters without an initializer start at 0.
    ''' </summary>
    Public NumberOfOK4Inverters As Integer
    Public NumberOfSoladin600Inverters As Integer
    Public NumberOfWindmaster500Inverters As Integer
    Public NumberOfChintInverters As Integer
    Public NumberOfGroWattInverters As Integer
    Public NumberOfMastervoltInverters As Integer
    Public NumberOfTressInverters As Integer
    Public NumberOfSolarEdgeInverters As Integer
    Public NumberOfSmartMeters As Integer
    Public NumberOfPVSystems As Integer
    Public NumberOfInverterVariablesInYearTable As Integer
    Public NumberOfAverageVariables As Integer
    Public NumberOfAvererageVariablesSmartMeter As Integer
    ''' <summary>
    ''' A column offset into the year table; the value 1 leaves column 0 free for other data.
    ''' </summary>
    Public FirstVariableInverterInYearsTable As Integer = 1
    Public NumberOfVariablesInMinutesTable As Integer
    Public NumberOfVariablesInDaysTable As Integer
    Public NumberOfLooseVariablesInDaysTables As Integer
    ''' <summary>
    ''' Defaults to 0 and tariff columns follow at 1 to 3, so day-table columns 0 to 3 are fixed and
    ''' device variables begin at column 4.
    ''' </summary>
    Public DatumInDaysTable As Integer
    ''' <summary>
    ''' These three tariff positions share their values 1, 2 and 3 with GEN.TariffT1, GEN.TariffT2
    ''' and GEN.tariffM2.
    ''' </summary>
    Public kWhTariffT1InDaysTable As Integer = 1
    Public kWhTariffT2InDaysTable As Integer = 2
    Public UnitstariffM2InDaysTable As Integer = 3
    ''' <summary>
    ''' The inverter and smart-meter first-variable offsets are both 4, right after the three tariff
    ''' columns.
    ''' </summary>
    Public FirstVariableInverterInDaysTable As Integer = 4
    Public FirstVariableSmartMeterInDaysTable As Integer = 4
    Public NumberOfSmartMeterVariablesInDaysTable As Integer
    Public NumberOfSmartMeterVariablesInMonthsTable As Integer
    Public NumberOfSmartMeterVariablesInYearTable As Integer
    Public NumberOfSmartMeterVariablesInMinutesTable As Integer


    Public Dagteller As Integer
    Public TimersActive As Boolean
    Public CheckdayActive As Boolean
    Public blCreateSolarLogData As Boolean
    Public BlFoutmelding As Boolean
    Public BlSoladin600Opstarten As Boolean
    Public BlWindmaster500Opstarten As Boolean
    Public BlLCDActive As Boolean
    Public BlBuildMinDayJSActive As Boolean
    Public BlSlaapstandAktief As Boolean
    ''' <summary>
    ''' Read once from the assembly version when the module initializes, in the dotted form that
    ''' Version.ToString produces.
    ''' </summary>
    Public ApplicationVersion As String = My.Application.Info.Version.ToString()
    Public ImplementChangesActive As Boolean
    Public ChintCommunicationActive As Boolean
    Public GroWattCommunicationActive As Boolean
    Public MastervoltCommunicationActive As Boolean
    Public Ok4CommunicationActive As Boolean
    Public Soladin600CommunicationActive As Boolean
    Public SolarEdgeCommunicationActive As Boolean
    Public TressCommunicationActive As Boolean
    Public Windmaster500CommunicationActive As Boolean
    Public SearchSmartmeterActive As Boolean
    Public P1CommunicationActive As Boolean
    Public P1NetworkActive As Boolean
    ''' <summary>
    ''' Date fields without an initializer hold Date's minimum value until a calculation assigns
    ''' them, and that holds for the dtTemp fields too.
    ''' </summary>
    Public dtSunrise As Date
    Public dtSolarNoon As Date
    Public dtSunset As Date
    Public dtTempSunrise As Date
    Public dtTempSolarNoon As Date
    Public dtTempSunset As Date
    Public FORPvSys As Integer
    Public BlSunBelowHorizon As Boolean
    Public BlMainCall As Boolean
    Public StrToday As String
    Public dblMaximaalVermogen As Double
    Public dblCO2kWh As Double
    Public StrCurrentMinutes As String
    Public StartPageCounter As Integer
    Public CurrentTariff As Integer

    ''' <summary>
    ''' These start as the string "0" rather than Nothing, so numeric conversion of them succeeds
    ''' before the first solar-boiler reading replaces them.
    ''' </summary>
    Public CollectorTemperature As String = "0"
    Public BoilerTemperature As String = "0"
    Public OperatingHours As String = "0"
    Public BoilerPump As String = "0"
    Public NumberOfSystems As Integer
    Public AvailableYears As Integer
    Public DagvanJaar As Integer
    Public Pingtijd As Integer
    ''' <summary>
    ''' Declared as Integer despite its Str prefix.
    ''' </summary>
    Public StrJaaringelezen As Integer
    Public StrTelegram As String
    Public StrLastTelegram As String
    ''' <summary>
    ''' Starts True.
    ''' </summary>
    Public LastJsFilesSaved As Boolean = True
    Public ErrorMessages As String = ""
    ''' <summary>
    ''' The declared bound 29 gives 30 entries, indices 0 through 29.
    ''' </summary>
    Public NumberOfYearsAvailable(29) As Integer
    ''' <summary>
    ''' One WebClient shared by every caller. A WebClient instance refuses a new request while
    ''' another is still running on it, so callers must not overlap.
    ''' </summary>
    Public Webclnt As New WebClient
    ''' <summary>
    ''' My.Application.Info.DirectoryPath has no trailing separator, so each path appends a
    ''' backslash; every path here is built from the program's own folder.
    ''' </summary>
    Public DataDirectory As String = My.Application.Info.DirectoryPath & "\DATA\"
    Public RootPath As String = My.Application.Info.DirectoryPath & "\wwwRoot\"
    Public BackUpDirectory As String = My.Application.Info.DirectoryPath & "\DATA\Backup\"
    Public LanguageDirectory As String = My.Application.Info.DirectoryPath & "\Languages\"
    Public BLstartingUp As Boolean = True
    Public dblMonthlyData(0, 0) As Double
    Public WorkingDirectory As String = My.Application.Info.DirectoryPath & "\"
    ''' <summary>
    ''' Built from DataDirectory, so it must stay below it. Module fields initialize in declaration
    ''' order, and if this moved above DataDirectory, concatenating the still-Nothing value would
    ''' yield just "Solarlog\".
    ''' </summary>
    Public SolarLogDirectory As String = DataDirectory & "Solarlog\"
    Public InverterDatFile As String = DataDirectory & "Inverter.dat"
    Public DebugDatFile As String = DataDirectory & "Debug.dat"
    ''' <summary>
    ''' Depends on SolarLogDirectory, which depends on DataDirectory, so all three must keep this
    ''' top-to-bottom order.
    ''' </summary>
    Public BackgroundBitmapFile As String = SolarLogDirectory & "Background.dat"
    ''' <summary>
    ''' Starts at -1 rather than 0.
    ''' </summary>
    Public LCDCounter As Integer = -1
    ''' <summary>
    ''' Keyed by string with the default case-sensitive comparer; Add throws if the same key is
    ''' added twice, so callers must check or use the indexer.
    ''' </summary>
    Public ComPorts As New Dictionary(Of String, SerialPort)
    ''' <summary>
    ''' Created with SerialPort's default settings and not opened; port name and line settings have
    ''' to be set before Open.
    ''' </summary>
    Public LCDComm As New SerialPort
    ''' <summary>
    ''' Holds one element until redimensioned.
    ''' </summary>
    Public ComportAvailable(0) As String
    Public CurrentTabNumber As Integer
    Public CurrentTabName As String
    Public MaximuMnumberOfComPorts As Integer
    ''' <summary>
    ''' Starts as Nothing so code can test whether an address has been set.
    ''' </summary>
    Public PeltabexServerIP As IPAddress = Nothing
    Public RegisterKey As String
    Public CompactDatabaseActive As Boolean
    ''' <summary>
    ''' Holds a single Boolean as declared, so any index above 0 needs a redimension first.
    ''' </summary>
    Public GetInverterDebugData(0) As Boolean
    ''' <summary>
    ''' A non-generic Queue with an initial capacity of 25; it grows past that on demand, and items
    ''' come out as Object and need a cast.
    ''' </summary>
    Public SolarlogQueue As New Queue(25)
    Public LCDOutputBuffer As String

    ''' <summary>
    ''' Builds a Jet 4.0 OLE DB connection string to peltabex.mdb in DataDirectory, so it must stay
    ''' below that field. Constructing the connection does not open it, and the Jet 4.0 provider
    ''' only loads in a 32-bit process.
    ''' </summary>
    Public conDatabase As New Data.OleDb.OleDbConnection("Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb")
    Public BlSearchOK4OnSerialPort As Boolean
    Public BlDatabasePending As Boolean
    Public BlRebuildJSFilesActive As Boolean
    ''' <summary>
    ''' Single-element array until redimensioned.
    ''' </summary>
    Public OK4Teller(0) As Integer
    Public shMinYieldCounter As Integer = 288
    Public WakedUpToEarly As Integer = 10

    ''' <summary>
    ''' Names positions 0 through 16 in averaging data such as dblAverage. Counter sits at 14, after
    ''' the measured values, and the two calculated entries follow it.
    ''' </summary>
    Public Structure AVG
        Public Const Vac As Integer = 0
        Public Const Pac As Integer = 1
        Public Const Iac As Integer = 2
        Public Const fac As Integer = 3
        Public Const V1dc As Integer = 4
        Public Const P1dc As Integer = 5
        Public Const I1dc As Integer = 6
        Public Const V2dc As Integer = 7
        Public Const P2dc As Integer = 8
        Public Const I2dc As Integer = 9
        Public Const V3dc As Integer = 10
        Public Const P3dc As Integer = 11
        Public Const I3dc As Integer = 12
        Public Const Temp As Integer = 13
        Public Const Counter As Integer = 14
        Public Const PacCalculated As Integer = 15
        Public Const LastTimeCalculated As Integer = 16
    End Structure

    ''' <summary>
    ''' Names indices 1 through 40 of StrGeneral; the highest, DomoticzIdx, equals
    ''' NumberOfVariablesInGeneralTable.
    ''' </summary>
    Public Structure GEN
        Public Const TariffT1 As Integer = 1
        Public Const TariffT2 As Integer = 2
        Public Const tariffM2 As Integer = 3
        Public Const StartDateSystem As Integer = 4
        Public Const Latitude As Integer = 5
        Public Const Longitude As Integer = 6
        Public Const TimeOutTime As Integer = 7
        Public Const ShowInverterMessages As Integer = 8
        Public Const UseHibernatemode As Integer = 9
        Public Const ShowSolarLogMessages As Integer = 10
        Public Const ShowSolarBoilerMessages As Integer = 11
        Public Const FtpAddress As Integer = 12
        Public Const LogonName As Integer = 13
        Public Const Password As Integer = 14
        Public Const ProfileAddress As Integer = 15
        Public Const ComputerAsLogger As Integer = 16
        Public Const Language As Integer = 17
        Public Const UseSuspendmode As Integer = 18
        Public Const EnableAutoUpdate As Integer = 19
        Public Const RebootComputerAtSunDawn As Integer = 20
        Public Const StartWithWindows As Integer = 21
        Public Const FTPBinaryMode As Integer = 22
        Public Const FTPPassiveMode As Integer = 23
        Public Const FTPKeepConnectionAlive As Integer = 24
        Public Const FTPTimeOut As Integer = 25
        Public Const FTPTransferPeltabexJS As Integer = 26
        Public Const FTPTransferPeltabexPHP As Integer = 27
        Public Const FTPTransferSeconds As Integer = 28
        Public Const DoNotUploadBaseVars As Integer = 29
        Public Const DeleteFilesBeforeUploading As Integer = 30
        Public Const DebugMode As Integer = 31
        Public Const DatabaseVersion As Integer = 32
        Public Const ShutDownAtSunSet As Integer = 33
        Public Const AddressP1Client As Integer = 34
        Public Const PeltabexP1Port As Integer = 35
        Public Const PeltabexWebserverPort As Integer = 36
        Public Const AddressDomoticz As Integer = 37
        Public Const IdxCurPowerInverters As Integer = 38
        Public Const IdxCurConsumptionPower As Integer = 39
        Public Const DomoticzIdx As Integer = 40
    End Structure

    ''' <summary>
    ''' Names StrInverter columns: 0 through 44 are stored inverter fields, and 45 through 93 are
    ''' runtime values. The highest value, 93, must equal the sum of the two inverter counts above.
    ''' </summary>
    Public Structure INV
        Public Const ID As Integer = 0
        Public Const Type As Integer = 1
        Public Const InverterGroup As Integer = 2
        Public Const Name As Integer = 3
        Public Const ComPort As Integer = 4
        Public Const UseComport As Integer = 5
        Public Const IpAddress As Integer = 6
        Public Const Port As Integer = 7
        Public Const CommunicationInterval As Integer = 8
        Public Const StartDateInverter As Integer = 9
        Public Const PurchasePrice As Integer = 10
        Public Const MaxMeasuredPowerInverter As Integer = 11
        Public Const MaxDailyMeasuredPowerInverter As Integer = 12
        Public Const StringsConnected As Integer = 13
        Public Const PConnectedstring1 As Integer = 14
        Public Const PConnectedstring2 As Integer = 15
        Public Const PConnectedstring3 As Integer = 16
        Public Const Pmaxstring1 As Integer = 17
        Public Const Pmaxstring2 As Integer = 18
        Public Const Pmaxstring3 As Integer = 19
        Public Const PmaxDatestring1 As Integer = 20
        Public Const PmaxDatestring2 As Integer = 21
        Public Const PmaxDatestring3 As Integer = 22
        Public Const ResetPMax As Integer = 23
        Public Const DeliveredPowerBeforeStart As Integer = 24
        Public Const InverterAddress As Integer = 25
        Public Const VacCalc As Integer = 26
        Public Const VacNom As Integer = 27
        Public Const VdcMin As Integer = 28
        Public Const VdcStart As Integer = 29
        Public Const VdcStop As Integer = 30
        Public Const WhCal As Integer = 31
        Public Const InverterSerialNumber As Integer = 32
        Public Const FirmwareVersion As Integer = 33
        Public Const FirmwareRevision As Integer = 34
        Public Const FirmwareDate As Integer = 35
        Public Const TotalkWhInverter As Integer = 36
        Public Const TotalHoursInverter As Integer = 37
        Public Const DateLastRun As Integer = 38
        Public Const ParameterSet As Integer = 39
        Public Const CollectErrorData As Integer = 40
        Public Const UsePVOutput As Integer = 41
        Public Const PVOutputSystemID As Integer = 42
        Public Const PVOutputAPIKey As Integer = 43
        Public Const DomoticzIdx As Integer = 44
        Public Const Fac As Integer = 45
        Public Const Vac As Integer = 46
        Public Const Iac As Integer = 47
        Public Const V1dc As Integer = 48
        Public Const I1dc As Integer = 49
        Public Const P1dc As Integer = 50
        Public Const V2dc As Integer = 51
        Public Const I2dc As Integer = 52
        Public Const P2dc As Integer = 53
        Public Const V3dc As Integer = 54
        Public Const I3dc As Integer = 55
        Public Const P3dc As Integer = 56
        Public Const InverterTemperature As Integer = 57
        Public Const DeliveredPowerSinceStart As Integer = 58
        Public Const TotalYieldInverter As Integer = 59
        Public Const OperatingHours As Integer = 60
        Public Const EdayInverter As Integer = 61
        Public Const EdayT1Calculated As Integer = 62
        Public Const EdayT2Calculated As Integer = 63
        Public Const Hday As Integer = 64
        Public Const Pac As Integer = 65
        Public Const StatusMessage As Integer = 66
        Public Const DailyYieldCurrency As Integer = 67
        Public Const TotalYieldCurrency As Integer = 68
        Public Const TotalYieldCurrencyPerPVSystem As Integer = 69
        Public Const GotDailyRefs As Integer = 70
        Public Const ErrorStatus As Integer = 71
        Public Const NumberOfErrors As Integer = 72
        Public Const PMaxDailyString1 As Integer = 73
        Public Const PMaxDailyString2 As Integer = 74
        Public Const PMaxDailyString3 As Integer = 75
        Public Const NumberOfReadErrors As Integer = 76
        Public Const SleepMessasgeShown As Integer = 77
        Public Const Efficiency As Integer = 78
        Public Const EfficiencyOld As Integer = 79
        Public Const EYearInverterT1 As Integer = 80
        Public Const EYearInverterT2 As Integer = 81
        Public Const AvgPac As Integer = 82
        Public Const AvgP1dc As Integer = 83
        Public Const AvgP2dc As Integer = 84
        Public Const AvgP3dc As Integer = 85
        Public Const AvgT As Integer = 86
        Public Const DailykWhkWp As Integer = 87
        Public Const TotalYieldSystemkWh As Integer = 88
        Public Const TotalkWhkWpSystem As Integer = 89
        Public Const TotalCO2Saved As Integer = 90
        Public Const YieldThisYearSystem As Integer = 91
        Public Const ThisYearSystemkWhkWp As Integer = 92
        Public Const TotalConnectedWp As Integer = 93
    End Structure

    ''' <summary>
    ''' Names StrLCD indices 0 through 14.
    ''' </summary>
    Public Structure LCD
        Public Const ID As Integer = 0
        Public Const Brand As Integer = 1
        Public Const Type As Integer = 2
        Public Const Comport As Integer = 3
        Public Const UseComport As Integer = 4
        Public Const IpAddress As Integer = 5
        Public Const Port As Integer = 6
        Public Const Baudrate As Integer = 7
        Public Const DaTabits As Integer = 8
        Public Const Parity As Integer = 9
        Public Const Stopbits As Integer = 10
        Public Const Contrast As Integer = 11
        Public Const WriteInterval As Integer = 12
        Public Const AutoRotate As Integer = 13
        Public Const Brightness As Integer = 14
    End Structure

    ''' <summary>
    ''' Names StrSolarboiler indices: 0 through 17 are stored and 18 through 21 are runtime
    ''' readings.
    ''' </summary>
    Public Structure SLB
        Public Const ID As Integer = 0
        Public Const Brand As Integer = 1
        Public Const Type As Integer = 2
        Public Const Comport As Integer = 3
        Public Const UseComport As Integer = 4
        Public Const IpAddress As Integer = 5
        Public Const Port As Integer = 6
        Public Const Baudrate As Integer = 7
        Public Const DaTabits As Integer = 8
        Public Const Parity As Integer = 9
        Public Const Stopbits As Integer = 10
        Public Const LatestStart As Integer = 11
        Public Const LatestStop As Integer = 12
        Public Const Operatinghours As Integer = 13
        Public Const ReadInterval As Integer = 14
        Public Const DomoticzIdxP As Integer = 15
        Public Const DomoticzIdxC As Integer = 16
        Public Const DomoticzIdxB As Integer = 17
        Public Const CollectorTemp As Integer = 18
        Public Const BoilerTemp As Integer = 19
        Public Const PumpStatus As Integer = 20
        Public Const StatusMessage As Integer = 21
    End Structure

    ''' <summary>
    ''' Names StrSolarLog indices 0 through 18, one per element.
    ''' </summary>
    Public Structure SLL
        Public Const ID As Integer = 0
        Public Const TimeStart As Integer = 1
        Public Const TimeEnd As Integer = 2
        Public Const SollMonth As Integer = 3
        Public Const SollYearKWP As Integer = 4
        Public Const HPTitel As Integer = 5
        Public Const HPBetreiber As Integer = 6
        Public Const HPEmail As Integer = 7
        Public Const HPStandort As Integer = 8
        Public Const HPModul As Integer = 9
        Public Const HPWR As Integer = 10
        Public Const HPLeistung As Integer = 11
        Public Const HPInbetrieb As Integer = 12
        Public Const HPAusricht As Integer = 13
        Public Const BannerZeile1 As Integer = 14
        Public Const BannerZeile2 As Integer = 15
        Public Const BannerZeile3 As Integer = 16
        Public Const BannerLink As Integer = 17
        Public Const AnlagenKWP As Integer = 18
    End Structure

    ''' <summary>
    ''' Names StrSmartMeter indices: 0 through 33 are stored, and 34 through 66 are runtime readings
    ''' and totals.
    ''' </summary>
    Public Structure SMR
        Public Const ID As Integer = 0
        Public Const ComPort As Integer = 1
        Public Const UseComport As Integer = 2
        Public Const IpAddress As Integer = 3
        Public Const Port As Integer = 4
        Public Const Manufacturer As Integer = 5
        Public Const MeterType As Integer = 6
        Public Const SerialElectricityMeter As Integer = 7
        Public Const SerialSecondMeter As Integer = 8
        Public Const ConsumedBeforeStartT1 As Integer = 9
        Public Const ConsumedBeforeStartT2 As Integer = 10
        Public Const ConsumedBeforeStartM2 As Integer = 11
        Public Const DeliveredBeforeStartT1 As Integer = 12
        Public Const DeliveredBeforeStartT2 As Integer = 13
        Public Const CurrentThresholdElectricity As Integer = 14
        Public Const CurrentSwitchPositionElectricity As Integer = 15
        Public Const MessageCode As Integer = 16
        Public Const MessageText As Integer = 17
        Public Const MBusChannel As Integer = 18
        Public Const ProductTypeM2 As Integer = 19
        Public Const LastTimeDataSendSecondMeter As Integer = 20
        Public Const CurrentValvePositionSecondMeter As Integer = 21
        Public Const PeakConsumedT1 As Integer = 22
        Public Const PeakConsumedT2 As Integer = 23
        Public Const PeakDeliveredT1 As Integer = 24
        Public Const PeakDeliveredT2 As Integer = 25
        Public Const PeakUnitsConsumedM2 As Integer = 26
        Public Const TotalkWhConsumedT1 As Integer = 27
        Public Const TotalkWhConsumedT2 As Integer = 28
        Public Const TotalkWhDeliveredT1 As Integer = 29
        Public Const TotalkWhDeliveredT2 As Integer = 30
        Public Const TotalGJConsumedM2 As Integer = 31
        Public Const DateLastRun As Integer = 32
        Public Const DSMRVersion As Integer = 33
        Public Const CurrentTariff As Integer = 34
        Public Const CurrentPowerConsumption As Integer = 35
        Public Const CurrentRealPowerConsumption As Integer = 36
        Public Const CurrentPowerInverters As Integer = 37
        Public Const CurrentMainsPowerConsumption As Integer = 38
        Public Const CurrentPowerFeedIn As Integer = 39
        Public Const DailyElectricityConsumptionT1 As Integer = 40
        Public Const DailyElectricityConsumptionT2 As Integer = 41
        Public Const RealDailyElectricityConsumptionT1 As Integer = 42
        Public Const RealDailyElectricityConsumptionT2 As Integer = 43
        Public Const RealDailyMainsConsumptionT1 As Integer = 44
        Public Const RealDailyMainsConsumptionT2 As Integer = 45
        Public Const DailyElectricityDeliveredT1 As Integer = 46
        Public Const DailyElectricityDeliveredT2 As Integer = 47
        Public Const DailySecondMeterConsumed As Integer = 48
        Public Const NumberOfReadErrors As Integer = 49
        Public Const TimeTelegramReceived As Integer = 50
        Public Const TotalConsumedPowerT1 As Integer = 51
        Public Const ConsumedPowerT1SinceStart As Integer = 52
        Public Const TotalMoneyConsumedPowerT1 As Integer = 53
        Public Const TotalConsumedPowerT2 As Integer = 54
        Public Const ConsumedPowerT2SinceStart As Integer = 55
        Public Const TotalMoneyConsumedPowerT2 As Integer = 56
        Public Const TotalDeliveredPowerT1 As Integer = 57
        Public Const DeliveredPowerT1SinceStart As Integer = 58
        Public Const TotalMoneyDeliveredPowerT1 As Integer = 59
        Public Const TotalDeliveredPowerT2 As Integer = 60
        Public Const DeliveredPowerT2SinceStart As Integer = 61
        Public Const TotalMoneyDeliveredPowerT2 As Integer = 62
        Public Const TotalConsumedUnitsM2 As Integer = 63
        Public Const ConsumedUnitsM2SinceStart As Integer = 64
        Public Const TotalMoneyConsumedUnitsM2 As Integer = 65
        Public Const StatusMessage As Integer = 66
    End Structure

    ''' <summary>
    ''' Names the five slots of dblAverageSmartMeter, 0 through 4.
    ''' </summary>
    Public Structure SMG
        Public Const AveragePowerConsumption As Integer = 0
        Public Const AverageRealPowerConsumption As Integer = 1
        Public Const AverageMainsPowerConsumption As Integer = 2
        Public Const AveragePowerFeedIn As Integer = 3
        Public Const AverageCounter As Integer = 4
    End Structure

#End Region

    'Taalafhankelijke variabelen
    Public StrTranslation(0, 0) As String                                      'Tabel met invoervelden
    ''' <summary>
    ''' In VB.NET every name before the single As clause gets that type, so all of these are String,
    ''' and each is Nothing until translated text is assigned.
    ''' </summary>
    Public TrlNone, TrlCurrency, TrlConnectedWith, TrlNotConnectedWith, TrlLCDOverview, TrlLCDPower, TrlLCDPeakPower, TrlSleepMode, TrlLCDDailyYield, TrlLCDTotalYield, TrlLCDCO2Saved As String
    Public TrlConnected, TrlNotConnected, TrlTotal, TrlGeneral, TrlOverview, TrlSolarboiler As String
    Public TrlSmartMeter, TrlCloseForm, TrlNumberOfFilesInQueue, TrlDataOk, TrlDataError, TrlNext, TrlPrevious As String
    Public TrlComPort, TrlIPAddress, TrlPortnumber, TrlReadingHistory, TrlCommunicating As String
End Module
