' Opens, polls and closes a Modbus link to a board, over serial RTU or TCP depending on the
' selected tab, and fills the form with what the board reports. OpenBoardConnection reads the
' device identification, falling back to report-slave-ID. It then reads the serial number, which
' also fills by_ID_Device, and finally reads registers chosen by the firmware code parsed from the
' identification. For the two FW_CODE_REWIND1 codes it stamps that ID into the loaded firmware
' blocks through Insert_ID_in_FW_Blocks. State shared across methods includes Modbus_Interface,
' PublicModbusTcpSock, i32_Device_FW_Code, by_ID_Device, the i32RxOk/i32RxEr counters,
' blnConnectionActive and blnWaitingResponse. The request helpers open the connection on demand
' when blnConnectionActive is False, and the interrogation timer polls the serial number while
' skipping ticks when blnWaitingResponse is set.
Imports System.Threading
Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when identification and the serial-number read both succeed, and, for the
    ''' firmware codes of the two register-info branches, that info read as well. On False it closes
    ''' the serial port if serial was selected and disposes the TCP object. An exception is logged
    ''' and the flag is returned as it stood when the exception was thrown.
    ''' </summary>
    Public Function OpenBoardConnection() As Boolean
        Dim blnOpenBoardConnection As Boolean
        Dim str_ip_addr As String
        Dim int_port_address As Integer
        Dim short_modbus_slave_address As Short
        Dim int_reg_array(300) As Integer
        Dim int_reg_gains(300) As Integer
        Dim int_reg_offsets(300) As Integer
        Dim double_value As Double
        Dim enMsgErr As EnumMessageErrors
        Dim str_array(10) As String
        Dim str_rep_id As String
        Dim str_serial_number As String
        Dim str_message As String
        Dim point_bit_pos As Integer
        Dim short_value As Short
        Dim str_uint16 As String
        Dim int_value_16bit As Integer
        Dim digital_input_string As String
        Dim digital_output_string As String
        Dim str_value As String
        Dim str_temp As String
        Dim str_avanzamento As String
        Dim flgIsRewind3 As Boolean
        Dim i As Integer

        Try
            blnOpenBoardConnection = False

            ' Counters restart at zero for each open, so the status strip shows "0/0" until the
            ' first poll.
            i32RxEr = 0
            i32RxOk = 0

            UpdateRxCounterDisplay(True)
            BlankBoardField()

            strBoardFirmwareCode = String.Empty
            Panel_Rewind_DevInfo.Visible = False 'Declare Board Not Found

            ' Tab index 0 selects Modbus RTU over the serial port and any other tab selects
            ' Modbus/TCP. Modbus_Interface is passed to every MB_IntSel_ call and read by
            ' CloseBoardConnection, so it must be set before any request.
            If (TabControlInterface.SelectedIndex = 0) Then
                blnModbusRTU = True
                Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT
                '*************Serial port****************
            Else
                blnModbusRTU = False
                Modbus_Interface = EnumInterface.INTERFACE_ETHERNET
                '*************TCPIP***********************

            End If

            ' Port and slave address come straight from the text boxes. Non-numeric or
            ' out-of-range text, e.g. a slave address above 32767 for CShort, throws here; the
            ' outer Catch then logs it and False is returned before anything is opened.
            str_ip_addr = Me.txt_IPAddress.Text
            int_port_address = CInt(txt_TcpPort.Text)
            short_modbus_slave_address = CShort(txtMBAddr.Text)

            str_avanzamento = String.Empty

            Me.lblMessage.Text = "Open connection ..."

            ' The TCP object is created for both interfaces. The failure paths dispose it
            ' whichever interface is selected.
            PublicModbusTcpSock = New LibModbusTCP(str_ip_addr, int_port_address, 2000)

            If (Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT) Then
                Dim blnSerialOpen As Boolean

                blnSerialOpen = Open_Serial_Port()

                If Not (blnSerialOpen) Then
                    ' Exit Try jumps past the outer End Try and returns False, after the same
                    ' cleanup and message as the failure path at the end.
                    PublicModbusTcpSock.Dispose()
                    lblMessage.Text = "Connection error."
                    Exit Try
                End If
            End If

            If (Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT) Then
                lblMessage.Text = "Waiting for MODBUS RTU serial connection ..."
            Else
                lblMessage.Text = "Waiting for MODBUS/TCP ethernet connection ..."
            End If

            ' First identification attempt: str_array receives the identification strings, every
            ' element is shown on its own line in txtBoardCode, and element 2 is parsed below for
            ' the firmware code.
            enMsgErr = MB_IntSel_ReadDeviceID(Modbus_Interface, short_modbus_slave_address, str_array)

            If enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS Then
                txtBoardCode.Text = String.Empty

                For ibcode As Integer = 0 To str_array.GetUpperBound(0)
                    If (ibcode > 0) Then
                        txtBoardCode.AppendText(vbCrLf)
                    End If

                    txtBoardCode.AppendText(str_array(ibcode))
                Next ibcode

                txtDevConn_BoardCode.Text = txtBoardCode.Text

                ' Characters 5-8 give the firmware code and characters 9-12 the revision, each
                ' used only if numeric. For example, a 13-character string with "0123" at 5-8 and
                ' "0004" at 9-12 gives code 123 and revision 4. A shorter or non-numeric string
                ' leaves i32_Device_FW_Code at its previous value.
                strBoardFirmwareCode = str_array(2)

                If (strBoardFirmwareCode.Length >= 9) Then
                    str_value = strBoardFirmwareCode.Substring(5, 4)

                    If IsNumeric(str_value) Then
                        short_value = CShort(str_value)
                        i32_Device_FW_Code = CInt(str_value)
                    End If
                End If
                If (strBoardFirmwareCode.Length >= 13) Then
                    str_value = strBoardFirmwareCode.Substring(9, 4)

                    If IsNumeric(str_value) Then
                        i32_Device_FW_Rev = CInt(str_value)
                    End If
                End If

                'Check if Extended firmware code is present
                Try
                    i32_Device_FW_Code_Extended = 0
                    Dim str_ext_code As String = String.Empty

                    i32_Device_FW_Code_Extended = 0
                    i32_Device_FW_Rev_Extended = 0

                    enMsgErr = MB_IntSel_ReadDeviceID_Extended(Modbus_Interface, short_modbus_slave_address, str_array)

                    If enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS Then
                        str_ext_code = String.Empty

                        For ibcode As Integer = 0 To str_array.GetUpperBound(0)
                            If (ibcode > 0) Then
                                str_ext_code = str_ext_code & vbCrLf
                            End If

                            str_ext_code = str_ext_code & str_array(ibcode)
                        Next ibcode

                        strBoardFirmwareCode_Extended = str_array(0)

                        If (strBoardFirmwareCode_Extended.Length >= 9) Then
                            str_value = strBoardFirmwareCode_Extended.Substring(5, 4)

                            If IsNumeric(str_value) Then
                                short_value = CShort(str_value)
                                i32_Device_FW_Code_Extended = CInt(str_value)
                            End If
                        End If

                        If (strBoardFirmwareCode_Extended.Length >= 13) Then
                            str_value = strBoardFirmwareCode_Extended.Substring(9, 4)

                            If IsNumeric(str_value) Then
                                i32_Device_FW_Rev_Extended = CInt(str_value)
                            End If
                        End If
                    End If

                    ' The extended text is appended to both board-code boxes only when an extended
                    ' code was found and it differs from the main code; a main code of 123 with an
                    ' extended code of 123 adds nothing.
                    If (i32_Device_FW_Code_Extended <> 0) And (i32_Device_FW_Code_Extended <> i32_Device_FW_Code) Then
                        txtDevConn_BoardCode.Text = txtDevConn_BoardCode.Text & vbCrLf
                        txtDevConn_BoardCode.Text = txtDevConn_BoardCode.Text & str_ext_code & " (Extn)"

                        txtBoardCode.Text = txtBoardCode.Text & vbCrLf
                        txtBoardCode.Text = txtBoardCode.Text & str_ext_code & " (Extn)"
                    End If
                Catch ex As Exception
                    LibErrorLogToDiskNet2.Log(ex.Message & "- OpenBoardConnection - Reading Extended Code", True)
                End Try

                blnOpenBoardConnection = True

            ElseIf (enMsgErr <> EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE) And (enMsgErr <> EnumMessageErrors.R_ERROR_TCP_CONNECTION) And (enMsgErr <> EnumMessageErrors.R_ERROR_TIMEOUT) Then
                str_rep_id = String.Empty

                ' On success the report-slave-ID text replaces every board-code field, and that
                ' success alone counts as identification.
                enMsgErr = MB_IntSel_ReportSlaveID(Modbus_Interface, short_modbus_slave_address, str_rep_id)
                If enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS Then
                    txtBoardCode.Text = str_rep_id
                    strBoardFirmwareCode = str_rep_id
                    txtDevConn_BoardCode.Text = str_rep_id
                    ' This reply has no numeric code, so no earlier board's code may select the
                    ' family registers below.
                    i32_Device_FW_Code = 0

                    blnOpenBoardConnection = True
                Else
                    ' Both identification failure paths set blnCommunicationCommitted and pause
                    ' one second before the connection is reported as failed.
                    blnCommunicationCommitted = True

                    Thread.Sleep(1000)

                    blnOpenBoardConnection = False
                End If
            Else
                blnCommunicationCommitted = True

                Thread.Sleep(1000)

                blnOpenBoardConnection = False
            End If

            txtBoardCode.Refresh()

            ' The network-mode and modem-traffic controls are hidden on every attempt and shown
            ' again only by the branches that fill them.
            txt_Network_Mode.Visible = False
            lbl_Network_Mode.Visible = False
            GBox_Modem_Traffic.Visible = False

            If (blnOpenBoardConnection) Then
                ' The serial-number read must come before Insert_ID_in_FW_Blocks, because it fills
                ' by_ID_Device with the six bytes the insert writes. If it fails, the connection
                ' fails and one error is counted.
                If (Modbus_Request_Serial_Number() = True) Then
                    i32RxOk += 1

                    ' The firmware code picks which registers describe the board. A code matched
                    ' by no branch keeps the connection True with only the ID and serial number
                    ' shown. flgIsRewind3 then decides whether battery voltages are read.
                    If (i32_Device_FW_Code = FW_CODE_REWIND1_STD) Or (i32_Device_FW_Code = FW_CODE_REWIND1_ULT) Or (i32_Device_FW_Code = FW_CODE_REWIND2) Or (i32_Device_FW_Code = FW_CODE_DEVCONTROL2) Then 'rewind board
                        Me.TCDevInfo.Visible = True

                        GBox_Modem_Traffic.Visible = True

                        If (i32_Device_FW_Code = FW_CODE_REWIND1_STD) Or (i32_Device_FW_Code = FW_CODE_REWIND1_ULT) Then
                            ' Only the two FW_CODE_REWIND1 codes stamp the board ID into the
                            ' loaded firmware blocks.
                            Insert_ID_in_FW_Blocks()
                        End If

                        Me.Panel_Rewind_DevInfo.Visible = True

                        ' Eight input registers from address 1 land at indexes 0-7, so index n
                        ' holds register 1 + n.
                        enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 1, 8, int_reg_array)

                        If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                            int_value_16bit = int_reg_array(5)
                            ' Values 0-31 are shown as the GSM level; 32 or more shows "?".
                            If (int_value_16bit < 32) Then
                                Me.txtDevInfo_GSM_Level.Text = int_value_16bit.ToString()
                            Else
                                Me.txtDevInfo_GSM_Level.Text = "?"
                            End If

                            int_value_16bit = int_reg_array(6)

                            ' Word 6 selects the hardware text. A value of 2 also sets
                            ' flgIsRewind3 so the battery read below runs. A value of 1 or any
                            ' other value gives the older texts without the battery read.
                            If int_value_16bit = 2 Then
                                If i32_Device_FW_Code = FW_CODE_DEVCONTROL2 Then
                                    txtDevInfo_HW_Ver.Text = "DEVCONTROL 2 "
                                Else
                                    txtDevInfo_HW_Ver.Text = "REWIND 2 "
                                End If
                                flgIsRewind3 = True
                            ElseIf int_value_16bit = 1 Then
                                txtDevInfo_HW_Ver.Text = "REWIND 1.5 (B) "
                            Else
                                'value = 0
                                txtDevInfo_HW_Ver.Text = "REWIND 1 (A)"
                            End If

                            int_value_16bit = int_reg_array(3)
                            ' Values below 16 are shown as one hex digit, e.g. 11 becomes "0xB";
                            ' larger values show "?".
                            If (int_value_16bit < 16) Then
                                Me.txtDevInfo_Switch.Text = "0x" & Hex(int_value_16bit).ToString()
                            Else
                                Me.txtDevInfo_Switch.Text = "?"
                            End If
                            'Digital Inputs
                            int_value_16bit = int_reg_array(0)
                            digital_input_string = String.Empty
                            ' Each pass takes the lowest bit and puts it in front, so the string
                            ' reads most significant bit first; for example, 5 gives "00000101".
                            ' Only the low 8 bits are shown.
                            For point_bit_pos = 0 To 7
                                If (int_value_16bit And &H1) = 0 Then
                                    digital_input_string = "0" & digital_input_string
                                Else
                                    digital_input_string = "1" & digital_input_string
                                End If

                                int_value_16bit >>= 1
                            Next

                            Me.txtDevInfo_DigitalInputs.Text = digital_input_string

                            int_value_16bit = int_reg_array(1)
                            digital_output_string = String.Empty
                            ' The two outputs use the same scheme: 2 gives "10" and 1 gives "01".
                            For point_bit_pos = 0 To 1
                                If (int_value_16bit And &H1) = 0 Then
                                    digital_output_string = "0" & digital_output_string
                                Else
                                    digital_output_string = "1" & digital_output_string
                                End If

                                int_value_16bit >>= 1
                            Next

                            Me.txtDevInfo_DigitalOutputs.Text = digital_output_string
                        Else
                            ' A failed info read fails the whole connection after a one-second
                            ' pause. The error code is logged only when FlagDiagnosticExtended is
                            ' above 0.
                            Thread.Sleep(1000)
                            blnOpenBoardConnection = False

                            If (FlagDiagnosticExtended > 0) Then
                                LibErrorLogToDiskNet2.Log("OpenBoardConnection - Error reading Device Info. EnMsgErr=<" & enMsgErr.ToString & ">.", False)
                            End If
                        End If
                    ElseIf (i32_Device_FW_Code = FW_CODE_REWIND3) Or (i32_Device_FW_Code = FW_CODE_DEVCONTROL3) Then 'rewind board
                        Me.TCDevInfo.Visible = True

                        ' This family takes its hardware text from the firmware code rather than
                        ' from a register, and always reads the battery voltages afterwards.
                        Me.Panel_Rewind_DevInfo.Visible = True
                        If (i32_Device_FW_Code = FW_CODE_REWIND3) Then
                            txtDevInfo_HW_Ver.Text = "REWIND 3"
                        Else
                            txtDevInfo_HW_Ver.Text = "DEVCONTROL 3"
                        End If
                        flgIsRewind3 = True

                        ' Ten registers are read here so that index 7, the network mode, is
                        ' included; indexes 0, 1, 3 and 5 are decoded as in the eight-register
                        ' read above.
                        enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 1, 10, int_reg_array)

                        If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                            int_value_16bit = int_reg_array(5)
                            If (int_value_16bit < 32) Then
                                Me.txtDevInfo_GSM_Level.Text = int_value_16bit.ToString()
                            Else
                                Me.txtDevInfo_GSM_Level.Text = "?"
                            End If

                            int_value_16bit = int_reg_array(7)

                            ' Known mode numbers get a label; any other value shows the number
                            ' followed by " - Unknown", so 5 gives "5 - Unknown".
                            Select Case int_value_16bit
                                Case 0
                                    str_avanzamento = "0- Not connected"
                                Case 1
                                    str_avanzamento = "1- GSM"
                                Case 3
                                    str_avanzamento = "3- EGPRS"
                                Case 7
                                    str_avanzamento = "7- LTE CATM1"
                                Case 9
                                    str_avanzamento = "9- LTE NBIOT"
                                Case Else
                                    str_avanzamento = int_value_16bit.ToString() & " - Unknown"
                            End Select

                            txt_Network_Mode.Text = str_avanzamento

                            txt_Network_Mode.Visible = True
                            lbl_Network_Mode.Visible = True

                            int_value_16bit = int_reg_array(3)
                            If (int_value_16bit < 16) Then
                                Me.txtDevInfo_Switch.Text = "0x" & Hex(int_value_16bit).ToString()
                            Else
                                Me.txtDevInfo_Switch.Text = "?"
                            End If
                            'Digital Inputs
                            int_value_16bit = int_reg_array(0)
                            digital_input_string = String.Empty
                            For point_bit_pos = 0 To 7
                                If (int_value_16bit And &H1) = 0 Then
                                    digital_input_string = "0" & digital_input_string
                                Else
                                    digital_input_string = "1" & digital_input_string
                                End If

                                int_value_16bit >>= 1
                            Next

                            Me.txtDevInfo_DigitalInputs.Text = digital_input_string

                            int_value_16bit = int_reg_array(1)
                            digital_output_string = String.Empty
                            For point_bit_pos = 0 To 1
                                If (int_value_16bit And &H1) = 0 Then
                                    digital_output_string = "0" & digital_output_string
                                Else
                                    digital_output_string = "1" & digital_output_string
                                End If

                                int_value_16bit >>= 1
                            Next

                            Me.txtDevInfo_DigitalOutputs.Text = digital_output_string
                        Else
                            ' This branch pauses half a second, instead of one second, before
                            ' failing the connection.
                            Thread.Sleep(500)
                            blnOpenBoardConnection = False

                            If (FlagDiagnosticExtended > 0) Then
                                LibErrorLogToDiskNet2.Log("OpenBoardConnection - Error reading Device Info. EnMsgErr=<" & enMsgErr.ToString & ">.", False)
                            End If
                        End If
                    ElseIf (i32_Device_FW_Code = FW_CODE_DANCE) Or (i32_Device_FW_Code = FW_CODE_ETH_EXP) Then 'DANCE BOARD
                        Me.TCDevInfo.Visible = False

                        Me.GBox_Dance.Visible = True
                        Me.GBox_Dance.Text = "DANCE"

                        ' Three input registers from address 3 fill txt_GDance_MAC_Addr. A failed
                        ' read here hides TCDevInfo but does not fail the connection.
                        enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 3, 3, int_reg_array)

                        If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                            str_serial_number = String.Empty

                            ' Each register gives its low byte and then its high byte, each as two
                            ' hex digits followed by a space; 0x3412 gives "12 34 ", so three
                            ' registers make six bytes.
                            For i = 0 To 2
                                int_value_16bit = int_reg_array(i)
                                str_uint16 = Hex(int_value_16bit And 255).ToString()
                                str_uint16 = "00" & str_uint16
                                str_uint16 = str_uint16.Substring(str_uint16.Length - 2, 2)
                                str_serial_number = str_serial_number & str_uint16 & " "

                                int_value_16bit >>= 8

                                str_uint16 = Hex(int_value_16bit And 255).ToString()
                                str_uint16 = "00" & str_uint16
                                str_uint16 = str_uint16.Substring(str_uint16.Length - 2, 2)
                                str_serial_number = str_serial_number & str_uint16 & " "
                            Next

                            txt_GDance_MAC_Addr.Text = str_serial_number

                            ' The two holding registers from 301 give four decimal parts: the high
                            ' and low bytes of word 1, then the high and low bytes of word 0. For
                            ' example, word 1 = 258 (0x0102) gives the leading "1.2". If this read
                            ' fails, the box keeps its old text.
                            enMsgErr = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, short_modbus_slave_address, 301, 2, int_reg_array)

                            If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                                str_serial_number = String.Empty
                                i = 1 'IP Address
                                int_value_16bit = int_reg_array(i)
                                str_serial_number = str_serial_number & (int_value_16bit >> 8).ToString()
                                str_serial_number = str_serial_number & "."
                                str_serial_number = str_serial_number & (int_value_16bit And 255).ToString()
                                str_serial_number = str_serial_number & "."
                                i = 0
                                int_value_16bit = int_reg_array(i)
                                str_serial_number = str_serial_number & (int_value_16bit >> 8).ToString()
                                str_serial_number = str_serial_number & "."
                                str_serial_number = str_serial_number & (int_value_16bit And 255).ToString()
                                txt_GDance_IP_Addr.Text = str_serial_number
                            End If
                        Else
                            Me.TCDevInfo.Visible = False
                        End If
                    ElseIf (i32_Device_FW_Code = FW_CODE_GC315) Then 'GC315 WiFi Gateway
                        Me.TCDevInfo.Visible = False

                        Me.GBox_Dance.Visible = True
                        Me.GBox_Dance.Text = "GC315"

                        ' Six registers from 11011 each contribute only their low byte, as two hex
                        ' digits. This differs from the branch above, which uses both bytes of
                        ' three registers.
                        enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 11011, 6, int_reg_array)

                        If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                            str_serial_number = String.Empty

                            For i = 0 To 5
                                int_value_16bit = int_reg_array(i)
                                str_uint16 = Hex(int_value_16bit And 255).ToString()
                                str_uint16 = "00" & str_uint16
                                str_uint16 = str_uint16.Substring(str_uint16.Length - 2, 2)
                                str_serial_number = str_serial_number & str_uint16 & " "
                            Next

                            txt_GDance_MAC_Addr.Text = str_serial_number

                            ' Same four-part layout as the read from 301, here taken from holding
                            ' register 13654 onward.
                            enMsgErr = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, short_modbus_slave_address, 13654, 2, int_reg_array)

                            If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                                str_serial_number = String.Empty
                                i = 1 'IP Address
                                int_value_16bit = int_reg_array(i)
                                str_serial_number = str_serial_number & (int_value_16bit >> 8).ToString()
                                str_serial_number = str_serial_number & "."
                                str_serial_number = str_serial_number & (int_value_16bit And 255).ToString()
                                str_serial_number = str_serial_number & "."
                                i = 0
                                int_value_16bit = int_reg_array(i)
                                str_serial_number = str_serial_number & (int_value_16bit >> 8).ToString()
                                str_serial_number = str_serial_number & "."
                                str_serial_number = str_serial_number & (int_value_16bit And 255).ToString()
                                txt_GDance_IP_Addr.Text = str_serial_number
                            End If
                        Else
                            Me.TCDevInfo.Visible = False
                        End If
                    End If

                    ' Words 0 and 2 are divided by 1000 and shown with three decimals in the
                    ' current culture; 3705 becomes "3.705". A failure here is only logged and
                    ' does not fail the connection.
                    If (flgIsRewind3) Then
                        enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, MB_IREG_REW_VBATT_START_REG, MB_IREG_REW_VBATT_NREGS, int_reg_array)

                        If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                            double_value = int_reg_array(0)
                            double_value = double_value / 1000
                            txtDevInfo_VBattMain.Text = double_value.ToString("0.000")

                            double_value = int_reg_array(2)
                            double_value = double_value / 1000
                            txtDevInfo_VBattBackup.Text = double_value.ToString("0.000")
                        Else
                            If (FlagDiagnosticExtended > 0) Then
                                LibErrorLogToDiskNet2.Log("Modbus_Request_Tank_Info - Error reading modbus registers. EnMsgErr=<" & enMsgErr.ToString & ">.", False)
                            End If
                        End If
                    End If
                Else
                    ' A failed serial-number read fails the connection after a one-second pause
                    ' and adds one to the error counter.
                    Thread.Sleep(1000)
                    blnOpenBoardConnection = False
                    i32RxEr += 1

                End If
            End If

            ' Clearing blnWaitingResponse on success lets TimerBoardInterrogation_Tick poll again
            ' instead of skipping its ticks.
            If (blnOpenBoardConnection) Then
                str_message = String.Empty
                str_temp = String.Empty
                lblMessage.Text = "Connected"
                blnWaitingResponse = False
                Thread.Sleep(200)
            Else
                If (Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT) Then
                    Close_Serial_Port()
                End If
                ' Dispose is wrapped so that an exception from it still lets the error message
                ' appear. The TCP object is disposed whichever interface was selected, because it
                ' is created for both.
                Try
                    PublicModbusTcpSock.Dispose()
                Catch ex As Exception

                End Try
                lblMessage.Text = "Connection error."
            End If

        Catch ex As Exception
            ' Exceptions not caught by the inner handlers are logged here, and the function
            ' returns the flag as last set.
            LibErrorLogToDiskNet2.Log(ex.Message & "- OpenBoardConnection - ", True)
        End Try

        Return blnOpenBoardConnection
    End Function
    ''' <summary>
    ''' Writes the six bytes of by_ID_Device, the value 6 and a checksum into every loaded firmware
    ''' block whose address range contains STR_FW_ID_MEM_ADDR. by_ID_Device must therefore already
    ''' hold the current board's ID. Exceptions are logged, and blocks already changed stay changed.
    ''' </summary>
    Public Function Insert_ID_in_FW_Blocks() As Boolean
        Dim blnInsert_ID_in_FW_Blocks As Boolean
        Dim int_max_block_index As Integer
        Dim uint64_address As ULong
        Dim index_memblock_field As Integer
        Dim index_value As Integer
        Dim index_address As Integer
        Dim int_temp_value_32bit As UInt32
        Dim byte_conv_value As Byte

        Try
            blnInsert_ID_in_FW_Blocks = False

            ' MemFwBlock keeps its placeholder or an earlier file's blocks; i32NumMemBlocks counts
            ' the blocks of the file read.
            int_max_block_index = i32NumMemBlocks

            If (int_max_block_index > 0) Then
                ' The match includes both range ends, and the offset is the address minus the
                ' block start. For example, a start of 0x8000 with the ID at 0x8010 gives offset
                ' 16, so bytes 16-23 are written. If byMemVal has fewer than offset + 8 elements,
                ' the write throws and the Catch logs it.
                uint64_address = CULng(STR_FW_ID_MEM_ADDR)

                For index_memblock_field = 0 To int_max_block_index - 1
                    If (uint64_address >= MemFwBlock(index_memblock_field).ui64MemStartAddr) And (uint64_address <= MemFwBlock(index_memblock_field).ui64MemEndAddr) Then 'memory block matches
                        index_address = CInt(uint64_address - MemFwBlock(index_memblock_field).ui64MemStartAddr)

                        For index_value = 0 To 5
                            MemFwBlock(index_memblock_field).byMemVal(index_address + index_value) = by_ID_Device(index_value)
                        Next

                        MemFwBlock(index_memblock_field).byMemVal(index_address + 6) = 6

                        'checksum calculation
                        int_temp_value_32bit = 0
                        ' The checksum makes the eight bytes sum to 0 modulo 256. The seven bytes
                        ' are summed, only the low 8 bits are kept, and that value is negated; a
                        ' sum of 0x1F4 keeps 0xF4 (244) and stores 256 - 244 = 12. The If keeps a
                        ' low byte of 0 as 0, since 256 would not fit in a Byte.
                        For index_value = 0 To 6
                            int_temp_value_32bit += MemFwBlock(index_memblock_field).byMemVal(index_address + index_value)
                        Next

                        int_temp_value_32bit = int_temp_value_32bit And &HFFUI

                        byte_conv_value = CByte(int_temp_value_32bit)

                        If byte_conv_value > 0 Then
                            byte_conv_value = CByte((255 - byte_conv_value) + 1)
                        End If

                        MemFwBlock(index_memblock_field).byMemVal(index_address + 7) = byte_conv_value
                    End If
                Next
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Insert_ID_in_FW_Blocks - ", True)
        End Try

        Return blnInsert_ID_in_FW_Blocks
    End Function
    '***********************************************************************************************
    'Name: CloseBoardConnection()
    'Function: Close Transducer Board Connection
    '   Input: None
    '   Output: True -> Result OK, False -> Result KO
    '***********************************************************************************************
    Public Function CloseBoardConnection() As Boolean
        Dim blnCloseConnectionOk As Boolean

        Try
            blnCloseConnectionOk = False

            ' Only the transport of the selected interface is closed. Exceptions from Dispose are
            ' ignored, so the counter is cleared and "Connection closed." shown either way. The
            ' function returns True unless one of those later steps throws.
            If (Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT) Then
                Close_Serial_Port()
            Else
                Try
                    If Not (PublicModbusTcpSock Is Nothing) Then
                        PublicModbusTcpSock.Dispose()
                    End If
                Catch ex As Exception

                End Try
            End If

            UpdateRxCounterDisplay(False)
            Me.lblMessage.Text = "Connection closed."

            blnCloseConnectionOk = True

            Return blnCloseConnectionOk
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- CloseBoardConnection - ", True)
            Return blnCloseConnectionOk
        End Try
    End Function

    '***********************************************************************************************
    'Name: UpdateRxCounterDisplay(bool)
    'Function: display Rx counter ON/OFF
    '   Input: blnVisualize -> True: visualized
    '   Output: -
    '***********************************************************************************************
    Public Sub UpdateRxCounterDisplay(ByVal blnVisualize As Boolean)
        Try
            If (blnVisualize) Then
                ' Shown as successes/errors, so 12 good reads and 3 failed ones give "12/3".
                StripRxCounter.Text = i32RxOk.ToString() & "/" & i32RxEr.ToString()
            Else
                StripRxCounter.Text = String.Empty
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- UpdateRxCounterDisplay - ", True)
        End Try
    End Sub

    '***********************************************************************************************
    'Name: BlankBoardField()
    'Function: Blank Board Field
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Public Sub BlankBoardField()

    End Sub

    '***********************************************************************************************
    'Name: RxLed_change()
    'Function: Change RX Led status
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Public Sub RxLed_change()
        ' Toggles between DimGray and Lime; any other current colour becomes DimGray.
        If (ToolStripRxLed.ForeColor = Drawing.Color.DimGray) Then
            ToolStripRxLed.ForeColor = Drawing.Color.Lime
        Else
            ToolStripRxLed.ForeColor = Drawing.Color.DimGray
        End If
    End Sub

    '***********************************************************************************************
    'Name: TimerClock_Tick
    'Function: Internal Clock handler
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Private Sub TimerClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClock.Tick
        ' Each tick adds one to i32CntSecond, shows the date and time in the current culture
        ' format and refreshes the web-update strip. Exceptions are ignored so later ticks still
        ' run.
        Try
            i32CntSecond += 1

            StripLblDate.Text = Date.Now().ToString()

            WebUpdate_UpdateToolStrip()
        Catch ex As Exception

        End Try
    End Sub

    '***********************************************************************************************
    'Name: TimerBoardInterrogation_Tick
    'Function: Board interrogation scheduler
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Private Sub TimerBoardInterrogation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerBoardInterrogation.Tick
        ' A tick is skipped while blnWaitingResponse is set, and OpenBoardConnection clears the
        ' flag on success. Board_Cyclic_Interrogation catches its own exceptions, so the flag is
        ' reset below; an exception escaping it would leave the flag set and make every later tick
        ' exit here.
        If (blnWaitingResponse) Then
            Exit Sub
        End If

        blnWaitingResponse = True

        Board_Cyclic_Interrogation()

        blnWaitingResponse = False
        UpdateRxCounterDisplay(True)
    End Sub

    '***********************************************************************************************
    'Name: Board_Cyclic_Interrogation()
    'Function: Board interrogation for values update
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Public Function Board_Cyclic_Interrogation() As Boolean
        Dim blnBoardPolling As Boolean

        Try
            ' One poll is one serial-number read, and each result adds to i32RxOk or i32RxEr,
            ' which the tick handler then displays.
            blnBoardPolling = False

            'Modbus request serial number
            If (Modbus_Request_Serial_Number() = True) Then
                i32RxOk += 1
                blnBoardPolling = True
            Else
                i32RxEr += 1
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Board_Cyclic_Interrogation - ", True)

        End Try

        Return blnBoardPolling
    End Function

    '***********************************************************************************************
    'Name: Modbus_Request_Serial_Number()
    'Function: Modbus read serial number
    '   Input: -
    '   Output: -
    '***********************************************************************************************
    Public Function Modbus_Request_Serial_Number() As Boolean
        Dim int_value As Integer 'variable for register visualization
        Dim enMsgErr As EnumMessageErrors
        Dim int_reg_array(300) As Integer
        Dim str_value As String
        Dim str_serial_number As String
        Dim index_uint16 As Integer
        Dim index_byte As Integer
        Dim short_modbus_slave_address As Short

        Modbus_Request_Serial_Number = False

        Try
            ' The slave address is read again from txtMBAddr on every call; invalid text throws,
            ' is logged, and the function returns False.
            short_modbus_slave_address = CShort(txtMBAddr.Text)

            ' The serial number is read from three input registers starting at 108.
            enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 108, 3, int_reg_array)

            If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                str_serial_number = String.Empty
                index_byte = 0

                ' The text puts each later register in front, four hex digits each, while
                ' by_ID_Device takes the low byte and then the high byte of each register in
                ' order. For example, registers 0x1234, 0x5678 and 0x9ABC give "9ABC56781234" and
                ' the bytes 34 12 78 56 BC 9A, which Insert_ID_in_FW_Blocks copies.
                For index_uint16 = 0 To 2
                    str_value = Hex(int_reg_array(index_uint16))
                    str_value = "0000" & str_value
                    str_value = str_value.Substring(str_value.Length - 4, 4)
                    str_serial_number = str_value & str_serial_number

                    int_value = int_reg_array(index_uint16)
                    int_value = int_value And 255
                    by_ID_Device(index_byte) = CByte(int_value)
                    index_byte = index_byte + 1

                    int_value = int_reg_array(index_uint16)
                    int_value = int_value >> 8
                    by_ID_Device(index_byte) = CByte(int_value)
                    index_byte = index_byte + 1
                Next

                txtIdCode.Text = str_serial_number
                txtIdCode.Refresh()

                Modbus_Request_Serial_Number = True
            Else
                If (FlagDiagnosticExtended > 0) Then
                    LibErrorLogToDiskNet2.Log("Modbus_Request_Serial_Number - Error reading modbus registers. EnMsgErr=<" & enMsgErr.ToString & ">.", False)
                End If
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Modbus_Request_Serial_Number - ", True)
        End Try
    End Function

    Private Sub bt_DevInfo_ReqAuxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DevInfo_ReqAuxData.Click
        Try
            ' A False result shows a message box; exceptions, including a bad slave address in the
            ' request, are logged here.
            If Not Modbus_Request_AuxData() Then
                MsgBox("Request Failed !")
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- bt_DevInfo_ReqAuxData_Click - ", True)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the aux data input registers. For aux data n (0 to 2) the low word of its value is word
    ''' 3n, the high word 3n + 1 (as the tank request reads its 32-bit values) and its valid flag
    ''' (not 0 = valid) word 3n + 2; the other words are not used.
    ''' </summary>
    Public Function Modbus_Request_AuxData() As Boolean
        Dim int_reg_array(300) As Integer
        Dim txtValues() As TextBox = {txtDevInfo_AuxData1_Val, txtDevInfo_AuxData2_Val, txtDevInfo_AuxData3_Val}
        Dim picValid() As PictureBox = {Pic_Led_Aux_Data_Valid_1, Pic_Led_Aux_Data_Valid_2, Pic_Led_Aux_Data_Valid_3}

        ' The connection is opened on demand: when none is active, OpenBoardConnection is tried,
        ' and on success the connection picture changes. blnConnectionActive keeps the result so
        ' later requests reuse the link.
        If (blnConnectionActive = False) Then
            blnCommunicationCommitted = True
            blnConnectionActive = OpenBoardConnection()
            If (blnConnectionActive) Then
                Me.Pic_Connection.Image = My.Resources.Connect_50_red
            End If
        End If
        If Not blnConnectionActive Then Return False

        If MB_IntSel_ReadInputRegisters(Modbus_Interface, CShort(txtMBAddr.Text), MB_IREG_AUXDATA_START_REG, MB_IREG_AUXDATA_NREGS, int_reg_array) <> EnumMessageErrors.R_ERROR_SUCCESS Then
            Return False
        End If
        For i As Integer = 0 To 2
            ' The high word is shifted into the upper 16 bits and added to the low word; low 5 and
            ' high 1 give 65536 + 5 = 65541.
            txtValues(i).Text = ((CUInt(int_reg_array(3 * i + 1)) << 16) + CUInt(int_reg_array(3 * i))).ToString
            picValid(i).BackColor = If(int_reg_array(3 * i + 2) <> 0, ColorAuxValid, ColorAuxNotValid)
        Next
        Return True
    End Function
    Private Sub brReadDevID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brReadDevID.Click
        Try
            ' A connected board is read over its connection, which stays open.
            Dim blnOpened As Boolean = Not blnConnectionActive
            blnCommunicationCommitted = True
            ' When not connected, OpenBoardConnection performs the whole identification and serial
            ' read itself. When already connected, only the serial number is read again, and
            ' txtBoardCode keeps the text from the last opening.
            If If(blnOpened, OpenBoardConnection(), Modbus_Request_Serial_Number()) Then
                txt_ReadDevID_BoardType.Text = txtBoardCode.Text
                txt_ReadDevID_ID.Text = txtIdCode.Text
                Pic_Led_ReadID_Status.BackColor = ColorPassed
            Else
                txt_ReadDevID_BoardType.Text = String.Empty
                txt_ReadDevID_ID.Text = String.Empty
                Pic_Led_ReadID_Status.BackColor = ColorNotPassed
            End If
            ' The connection is closed only if this handler opened it, so a connection opened
            ' elsewhere stays usable.
            If blnOpened Then CloseBoardConnection()
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- brReadDevID_Click - ", True)
        End Try
    End Sub
    Private Sub bt_DevInfo_ReqTank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DevInfo_ReqTank.Click
        Try

            ' Exceptions are ignored silently here, whereas the aux-data handler logs them.
            If Not Modbus_Request_Tank_Info() Then
                MsgBox("Request Failed !")
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads twenty input registers from 264, so index n holds register 264 + n. Each 32-bit value
    ''' takes its high word from an odd index and its low word from the index below it. Returns True
    ''' whenever the read succeeded, even with no tank. If opening the connection fails, this
    ''' function shows its own message and the click handler then also shows "Request Failed !".
    ''' </summary>
    Public Function Modbus_Request_Tank_Info() As Boolean
        Dim int_reg_array(300) As Integer
        Dim short_modbus_slave_address As Short
        Dim blnFuncResult As Boolean
        Dim enMsgErr As EnumMessageErrors
        Dim uint32_value As UInt32
        Dim int_value_16bit As Integer
        Dim double_value As Double

        blnFuncResult = False

        Try
            If (blnConnectionActive = False) Then
                blnCommunicationCommitted = True

                blnConnectionActive = OpenBoardConnection()

                If (blnConnectionActive) Then
                    Me.Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If

            If (blnConnectionActive = True) Then
                short_modbus_slave_address = CShort(txtMBAddr.Text)

                enMsgErr = MB_IntSel_ReadInputRegisters(Modbus_Interface, short_modbus_slave_address, 264, 20, int_reg_array)

                If (enMsgErr = EnumMessageErrors.R_ERROR_SUCCESS) Then
                    ' Capacity comes from words 15 and 14. A value of zero hides the panel and
                    ' leaves the other tank fields with their previous text.
                    uint32_value = CUInt(int_reg_array(15))
                    uint32_value = uint32_value << 16
                    uint32_value = uint32_value + CUInt(int_reg_array(14))

                    txtDevInfo_Tank_CapLit.Text = uint32_value.ToString

                    If (uint32_value = 0) Then
                        lblDevInfo_TankPresence.Text = "Not Present"

                        Panel_DevInfo_Tank.Visible = False
                    Else
                        lblDevInfo_TankPresence.Text = "Present"

                        Panel_DevInfo_Tank.Visible = True

                        uint32_value = CUInt(int_reg_array(13))
                        uint32_value = uint32_value << 16
                        uint32_value = uint32_value + CUInt(int_reg_array(12))

                        txtDevInfo_Tank_LevLit.Text = uint32_value.ToString

                        ' Word 11 is shown divided by 10, so 523 shows "52.3".
                        uint32_value = CUInt(int_reg_array(11))

                        double_value = uint32_value
                        double_value = double_value / 10

                        txtDevInfo_Tank_LevPerc.Text = double_value.ToString("##0.0")

                        uint32_value = CUInt(int_reg_array(17))
                        uint32_value = uint32_value << 16
                        uint32_value = uint32_value + CUInt(int_reg_array(16))

                        txtDevInfo_Tank_ResLit.Text = uint32_value.ToString

                        '************************* analog input calibration data points setup *****************************

                        int_value_16bit = int_reg_array(0)

                        txtDevInfo_Tank_ConvPts.Text = int_value_16bit.ToString

                        int_value_16bit = int_reg_array(1)

                        ' Word 1 is divided by 1000 and shown with three decimals, so 2500 shows
                        ' "2.500".
                        double_value = int_value_16bit
                        double_value = double_value / 1000

                        txtDevInfo_Tank_AImV.Text = double_value.ToString("0.000")

                        uint32_value = CUInt(int_reg_array(8))
                        uint32_value = uint32_value << 16
                        uint32_value = uint32_value + CUInt(int_reg_array(7))

                        ' Words 8 and 7 are combined and divided by 10, so a combined 1000 gives
                        ' "100.0".
                        double_value = uint32_value
                        double_value = double_value / 10

                        txtDevInfo_Tank_AIPerc.Text = double_value.ToString("##0.0")
                    End If

                    blnFuncResult = True
                Else
                    ' A failed read is only logged when FlagDiagnosticExtended is above 0, and the
                    ' function returns False.
                    If (FlagDiagnosticExtended > 0) Then
                        LibErrorLogToDiskNet2.Log("Modbus_Request_Tank_Info - Error reading modbus registers. EnMsgErr=<" & enMsgErr.ToString & ">.", False)
                    End If


                End If
            Else
                MsgBox("Connection failed", MsgBoxStyle.Exclamation)
            End If


        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Modbus_Request_Tank_Info - ", True)
        End Try

        Return blnFuncResult
    End Function

    Private Sub bt_DevInfo_ReqModemSIM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DevInfo_ReqModemSIM.Click
        Try

            ' A False result shows "Request Failed !"; exceptions are ignored without logging.
            If Not Modbus_Request_Modem_SIM_Info() Then
                MsgBox("Request Failed !")
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
