Imports System.IO
Imports System.Threading
Imports LibErrorLoggerNet2
Imports clsCheckForUpdates
Imports System.Data.OleDb
Imports System.Net.Sockets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Define new time-out for Serial Port in order to manager fw update for devices
    'with big internal memory

    ''constants definition
    Private Const CRCCONST As Integer = &HA001

    'define some frequently-used spaces
    Private Const SPACE_1_MBYTE As Integer = 1048576   'for old parallel-flash memories
    ''' <summary>
    ''' 2097152 = 2 * 1048576.
    ''' </summary>
    Private Const SPACE_2_MBYTE As Integer = 2097152   'for new serial-flash memories
    ''' <summary>
    ''' 8388608 = 8 * 1048576 = 2^23 bytes.
    ''' </summary>
    Private Const SPACE_8_MBYTE As Integer = 8388608   'for ultra-extended serial-flash memories

    ' FIELDS of "RwBoards.txt" file
    Private Const FIELD_LANG_ITA As Integer = 6
    ''' <summary>
    ''' The language columns are contiguous, 6 through 12: 12 - 6 + 1 = 7 = NUM_LANGUAGES. A new
    ''' language needs a new column, a new constant and a larger count together.
    ''' </summary>
    Private Const FIELD_LANG_ENG As Integer = 7
    Private Const FIELD_LANG_GER As Integer = 8
    Private Const FIELD_LANG_FRE As Integer = 9
    Private Const FIELD_LANG_POR As Integer = 10
    Private Const FIELD_LANG_SPA As Integer = 11
    Private Const FIELD_LANG_GRE As Integer = 12

    'Number of languages in the configuration file
    Private Const NUM_LANGUAGES As Integer = 7

    ' LANGUAGES
    Private Const STR_LANG_ITA As String = "Italiano"
    Private Const STR_LANG_ENG As String = "English"
    Private Const STR_LANG_GER As String = "Deutsch"
    Private Const STR_LANG_FRE As String = "Français"
    Private Const STR_LANG_POR As String = "Português"
    Private Const STR_LANG_SPA As String = "Español"
    ''' <summary>
    ''' The non-ASCII text here and in the other language names survives only if this file stays in
    ''' an encoding that keeps those characters.
    ''' </summary>
    Private Const STR_LANG_GRE As String = "ΕΛΛΗΝΙΚΑ"
    ''' <summary>
    ''' The numbered names repeat the named ones in the same order, ITA through GRE, matching Lang1
    ''' to Lang7 in the menu. Reordering one list without the other puts the wrong label on a menu
    ''' item.
    ''' </summary>
    Private Const STR_LANG_1 As String = "Italiano"
    Private Const STR_LANG_2 As String = "English"
    Private Const STR_LANG_3 As String = "Deutsch"
    Private Const STR_LANG_4 As String = "Français"
    Private Const STR_LANG_5 As String = "Português"
    Private Const STR_LANG_6 As String = "Español"
    Private Const STR_LANG_7 As String = "ΕΛΛΗΝΙΚΑ"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' New Defines for FW updates from web
    Private Const FW_PACKET_IDENTIFIER As UShort = &HCF51   '53073
    Private Const FW_PACKET_ENDID As UShort = &HCFED        '53229
    Private Const FW_PACKET_VERSION As UShort = 101
    ''' <summary>
    ''' At 128 bytes per packet, a 1 MB image is 1048576 / 128 = 8192 packets. An 8 MB image is
    ''' 65536 packets, one more than a UShort can hold, so a packet count for the largest memory
    ''' needs Integer.
    ''' </summary>
    Private Const FW_PACKET_BYTES_IN_ONE_MB_TRASMISSION As UShort = 128
    '' New Defines for new Web pages
    Private Const WEB_PACKET_INI_IDENTIFIER As UShort = &HD0D1                         'end of a long Dat stream
    ''' <summary>
    ''' The four web identifiers are consecutive: INI 53457, END 53458, DAT 53459, FAT 53460.
    ''' Changing INI shifts all of them and both range ends below. These are constant expressions,
    ''' so any sum past 65535 fails to compile rather than wrapping.
    ''' </summary>
    Private Const WEB_PACKET_END_IDENTIFIER As UShort = WEB_PACKET_INI_IDENTIFIER + 1  'end of a long Dat stream
    Private Const WEB_PACKET_DAT_IDENTIFIER As UShort = WEB_PACKET_INI_IDENTIFIER + 2  'then (or before) continue with next Dat stream
    Private Const WEB_PACKET_FAT_IDENTIFIER As UShort = WEB_PACKET_INI_IDENTIFIER + 3  'if you find a database, use FAT to rearrange
    ''' <summary>
    ''' Worked value: DAT 53459 + 282 = 53741, the last DAT identifier. The range is inclusive of
    ''' both ends.
    ''' </summary>
    Private Const WEB_PACKET_DAT_IDENTIFIER_END As UShort = WEB_PACKET_DAT_IDENTIFIER + 282  '53741
    ''' <summary>
    ''' Worked value: FAT 53460 + 1049 = 54509, the last FAT identifier.
    ''' </summary>
    Private Const WEB_PACKET_FAT_IDENTIFIER_END As UShort = WEB_PACKET_FAT_IDENTIFIER + 1049  '54509
    Private Const WEB_PACKET_VERSION As UShort = 101
    ' Web Trasmission Defines
    Private Const WEB_PACK_TX_LEN As UShort = 128
    ''' <summary>
    ''' One 256-byte sector takes exactly two 128-byte transmissions. WEB_PACK_MEM_LEN must stay a
    ''' whole multiple of WEB_PACK_TX_LEN, or the last packet of a sector would be short.
    ''' </summary>
    Private Const WEB_PACK_MEM_LEN As UShort = 256  '256=Sector Size

    ' Identify here everything you located in memory
    Private Const STR_FW_ID_MEM_ADDR As String = "&HFFF01204"

    'MICRO FW CODES
    Private Const FW_CODE_ETH_EXP As Integer = 216
    Private Const FW_CODE_DANCE As Integer = 217
    Private Const FW_CODE_GC315 As Integer = 231
    Private Const FW_CODE_ATS115 As Integer = 244
    Private Const FW_CODE_REWIND1_ULT = 235

    ''' <summary>
    ''' These micro codes are the values i32_FileMot_Micro_Code is compared against. They must stay
    ''' distinct.
    ''' </summary>
    Private Const MICRO_CODE_RX As Integer = 25
    Private Const MICRO_CODE_RZ As Integer = 26
    Private Const MICRO_CODE_SYNERGY As Integer = 27

    ' file of electronic boards
    Public Const FILE_RW_BOARDS As String = "RWboards.txt"
    ''' <summary>
    ''' The language columns 6 to 12 lie inside these 14 fields. A row with fewer fields cannot
    ''' supply every language.
    ''' </summary>
    Private Const N_FIELDS_FILE_RW_BOARDS As Integer = 14   'Number of fields in each row of the file "RWboards.txt"

    'File containing the codes compatible with the firmware
    Public Const FILE_FW_COMPATIBLE As String = "FWX.txt"

    ' File containing web pages
    Private Const FILE_WEB_PAGE_TO_SEND As String = "WPages.bin"
    ''' <summary>
    ''' Upper limit on the number of web page files handled at once.
    ''' </summary>
    Private Const WEB_MAX_FILES As Integer = 30


    ''' <summary>
    ''' Both flash addresses are whole multiples of the 256-byte sector: 130304 = 509 * 256 and
    ''' 130816 = 511 * 256. Keeping them sector-aligned lets erase and write work in whole
    ''' WEB_PACK_MEM_LEN units.
    ''' </summary>
    Private Const WEB_DAT_ADDR_IN_FLASH As Int64 = -130304
    ''' <summary>
    ''' The FAT area begins 512 bytes, two sectors, below the DAT area, so the FAT may hold at most
    ''' 512 bytes before it reaches the DAT start.
    ''' </summary>
    Private Const WEB_FAT_ADDR_IN_FLASH As Int64 = -130816

    ''' <summary>
    ''' Input register blocks, inclusive: aux data 3011 to 3026 (16 regs, 32 bytes), battery 252 to
    ''' 255, SIM error 35 to 37, modem firmware 375 to 394 (20 regs, 40 bytes). The last register is
    ''' start + NREGS - 1.
    ''' </summary>
    Public Const MB_IREG_AUXDATA_START_REG As Integer = 3011
    ''' <summary>
    ''' Modbus allows at most 125 registers in one read, so each block here fits a single request.
    ''' Its reply stays within RXBUF_MAXBYTES.
    ''' </summary>
    Public Const MB_IREG_AUXDATA_NREGS As Integer = 16
    Public Const MB_IREG_REW_VBATT_START_REG As Integer = 252
    Public Const MB_IREG_REW_VBATT_NREGS As Integer = 4
    Public Const MB_IREG_REW_SIM_ERR_START_REG As Integer = 35
    Public Const MB_IREG_REW_SIM_ERR_NREGS As Integer = 3
    Public Const MB_IREG_REW_MODEM_FW_START_REG As Integer = 375
    ''' <summary>
    ''' 20 registers give 40 bytes of modem firmware data at two bytes per register.
    ''' </summary>
    Public Const MB_IREG_REW_MODEM_FW_NREGS As Integer = 20


    ''' <summary>
    ''' i32GlbWebFiles is the count of valid entries in FileWeb and i32GlbFileDim. Entries past it
    ''' are not meaningful.
    ''' </summary>
    Public i32GlbWebFiles As Integer


    'Serial Port
    'serial port baud rate is variable according to the board type:
    'serialPort.BaudRate = 9600: for atmel boards
    'serialPort.BaudRate = 115200: for rewind boards
    'serialPort.BaudRate = 38400: for sinergi

    '''''''''''''''''''''''''''''''
    '   LANGUAGES Configurations
    Public NumLang As Int16

    'STARTUP path...
    Public strApplicationFilesPath As String
    Public strPathBoardsFile As String
    Public strPathWhereToDownload As String

    '------------------------------------------------
    'New variable to define Lite Version, otherwise is Full!
    Public blnGlbLiteVersion As Boolean

    'New variable to force my self in collecting
    'debug informations, as communication with network
    'or strength RSSI.
    Private blnFlagDiagnostic As Boolean

    'For New Modbus Read Port
    '0: Not Extended version
    '1: Extended Diagnostic Version
    Public FlagDiagnosticExtended As Integer

    'The following variable is used to manage the condition in which the serial port is active
    Private blnConnectionActive As Boolean
    Public blnCommunicationCommitted As Boolean

    ''' <summary>
    ''' Good and bad reply counts are kept separately, so a rising error count shows up even while
    ''' good replies continue.
    ''' </summary>
    Private i32RxOk As Integer
    Private i32RxEr As Integer

    'used to detect type of connection serial/tcp
    Private blnModbusRTU As Boolean

    '105: 105D  (A1Maxi GC315, ATS115, MGTE 485 Ethernet/485)
    '94:  5EA   (A1Mini DANCE)
    '217: 10Q   (RU Extended)
    '116: 1MA   (THEIA)
    Public strBoardFirmwareCode As String               '  01J of motor1f1005
    ''' <summary>
    ''' The extended firmware code is held separately from strBoardFirmwareCode, so reading one
    ''' never overwrites the other.
    ''' </summary>
    Public strBoardFirmwareCode_Extended As String

    'This variable is useful in order monitoring the serial port status
    Private blnWaitingResponse As Boolean

    'DECLARE A FLAG VARIABLE INSIDE THE LOOP TO MANAGE SERIAL PORT DELIVERY PROBLEMS
    Private blnStopTx As Boolean

    'define interface type to communicate with board
    Private Modbus_Interface As EnumInterface
    ''' <summary>
    ''' This socket is used for the Ethernet link. blnModbusRTU tells which of it and the serial
    ''' port is in use.
    ''' </summary>
    Private PublicModbusTcpSock As LibModbusTCP
    Private ModbusRTU_Status As EnumModbusStatus
    Private ModbusRTU_Exception As EnumModbusExceptionCodes 'store name of packet in case exception is detected
    Private MBfunRequested As EnumModbusOpcodes
    ''' <summary>
    ''' A Modbus slave address is 1 to 247, and 0 is broadcast, to which slaves do not reply. Byte
    ''' fits the range, but it does not enforce the upper limit.
    ''' </summary>
    Private byModbus_Address As Byte                     'Byte
    'Declare Rx serial message buffers
    Private iSerialRxCnt As Integer                     'Integer
    Private iSerialTimeOut As Integer                   'Integer
    ''' <summary>
    ''' blnExceptionReceived and byException go together. byException is meaningful only while the
    ''' flag is set.
    ''' </summary>
    Private blnExceptionReceived As Boolean
    Private byException As Byte                             'Byte to store the received error    on readings
    ''' <summary>
    ''' iMB_StartMessage and iMB_LenMessage locate a reply inside bySerialRxMsg. Their sum must not
    ''' pass iSerialRxCnt.
    ''' </summary>
    Private iMB_StartMessage As Integer                     'Integer
    Private iMB_LenMessage As Integer                       'Integer

    '''''' New variables to check compatibility of Firmware File to be downloaded /'20191127
    'retrieved from rewind board by serial/tcp port:
    Private i32_Device_FW_Code As Integer               'Integer -> received from device
    ''' <summary>
    ''' Device code and revision are read from the board, not from the file. A mismatch with the
    ''' file values is what the compatibility check looks for.
    ''' </summary>
    Private i32_Device_FW_Rev As Integer                'Integer -> received from device

    ''' <summary>
    ''' Extended code and revision are kept apart from the base pair, so the base values stay intact
    ''' when bln_Update_Extended is set.
    ''' </summary>
    Private i32_Device_FW_Code_Extended As Integer '/'20191127
    Private i32_Device_FW_Rev_Extended As Integer '/'20191127
    Private bln_Update_Extended As Boolean '/'20191127

    ''' <summary>
    ''' The target code and revision are computed here, separate from what the device reports, so
    ''' both can be compared before writing.
    ''' </summary>
    Private i32_Update_Fw_Code As Integer               'Integer -> compute
    Private i32_Update_Fw_Rev As Integer                'Integer

    '''''' New variables to check compatibility of Firmware File to be downloaded /'20191127
    'retrieved from Motx File ('20200521):
    Private i32_FileMot_FW_Code As Integer              'Integer
    ''' <summary>
    ''' File code and revision come from the motx header and are compared with the device values.
    ''' </summary>
    Private i32_FileMot_FW_Rev As Integer               'Integer
    ''' <summary>
    ''' The code to simulate is kept apart from i32_FileMot_FW_Code, which keeps the value read from
    ''' the file.
    ''' </summary>
    Private i32_FileMot_FW_Code_ToSimulate As Integer   'Integer
    ''' <summary>
    ''' This holds one of MICRO_CODE_RX, MICRO_CODE_RZ or MICRO_CODE_SYNERGY.
    ''' </summary>
    Private i32_FileMot_Micro_Code As Integer           'Integer for MICRO_CODE_RX, MICRO_CODE_RZ or MICRO_CODE_SYNERGY

    'Motx informations
    Private Crypto_Format As Byte
    Private Crypto_Algorithm As Byte
    ''' <summary>
    ''' Crypto_Format and Crypto_Algorithm are Byte while these constants are Integer. The values 0
    ''' to 2 fit, and comparison widens the Byte.
    ''' </summary>
    Private Const CRIPTO_NONE As Integer = 0
    Private Const CRIPTO_AES_CDC_FULL As Integer = 1
    Private Const CRIPTO_AES_CDC_SINGLE As Integer = 2
    Private Crypto_ID As String

    'definition of section name and field name for firmware files
    Private Const CRIPTO_SECT_HEADER As String = "[HEADER]"
    Private Const CRIPTO_SECT_DATA As String = "[DATA]"
    ''' <summary>
    ''' Each key includes its "=", so the value starts right after the key. For example, "FORMAT=1"
    ''' gives "1" from index 7. The key lengths are 7, 10, 3 and 7 for FORMAT, ALGORITHM, ID and
    ''' RESULT.
    ''' </summary>
    Private Const CRIPTO_KEY_FORMAT As String = "FORMAT="
    Private Const CRIPTO_KEY_ALGORITHM As String = "ALGORITHM="
    Private Const CRIPTO_KEY_ID As String = "ID="
    Private Const CRIPTO_KEY_RESULT As String = "RESULT="
    ''' <summary>
    ''' The extension includes the leading dot, the same form Path.GetExtension returns.
    ''' </summary>
    Private Const CRIPTO_FILE_EXTENSION As String = ".motx"

    Private i32NumMemBlocks As Integer
    Private i32Mem1MB_Addr As Integer
    ''' <summary>
    ''' Worked value: a 1 MB memory at 128 bytes per packet is 8192 blocks.
    ''' </summary>
    Private i32Mem1MB_TotBlocks As Integer
    'Colors fot the printing

    Private i32CntSecond As Integer

    'Define a timer to check the elapsed time in updating the board
    Private TimeSpan_Start As TimeSpan
    Private TimeSpan_Stop As TimeSpan
    ''' <summary>
    ''' Elapsed is Stop minus Start. Both must come from the same clock for the difference to mean
    ''' anything.
    ''' </summary>
    Private TimeSpan_Elapsed As TimeSpan

    Private str_OldDatabaseConnected As String
    'Device identifier
    Private str_ID_Device As String                                     'IMEI String
    Private blnNewIpInserted As Boolean

    Public i32GlbFlagRespC As Integer
    Public i32GlbWTimSer As Integer
    Public i32GlbWTimETH As Integer
    Public i32GlbWTimSerMotx As Integer
    Public i32GlbWTimETHMotx As Integer
    Private i32GlbWTime As Integer
    Public i32GlbFlagIPChg As Integer

    Public ui64_Glb_MemStartAddr_Cmp As UInt64
    Public i32_Glb_MemStartAddr_Low As Integer

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Web Update
    Private i32_NumUpdatedFiles As Integer
    Private i32_NumUpdatedPrograms As Integer               'Integer
    Private En_CheckUpdate_Status As EnumCheckStatus        'EnumCheckStatus
    Private i32_Update_Errors As Integer
    Private i32_WebUpdate_Value As Integer
    Private bln_WebUpdate_Finished As Boolean
    Private bln_WebUpdate_DisplayUpdate As Boolean
    Private bln_WebUpdate_NewVerNotInstalled As Boolean
    ' Web Update
    Public Const FTP_USERNAME As String = "ftp-update"
    Public Const FTP_PASSWORD As String = "<FTP_PASSWORD>"
    Public bln_Accept_AutomaticUpdate_Change As Boolean

    Private components As System.ComponentModel.IContainer

End Class
