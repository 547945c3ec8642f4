' Reads device details from a board over Modbus and shows them in the main form's text boxes. It
' can also send one numeric command to the board. Each request function opens the board connection
' on demand through the shared blnConnectionActive flag and takes the slave address from
' txtMBAddr. It then reads a block of input registers into a local array and decodes the words
' into text, where each 16-bit word carries two characters, high byte first. Extra reads depend on
' the firmware code and revision in i32_Device_FW_Code and i32_Device_FW_Rev, which these
' functions only read. The button handlers call the functions and show a message when they return
' False, and the menu handlers open other forms or end the application.
Imports LibErrorLoggerNet2
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Firmware codes compared with i32_Device_FW_Code. Together with the minimum revisions written
    ''' in the request functions, they decide which extra register blocks are read and shown.
    ''' </summary>
    Private Const FW_CODE_REWIND2 As Integer = 241
    Private Const FW_CODE_DEVCONTROL2 As Integer = 230
    Private Const FW_CODE_REWIND3 As Integer = 288
    Private Const FW_CODE_DEVCONTROL3 As Integer = 351

    ''' <summary>
    ''' Returns True once the block of 52 input registers starting at 301 has been read and decoded,
    ''' even if a later firmware-gated read fails. It returns False on a failed connection, a read
    ''' error or any exception, and the outer Catch logs the exception.
    ''' </summary>
    Public Function Modbus_Request_Modem_SIM_Info() As Boolean
        ' An upper bound of 300 gives 301 elements. Each read puts word i of the reply in
        ' ReadVal(i), so for the first read word i is register 301 + i.
        Dim ReadVal(300) As Integer
        Dim MBSlaveAddress As Int16
        Dim BoolReturn As Boolean

        Dim modemString As String
        Dim tmping As Integer
        Dim blnReadOK As Boolean
        Dim ValRead As UInteger
        Dim _tmpStr1 As String
        Dim _tmpStr2 As String
        Dim _tmpStr3 As String
        Dim _tmpStr5 As String
        Dim CodeCompare As Integer
        Dim _ValRead As Integer
        Dim bln_FWisEnoughRecent As Boolean

        Dim MBError As EnumMessageErrors

        BoolReturn = False

        Try
            ' The fields are cleared first so that a failed or partial request never leaves values
            ' from an earlier call on screen.
            Me.txtDevInfo_Modem_IMEI.Text = ""
            Me.txtDevInfo_SIM_ICCID.Text = ""
            Me.txtDevInfo_SIM_IMSI.Text = ""
            Me.txtDevInfo_Modem_IP.Text = ""
            Me.txtDevInfo_Traffic_Tot.Text = ""
            Me.txtDevInfo_Traffic_Tx.Text = ""
            Me.txtDevInfo_Traffic_Rx.Text = ""
            Me.txtDevInfo_SIM_Status.Text = ""

            ' The connection is opened only when it is not already active.
            ' blnCommunicationCommitted is set before the attempt, and the connected image is
            ' shown only when OpenBoardConnection returns True; every request function here
            ' repeats this pattern.
            If (Not blnConnectionActive) Then
                blnCommunicationCommitted = True
                blnConnectionActive = OpenBoardConnection()
                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If

            If blnConnectionActive Then
                blnReadOK = False
                ' A slave address that is not numeric or is outside the Int16 range throws here
                ' and reaches the outer Catch, so the function returns False without a message
                ' box.
                MBSlaveAddress = CType(Me.txtMBAddr.Text, Int16)

                ' The 52 registers fill words 0..51. Word 51 (register 352), the last word of the
                ' IMSI loop, is the highest word read.
                MBError = MB_IntSel_ReadInputRegisters(Modbus_Interface, MBSlaveAddress, 301, 52, ReadVal)
                If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then
                    _tmpStr1 = ""
                    modemString = ""
                    ' If Chr throws, the inner Catch stops the loop and the characters gathered so
                    ' far are still shown. One bad word therefore shortens the IMEI text instead
                    ' of failing the whole request.
                    Try
                        ' Words 0..9 (registers 301..310) give 20 characters. A word of 0x3531
                        ' adds the character with code 0x35 and then the one with code 0x31.
                        For tmping = 0 To 9
                            CodeCompare = ReadVal(tmping)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            modemString = modemString & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            modemString = modemString & _tmpStr1
                        Next tmping
                    Catch ex0 As Exception

                    End Try
                    Me.txtDevInfo_Modem_IMEI.Text = modemString

                    _tmpStr1 = ""
                    _tmpStr5 = ""
                    Try
                        For tmping = 0 To 7
                            ' Words 10..17 (registers 311..318) give
                            ' 16 characters.
                            CodeCompare = ReadVal(tmping + 10)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            _tmpStr5 = _tmpStr5 & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            _tmpStr5 = _tmpStr5 & _tmpStr1
                        Next tmping
                    Catch ex0 As Exception

                    End Try
                    Me.txtDevInfo_Modem_IP.Text = _tmpStr5

                    ' Two words form a 32-bit counter, with the high word at the odd index. For
                    ' example, word 21 = 1 and word 20 = 5 give 1 × 65536 + 5 = 65541.
                    ValRead = CType(ReadVal(21), UInteger)
                    ValRead <<= 16
                    ValRead += CType(ReadVal(20), UInteger)
                    Me.txtDevInfo_Traffic_Tot.Text = ValRead.ToString

                    ' The Tx counter uses word 23 as its high word and word 22 as its low word,
                    ' with the same arithmetic as the total.
                    ValRead = CType(ReadVal(23), UInteger)
                    ValRead <<= 16
                    ValRead += CType(ReadVal(22), UInteger)
                    Me.txtDevInfo_Traffic_Tx.Text = ValRead.ToString

                    ' This pairs word 25 (high) with word 24 (low).
                    ValRead = CType(ReadVal(25), UInteger)
                    ValRead <<= 16
                    ValRead += CType(ReadVal(24), UInteger)
                    Me.txtDevInfo_Traffic_Rx.Text = ValRead.ToString

                    '             29     SIM INFO:
                    '             0=modem not present
                    '             1=sim not inserted
                    '             2=pin requested
                    '             3=puk requested
                    _tmpStr1 = ""
                    ' Word 29 is register 330, and any value outside 0..2 shows "Undefined". The
                    ' newer SIM status register read below may replace this text.
                    Select Case ReadVal(29)
                        Case 0
                            _tmpStr1 = "NOT PRESENT"
                        Case 1
                            _tmpStr1 = "SIM NOT INSERTED"
                        Case 2
                            _tmpStr1 = "PIN REQUESTED"
                        Case Else
                            _tmpStr1 = "Undefined"
                    End Select
                    Me.txtDevInfo_SIM_Status.Text = _tmpStr1

                    _tmpStr2 = ""
                    ' This loop has no inner Try. Words 30..40 give 22 characters, and a Chr
                    ' failure here ends the whole function through the outer Catch.
                    For tmping = 0 To 10
                        CodeCompare = ReadVal(tmping + 30)
                        _tmpStr1 = Chr(CodeCompare >> 8)
                        _tmpStr2 = _tmpStr2 & _tmpStr1
                        _tmpStr1 = Chr(CodeCompare And &HFF)
                        _tmpStr2 = _tmpStr2 & _tmpStr1
                    Next tmping
                    Me.txtDevInfo_SIM_ICCID.Text = _tmpStr2

                    _tmpStr3 = ""
                    For tmping = 0 To 9
                        ' &H2A is 42, so words 42..51 (registers 343..352) give 20 IMSI
                        ' characters. Like the ICCID loop, this loop has no inner Try.
                        CodeCompare = ReadVal(tmping + &H2A)
                        _tmpStr1 = Chr(CodeCompare >> 8)
                        _tmpStr3 = _tmpStr3 & _tmpStr1
                        _tmpStr1 = Chr(CodeCompare And &HFF)
                        _tmpStr3 = _tmpStr3 & _tmpStr1
                    Next tmping
                    Me.txtDevInfo_SIM_IMSI.Text = _tmpStr3

                    ' Modem checks
                    bln_FWisEnoughRecent = False
                    ' The firmware gate: FW_CODE_DEVCONTROL2 and FW_CODE_REWIND2 need revision 140
                    ' or later, FW_CODE_REWIND3 needs 123 and FW_CODE_DEVCONTROL3 needs 121. Any
                    ' other code leaves the flag False, so the status decoded from word 29 stays
                    ' on screen.
                    If (Me.i32_Device_FW_Code = FW_CODE_DEVCONTROL2 Or
                       Me.i32_Device_FW_Code = FW_CODE_REWIND2) Then
                        If (Me.i32_Device_FW_Code = FW_CODE_REWIND2 And
                           Me.i32_Device_FW_Rev >= 140) Then
                            bln_FWisEnoughRecent = True
                        End If
                        If (Me.i32_Device_FW_Code = FW_CODE_DEVCONTROL2 And
                           Me.i32_Device_FW_Rev >= 140) Then
                            bln_FWisEnoughRecent = True
                        End If
                    Else
                        If (Me.i32_Device_FW_Code = FW_CODE_REWIND3 And
                           Me.i32_Device_FW_Rev >= 123) Then
                            bln_FWisEnoughRecent = True
                        End If
                        If (Me.i32_Device_FW_Code = FW_CODE_DEVCONTROL3 And
                           Me.i32_Device_FW_Rev >= 121) Then
                            bln_FWisEnoughRecent = True
                        End If
                    End If
                    ' This read reuses ReadVal from index 0 and overwrites the first block, which
                    ' works only because every value from that block has already been copied to
                    ' the form. If the read fails, the word-29 text stays and the function still
                    ' returns True.
                    If (bln_FWisEnoughRecent) Then
                        '                    35      SIM ERR
                        '                                     0=OK
                        '                                     1=SIM not inserted
                        '                                     2=PIN requested
                        '                                     3=PUK requested
                        MBError = MB_IntSel_ReadInputRegisters(Modbus_Interface,
                                                           MBSlaveAddress, MB_IREG_REW_SIM_ERR_START_REG,
                                                           MB_IREG_REW_SIM_ERR_NREGS, ReadVal)
                        If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then
                            ' The status comes from word 1 of this block, not word 0. Values 0..3
                            ' map to text, any other value shows "Undefined", and the result
                            ' replaces the word-29 status.
                            _ValRead = CType(ReadVal(1), Integer)
                            Select Case _ValRead
                                Case 0
                                    _tmpStr1 = "OK"
                                Case 1
                                    _tmpStr1 = "SIM NOT INSERTED"
                                Case 2
                                    _tmpStr1 = "PIN REQUESTED"
                                Case 3
                                    _tmpStr1 = "PUK REQUESTED"
                                Case Else
                                    _tmpStr1 = "Undefined"
                            End Select
                            Me.txtDevInfo_SIM_Status.Text = _tmpStr1
                        End If
                    End If

                    ' The flag is reset so the SIM gate result does not carry over. The modem
                    ' firmware is read only for FW_CODE_REWIND3 at revision 202 or later.
                    bln_FWisEnoughRecent = False
                    If (Me.i32_Device_FW_Code = FW_CODE_REWIND3 And
                       Me.i32_Device_FW_Rev >= 202) Then
                        bln_FWisEnoughRecent = True
                    End If

                    '             375	GENERAL         FW REVISION MODEM	10    FW REVISION MODEM
                    Me.txtDevInfo_Modem_FW.Text = ""
                    ' The box is cleared and set back to LemonChiffon on each call, so a green
                    ' background always comes from a read made in this call.
                    Me.txtDevInfo_Modem_FW.BackColor = System.Drawing.Color.LemonChiffon
                    If (bln_FWisEnoughRecent) Then
                        modemString = ""
                        MBError = MB_IntSel_ReadInputRegisters(Modbus_Interface,
                                                           MBSlaveAddress, MB_IREG_REW_MODEM_FW_START_REG,
                                                           MB_IREG_REW_MODEM_FW_NREGS, ReadVal)
                        If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then
                            modemString = ""
                            ' Ten words give 20 characters. The "B08" check runs after each pair
                            ' of characters is appended, so the box turns green as soon as the
                            ' text contains it anywhere. The text itself is shown only after all
                            ' ten words are decoded.
                            For tmping = 0 To 9
                                CodeCompare = ReadVal(tmping + 0)
                                _tmpStr1 = Chr(CodeCompare >> 8)
                                modemString = modemString & _tmpStr1
                                _tmpStr1 = Chr(CodeCompare And &HFF)
                                modemString = modemString & _tmpStr1
                                If (modemString.Contains("B08")) Then
                                    Me.txtDevInfo_Modem_FW.BackColor = System.Drawing.Color.LimeGreen
                                End If
                            Next tmping
                            Me.txtDevInfo_Modem_FW.Text = modemString
                        End If
                    End If

                    ' This line is reached whenever the first block was read and decoded, whatever
                    ' happened to the firmware-gated reads.
                    BoolReturn = True ' Success
                Else
                    ' A read error is logged only when extended diagnostics are on, and no message
                    ' box is shown here; the caller shows its own message on False.
                    If (FlagDiagnosticExtended > 0) Then
                        LibErrorLogToDiskNet2.Log("Modbus_Request_Modem_SIM_Info - Error reading modbus registers. EnMsgErr=<" & CType(MBError, EnumMessageErrors).ToString & ">.", False)
                    End If
                End If
            Else
                ' This message appears only when OpenBoardConnection returned False.
                MsgBox("Connection failed", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' Unlike the read-error log above, exceptions are logged whether or not extended
            ' diagnostics are on.
            LibErrorLogToDiskNet2.Log(ex.Message & "- Modbus_Request_Modem_SIM_Info - ", True)
        End Try
        Return BoolReturn
    End Function

    ''' <summary>
    ''' The empty Catch swallows any exception, so the user sees only the failure message, and only
    ''' when the function returns False.
    ''' </summary>
    Private Sub bt_DevInfo_SendBoardCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_DevInfo_SendBoardCmd.Click
        Try
            If Not (Modbus_Send_Board_Cmd()) Then
                MsgBox("Command sending Failed !", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the number typed in txtDevInfo_CmdBoardToSend to holding register 1002. It returns
    ''' True only when the write reply is NO_ERROR_RX_OK, and False on bad input, a failed
    ''' connection, a write error or an exception.
    ''' </summary>
    Public Function Modbus_Send_Board_Cmd() As Boolean
        Dim ReadVal(300) As Integer
        Dim MBSlaveAddress As Int16
        Dim BoolReturn As Boolean
        Dim s_CmdCode As String
        Dim CmdCode_2Send As Integer

        Dim MBError As EnumMessageErrors

        BoolReturn = False

        Try
            s_CmdCode = Me.txtDevInfo_CmdBoardToSend.Text
            ' Empty or non-numeric input shows a message and returns False, so the click handler
            ' then adds its own "Command sending Failed !" message.
            If s_CmdCode.Length = 0 Then
                MsgBox("Please Insert a valid value to send !", MsgBoxStyle.Exclamation)
                Return BoolReturn
            Else
                CmdCode_2Send = 0
                If IsNumeric(s_CmdCode) Then
                    ' IsNumeric accepts decimals and CInt rounds half to even, so "2.5" sends 2
                    ' and "3.5" sends 4. A value outside the Integer range throws, and the outer
                    ' Catch logs it.
                    CmdCode_2Send = CInt(s_CmdCode)
                Else
                    MsgBox("Please Insert a valid value to send !", MsgBoxStyle.Exclamation)
                    Return BoolReturn
                End If
            End If

            If (Not blnConnectionActive) Then
                blnCommunicationCommitted = True
                blnConnectionActive = OpenBoardConnection()
                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If

            If blnConnectionActive Then
                MBSlaveAddress = CType(Me.txtMBAddr.Text, Int16)
                ' Only element 0 carries the command, and the count of 1 sends that single
                ' register.
                ReadVal(0) = CmdCode_2Send
                MBError = MB_IntSel_PresetHoldingRegisters(Modbus_Interface,
                                                           MBSlaveAddress, 1002,
                                                           1, ReadVal)
                If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then
                    BoolReturn = True ' Success
                Else
                    If (FlagDiagnosticExtended > 0) Then
                        LibErrorLogToDiskNet2.Log("Modbus_Send_Board_Cmd - Error writing modbus registers. EnMsgErr=<" & CType(MBError, EnumMessageErrors).ToString & ">.", False)
                    End If
                End If
            Else
                MsgBox("Connection failed", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Modbus_Send_Board_Cmd - ", True)
        End Try
        Return BoolReturn
    End Function

    ''' <summary>
    ''' Exceptions are swallowed here too, so failures show only through the False return.
    ''' </summary>
    Private Sub bt_DevInfo_ReqGPS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_DevInfo_ReqGPS.Click
        Try
            If Not (Modbus_Request_GPS_Info()) Then
                MsgBox("Request Failed !", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True whenever the first read of 49 registers from 201 succeeds, even when the status
    ''' reports no module or no signal; in that case the position fields stay empty. It returns
    ''' False on a failed connection, a read error or an exception.
    ''' </summary>
    Public Function Modbus_Request_GPS_Info() As Boolean
        Dim ReadVal(300) As Integer
        Dim MBSlaveAddress As Int16
        Dim BoolReturn As Boolean

        Dim tmping As Integer
        Dim blnReadOK As Boolean
        Dim _tmpStr1 As String
        Dim _tmpStr2 As String
        Dim _tmpStr3 As String
        Dim _tmpStr4 As String
        Dim _tmpStr5 As String
        Dim _tmpStr6 As String
        Dim CodeCompare As Integer
        Dim _ValRead As Integer

        Dim MBError As EnumMessageErrors

        BoolReturn = False

        Try
            Me.txtDevInfo_GPS_Status.Text = ""
            Me.txtDevInfo_GPS_Latitude.Text = ""
            Me.txtDevInfo_GPS_Longitude.Text = ""
            Me.txtDevInfo_GPS_NumSat.Text = ""
            Me.txtDevInfo_GPS_Altitude.Text = ""
            Me.txtDevInfo_GPS_HDOP.Text = ""
            Me.txtDevInfo_GPS_UTC_Date.Text = ""
            Me.txtDevInfo_GPS_UTC_Time.Text = ""
            Me.txtDevInfo_GPS_FW_Rev.Text = ""

            If (Not blnConnectionActive) Then
                blnCommunicationCommitted = True
                blnConnectionActive = OpenBoardConnection()
                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If

            If blnConnectionActive Then
                blnReadOK = False
                MBSlaveAddress = CType(Me.txtMBAddr.Text, Int16)

                ' The reply fills words 0..48, so word i is register 201 + i.
                MBError = MB_IntSel_ReadInputRegisters(Modbus_Interface, MBSlaveAddress, 201, 49, ReadVal)
                '         GENERAL         BOARD MODEM STATUS                                	201   	0=NOT READ 1=OK
                '         GENERAL         GSM CONNECTED                                     	202   	0=NOT READ 1=OK
                '         GENERAL         GPS SIGNAL PRESENT (VALID)                        	203   	0=NOT READ 1=OK
                '			GENERAL         GPS SYMBOL LATITUDE                               	204   	ASCII
                '			GENERAL         GPS SYMBOL LATITUDE                               	205   	ASCII
                '			GENERAL         GPS SYMBOL LATITUDE                               	206   	ASCII
                '         GENERAL          GPS LATITUDE                                     	207   	ASCII
                '         GENERAL          GPS LATITUDE                                     	208   	ASCII
                '         GENERAL          GPS SYMBOL LONGITUDE                             	209   	ASCII
                '         GENERAL          GPS SYMBOL LONGITUDE                             	210   	ASCII
                '         GENERAL          GPS LONGITUDE                                    	211   	ASCII
                '         GENERAL          GPS LONGITUDE                                    	212   	ASCII
                '         GENERAL          GPS LONGITUDE                                    	213   	ASCII
                '				GENERAL         GPS NumSat                                       	244   	[0 to 99]
                '				GENERAL         GPS Altitude                                     	245   	[-32767 ... 32767]
                '				GENERAL         GPS HDOP                                         	246   	[x 0.1] 
                '				GENERAL         GPS UTC Date                                     	221   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	222   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	223   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	224   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	225   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	226   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	227   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	228   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	229   	ASCII (UTC Date)
                '				GENERAL         GPS UTC Date                                     	230   	ASCII (UTC Date)
                If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then

                    ' Word 0 (register 201) is checked first and word 2 (register 203) second.
                    ' Only when both are non-zero is blnReadOK set, which allows the position and
                    ' time to be decoded.
                    If ReadVal(0) = 0 Then
                        _tmpStr1 = "GPS module not read."
                    ElseIf ReadVal(2) = 0 Then
                        _tmpStr1 = "GPS signal not present"
                    Else
                        _tmpStr1 = "Ok"
                        blnReadOK = True
                    End If
                    Me.txtDevInfo_GPS_Status.Text = _tmpStr1

                    _tmpStr1 = ""
                    _tmpStr2 = ""

                    If blnReadOK Then
                        ' The latitude sign comes from word 8: a value of 78 gives "+" and any
                        ' other value gives "-". Words 3..7 then add 10 characters after the sign.
                        If ReadVal(8) = 78 Then
                            _tmpStr2 = "+"
                        Else
                            _tmpStr2 = "-"
                        End If
                        For tmping = 3 To 7
                            CodeCompare = ReadVal(tmping)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            _tmpStr2 = _tmpStr2 & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            _tmpStr2 = _tmpStr2 & _tmpStr1
                        Next tmping
                        Me.txtDevInfo_GPS_Latitude.Text = _tmpStr2

                        ' The longitude sign comes from word 15: a value of 69 gives "+" and any
                        ' other value gives "-". Words 10..14 then add 10 characters.
                        If ReadVal(15) = 69 Then
                            _tmpStr3 = "+"
                        Else
                            _tmpStr3 = "-"
                        End If
                        For tmping = 10 To 14
                            CodeCompare = ReadVal(tmping)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            _tmpStr3 = _tmpStr3 & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            _tmpStr3 = _tmpStr3 & _tmpStr1
                        Next tmping
                        Me.txtDevInfo_GPS_Longitude.Text = _tmpStr3

                        _tmpStr4 = ""
                        ' Words 43, 44 and 45 are registers 244, 245 and 246, all within the 49
                        ' registers read.
                        _ValRead = CType(ReadVal(43), Integer)
                        _tmpStr4 = _ValRead.ToString
                        Me.txtDevInfo_GPS_NumSat.Text = _tmpStr4

                        _ValRead = CType(ReadVal(44), Integer)
                        ' The altitude is treated as a signed 16-bit value. A raw 65535 becomes
                        ' -1, while 32767 stays 32767.
                        If _ValRead > 32767 Then _ValRead -= 65536
                        Me.txtDevInfo_GPS_Altitude.Text = _ValRead.ToString

                        Dim HDOPVal As Double
                        ' HDOP is held in tenths, so a raw 125 shows as 12.5. The "0.0" format
                        ' uses the current culture's decimal separator.
                        HDOPVal = CType(ReadVal(45), Integer)
                        HDOPVal = HDOPVal / 10
                        Me.txtDevInfo_GPS_HDOP.Text = HDOPVal.ToString("0.0")

                        _tmpStr6 = ""
                        ' Words 21..25 (registers 222..226) give 10 date
                        ' characters.
                        For tmping = 21 To 25
                            CodeCompare = ReadVal(tmping)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            _tmpStr6 = _tmpStr6 & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            _tmpStr6 = _tmpStr6 & _tmpStr1
                        Next tmping
                        Me.txtDevInfo_GPS_UTC_Date.Text = _tmpStr6

                        _tmpStr6 = ""
                        ' Words 26..29 (registers 227..230) give 8 time
                        ' characters.
                        For tmping = 26 To 29
                            CodeCompare = ReadVal(tmping)
                            _tmpStr1 = Chr(CodeCompare >> 8)
                            _tmpStr6 = _tmpStr6 & _tmpStr1
                            _tmpStr1 = Chr(CodeCompare And &HFF)
                            _tmpStr6 = _tmpStr6 & _tmpStr1
                        Next tmping
                        Me.txtDevInfo_GPS_UTC_Time.Text = _tmpStr6

                    End If

                    ''' Read GPS FW (specific for REWIND2 FW_CODE and FW_REV >= 123)
                    If (Me.i32_Device_FW_Code = FW_CODE_REWIND2 And
                         Me.i32_Device_FW_Rev >= 123) Then
                        ' This block runs for FW_CODE_REWIND2 at revision 123 or later, whether or
                        ' not the GPS signal was valid. Words 0..24 give 50 characters, and a
                        ' failed read leaves the field empty without changing the return value.
                        _tmpStr5 = ""
                        ' Reads 25 registers from 361 into the start of ReadVal.
                        ' Position data must already be decoded by this point, because it is
                        ' overwritten here.
                        MBError = MB_IntSel_ReadInputRegisters(Modbus_Interface,
                                                           MBSlaveAddress, 361,
                                                           25, ReadVal)
                        If MBError = EnumMessageErrors.NO_ERROR_RX_OK Then

                            For tmping = 0 To 24
                                CodeCompare = ReadVal(tmping)
                                _tmpStr1 = Chr(CodeCompare >> 8)
                                _tmpStr5 = _tmpStr5 & _tmpStr1
                                _tmpStr1 = Chr(CodeCompare And &HFF)
                                _tmpStr5 = _tmpStr5 & _tmpStr1
                            Next tmping
                            Me.txtDevInfo_GPS_FW_Rev.Text = _tmpStr5

                        End If
                    End If


                    ' Success here means only that the first read and the decoding finished; it
                    ' does not mean a GPS fix.
                    BoolReturn = True ' Success
                Else
                    If (FlagDiagnosticExtended > 0) Then
                        ' As in the modem function, a read error is logged only when extended
                        ' diagnostics are on.
                        LibErrorLogToDiskNet2.Log("Modbus_Request_GPS_Info - Error reading modbus registers. EnMsgErr=<" & CType(MBError, EnumMessageErrors).ToString & ">.", False)
                    End If
                End If
            Else
                MsgBox("Connection failed", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Modbus_Request_GPS_Info - ", True)
        End Try
        Return BoolReturn
    End Function
    ''' <summary>
    ''' Show opens the CRC calculator without blocking, so the main form stays usable while it is
    ''' open.
    ''' </summary>
    Private Sub ModbusCRCCalculatorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModbusCRCCalculatorToolStripMenuItem.Click
        frmMB_Calc_CRC.Show()
    End Sub
    ''' <summary>
    ''' One handler serves both exit menu items, and Application.Exit closes the application's
    ''' forms.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, ExitToolStripMenuItem1.Click
        Application.Exit()
    End Sub

    Private Sub ModbusInterrogationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModbusInterrogationToolStripMenuItem.Click
        ' The interrogation form also opens without blocking the main form.
        frmModScan.Show()
    End Sub

    ''' <summary>
    ''' The file name is used exactly as typed. When ReadFileMOT returns True, the LED gets
    ''' ColorPassed and a message appears. When it returns False, nothing here changes, so the LED
    ''' keeps its previous color.
    ''' </summary>
    Private Sub btReadMOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReadMOT.Click
        Dim _FileName As String
        _FileName = txtFileName.Text
        If ReadFileMOT(_FileName) Then
            Pic_Led_ReadFile.BackColor = ColorPassed
            MsgBox("Reading competed successfully.")
        End If

    End Sub
End Class
