' Verifies firmware already on a board against a .mot/.motx image. FirmwareVerify_Start reads the
' file, reopens the board connection and calls Firmware_Verify. Firmware_Verify checks device
' support through ReadFile_RWboards and writes a start position to the device. It then rebuilds
' each expected packet, block by block, and reads the same packet back over Modbus to compare it
' word by word. The stop button and the verify loops share blnStopTx, and blnConnectionActive
' holds the connection state, which the transfer side of the form also uses. The MB_IntSel_*
' functions send each Modbus request to the RTU serial routines or to a TCP socket, depending on
' the selected interface.
Imports System.IO

Imports LibGlobal
Imports LibMbusGmPortal
Imports LibMbusGmPortalWs
Imports LibModbusRTU
Imports LibModbusTCP
Imports LibSezBoardSupp
Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Methods"


    ''' <summary>
    ''' Stops a running verification. The button disables itself, the board connection is closed,
    ''' and blnStopTx is raised so the packet and retry loops in Firmware_Verify exit at their next
    ''' loop test.
    ''' </summary>
    Private Sub btStopVerify_Click(sender As Object, e As EventArgs) Handles btStopVerify.Click
        Try
            btStopVerify.Enabled = False

            FirmwareVerify_Stop()

            btVerify.Enabled = True
            ' blnStopTx is tested in the loop conditions of Firmware_Verify and in its final
            ' pass/fail check, so a stopped run is shown as not passed.
            blnStopTx = True
            ProgressBar_Verify.Enabled = False

        Catch ex As Exception
            ' Only the method name is logged; the exception object is not passed to the logger.
            LibErrorLogToDiskNet2.Log("btStopVerify_Click.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Runs one verification from the UI. It returns True only when Firmware_Verify reports a pass;
    ''' an empty file name, a failed ReadFileMOT or a failed connection leave the result False. Each
    ''' stage sets its own LED, so the user can see where the sequence stopped.
    ''' </summary>
    Public Function FirmwareVerify_Start() As Boolean

        Dim strTmp As String
        Dim blnRetVal As Boolean = False

        Try
            ' Reset ovals & check
            Reset_Oval_Check_Verify()

            Threading.Thread.Sleep(50)

            Dim strFileName As String
            Dim blnError As Boolean
            ' The name is trimmed, so a field holding only spaces counts as empty.
            strFileName = txtFWUpd_FileName.Text.Trim
            If strFileName = String.Empty Then
                '"Please insert File Name !"
                strTmp = MsgRetrieve("frmMain.ReadFileMot_FileNameNotInserted", "Please insert File Name !")
                MsgBox(strTmp, 48 Or vbApplicationModal)
            Else
                blnError = False

                ' Read File MOT
                If ReadFileMOT(strFileName) Then
                    ' The file LED is set only on success. When ReadFileMOT fails, the LED keeps
                    ' the not-executed colour set by the reset above, and no connection is
                    ' attempted.
                    Pic_Led_Verify_ReadFile.BackColor = ColorPassed
                    Pic_Led_Verify_ReadFile.Update()

                    Threading.Thread.Sleep(50)

                    ' Close eventually already open connection to Board
                    If blnConnectionActive Then
                        ' Before reopening, an existing connection is closed, the transfer-side
                        ' buttons are put back to idle and both polling timers are disabled.
                        Reset_Oval_Check()
                        btStart.Enabled = True
                        btStop.Enabled = False
                        ' blnStopTx is cleared here only, in the branch that closes an existing
                        ' connection.
                        blnStopTx = False
                        '
                        CloseBoardConnection()
                        blnConnectionActive = False
                        '
                        Pic_Connection.Image = My.Resources.Connect_50_high_green
                        '
                        TimerBoardInterrogation.Enabled = False
                        TimerSerialPort.Enabled = False
                        '
                        Threading.Thread.Sleep(500)
                    End If

                    ' Open the connection to Board
                    If Not blnConnectionActive Then
                        ' blnCommunicationCommitted is set before the open attempt, whether or not
                        ' OpenBoardConnection then succeeds.
                        blnCommunicationCommitted = True
                        blnConnectionActive = OpenBoardConnection()
                        If blnConnectionActive Then
                            Pic_Connection.Image = My.Resources.Connect_50_red
                        End If
                    End If

                    If blnConnectionActive Then
                        Pic_Led_Verify_Connect.BackColor = ColorPassed
                        Pic_Led_Verify_Connect.Update()

                        Threading.Thread.Sleep(20)

                        ' Firmware_Verify returns True on a pass, so blnError carries success here
                        ' and is copied to the return value below.
                        blnError = Firmware_Verify()
                    Else
                        Pic_Led_Verify_Connect.BackColor = ColorNotPassed

                    End If

                End If

                If blnError Then blnRetVal = True

                End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("FirmwareVerify_Start.", True)
            Return blnRetVal
        End Try

        Return blnRetVal
    End Function
    ''' <summary>
    ''' Closes the board connection if one is open and restores the idle connection icon. It returns
    ''' True whenever no exception occurs, including when nothing was open.
    ''' </summary>
    Public Function FirmwareVerify_Stop() As Boolean
        Dim blnRetVal As Boolean = False

        Try
            ' Close eventually already open connection to Board
            If blnConnectionActive Then
                CloseBoardConnection()
                blnConnectionActive = False
                '
                Pic_Connection.Image = My.Resources.Connect_50_high_green
            End If

            blnRetVal = True

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("FirmwareVerify_Stop.", True)
            Return blnRetVal
        End Try

        Return blnRetVal
    End Function
    ''' <summary>
    ''' Puts the verify panel back to its initial state: the three LEDs not executed, the bar at
    ''' zero and the counter at "0 / 0". The OK and error counters are reset separately, inside
    ''' Firmware_Verify.
    ''' </summary>
    Public Sub Reset_Oval_Check_Verify()

        Try
            Pic_Led_Verify_ReadFile.BackColor = ColorNotExecuted
            Pic_Led_Verify_Connect.BackColor = ColorNotExecuted
            Pic_Led_Verify_ReadAndVerify.BackColor = ColorNotExecuted

            ProgressBar_Verify.Value = 0

            lblVerifyPacketCnt.Text = "0 / 0"

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Reset_Oval_Check_Verify.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Performs the read-back comparison. It returns True only when no packet differed, every read
    ''' succeeded within its retries and blnStopTx stayed False. Each packet is rebuilt locally from
    ''' MemFwBlock with header, data, checksum and end marker, and the device's reply must match it
    ''' word for word.
    ''' </summary>
    Private Function Firmware_Verify() As Boolean

        Dim blnRetVal As Boolean = False

        Try
            ' Both buffers hold 301 words. The largest packet built below has 16 header words, 64
            ' data words and one end word, 81 in all.
            Dim lngTx_Data(300) As Integer      ' Data Buffer of the Modbus message
            Dim lngRx_Data(300) As Integer      ' Data Buffer of the Modbus message
            Dim i, j, k, m As Integer
            Dim y As Short
            Dim ii As Integer
            Dim MB_Cmd As Integer
            Dim WordChk As Integer
            Dim Addr As Integer
            Dim lb As Integer
            Dim z As ULong
            Dim StartAddr As ULong
            Dim NumPacketRetrieve As Integer
            Dim TimeOut As Integer
            Dim ModRetVal As EnumMessageErrors
            Dim iDeviceBusAddress As Short
            Dim strTmp As String = String.Empty

            Dim bError As Boolean = False

            ProgressBar_Verify.Value = 0

            strTmp = String.Empty

            Dim ui32McbPrj_FlagWrite As Integer = 0
            Dim ui32ProductCode As Integer = 0

            Dim ui32FileMot_OBJ_FW_Code As Integer = 99

            Dim ui32Glb_FlagRespC As Integer
            Dim ui32Glb_wTimSer As Integer
            Dim ui32Glb_wTimETH As Integer

            Dim ui32Glb_wTimSerMotx As Integer
            Dim ui32Glb_wTimETHMotx As Integer

            Dim blnFileMotx As Boolean

            ' ReadFile_RWboards looks the device up in the board descriptor file. A return of 0
            ' means success; 1 and 2 are reported below as file missing and device missing, and
            ' any other value as a generic lookup error. The locals passed in are read after the
            ' call as the lookup results.
            Dim byRetVal As Byte = ReadFile_RWboards(i32_FileMot_FW_Code, i32_Update_Fw_Rev, strTmp, ui32McbPrj_FlagWrite, ui32ProductCode, ui32Glb_FlagRespC, ui32Glb_wTimSer, ui32Glb_wTimETH, ui32FileMot_OBJ_FW_Code, ui32Glb_wTimSerMotx, ui32Glb_wTimETHMotx, blnFileMotx, ui64_Glb_MemStartAddr_Cmp, i32_Glb_MemStartAddr_Low)

            ' The lookup results are copied into form-level fields. i32GlbFlagIPChg takes the
            ' value of ui32FileMot_OBJ_FW_Code.
            i32GlbFlagRespC = ui32Glb_FlagRespC
            i32GlbWTimSer = ui32Glb_wTimSer
            i32GlbWTimETH = ui32Glb_wTimETH
            i32GlbFlagIPChg = ui32FileMot_OBJ_FW_Code

            i32GlbWTimSerMotx = ui32Glb_wTimSerMotx
            i32GlbWTimETHMotx = ui32Glb_wTimETHMotx

            If byRetVal = 0 Then
                ' A device whose descriptor write flag is not exactly 1 is refused before any
                ' Modbus request is sent.
                If ui32McbPrj_FlagWrite <> 1 Then
                    strTmp = MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateNotSupported", "This device don't support Firmware Update with RemoteWriter !")
                    MsgBox(strTmp, 48 Or vbApplicationModal)
                    bError = True
                Else
                    ' When the descriptor does not allow motx files, a file whose lowercased
                    ' extension equals CRIPTO_FILE_EXTENSION is refused; any other extension
                    ' passes this check.
                    If blnFileMotx = False Then
                        Dim sExt As String
                        sExt = Path.GetExtension(txtFWUpd_FileName.Text.Trim())
                        sExt = sExt.ToLower
                        If sExt = CRIPTO_FILE_EXTENSION Then
                            'The specified file is a Cripted FW file !
                            strTmp = MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateMotxNotSupported", "This Device does NOT SUPPORT Firmware Update WITH MOTX files !")
                            MsgBox(strTmp, vbApplicationModal)
                            bError = True
                        End If
                    End If
                End If
            Else
                Select Case byRetVal
                    Case 1
                        'Error file <RWboards.txt> not found !
                        strTmp = MsgRetrieve("frmMain.Firmware_Transfer_ErrorFileNotFound", "Error descriptor file <RWboards.txt> not found !" & vbCrLf &
                                             "Verify if it exists in directory : " & strPathBoardsFile & vbCrLf &
                                             "or" & vbCrLf &
                                             Application.StartupPath)
                        MsgBox(strTmp, vbApplicationModal)
                    Case 2
                        'Device not found !
                        strTmp = MsgRetrieve("frmMain.Firmware_Transfer_ErrorDevNotFound", "Device (FW Code = " & i32_Device_FW_Code.ToString & ") not found !")
                        MsgBox(strTmp, vbApplicationModal)
                    Case Else
                        'Generic Error searching in file <RWboards.txt> !
                        strTmp = MsgRetrieve("frmMain.Firmware_Transfer_ErrorGeneric", "Generic Error searching in file <RWboards.txt> !")
                        MsgBox(strTmp, vbApplicationModal)
                End Select
                ' Every non-zero lookup result ends the run as failed, after its message is shown.
                bError = True
            End If

            If Not bError Then
                Dim iCntError As Integer
                Dim iCntOk As Integer
                '
                iCntError = 0
                lblVerifyPacket_Err_Cnt.Text = iCntError.ToString
                iCntOk = 0
                lblVerifyPacket_OK_Cnt.Text = iCntOk.ToString

                ' With no memory blocks loaded from the file there is nothing to compare, so the
                ' run fails and sets its LED before the start position is written.
                If i32NumMemBlocks < 1 Then
                    'No firmware blocks to read
                    strTmp = MsgRetrieve("frmMain.Firmware_Verify_NoBlocksToRead", "Attention ! No firmware blocks to read.")
                    MsgBox(strTmp, 0 Or vbApplicationModal)

                    Pic_Led_Verify_ReadAndVerify.BackColor = ColorNotPassed
                    Pic_Led_Verify_ReadAndVerify.Update()

                    Threading.Thread.Sleep(50)

                    Return blnRetVal
                End If

                ' Elapsed time is measured from here, so the lookup and any dialogs above are not
                ' counted.
                TimeSpan_Start = New TimeSpan(Now.Ticks)

                Dim iTotalPacketToVerify As Integer
                '
                iTotalPacketToVerify = 0

                ' The packet total shown in the label and sent in each header is the length of
                ' MemFwBlock, so it counts blocks, even though large blocks are read back in
                ' several messages.
                iTotalPacketToVerify = MemFwBlock.Length
                lblVerifyPacketCnt.Text = "0 / " & iTotalPacketToVerify.ToString
                ' The bar maximum is one above the total. Each successful message adds one step,
                ' and the bounds check below stops the value at the maximum when a run has more
                ' messages than blocks.
                ProgressBar_Verify.Maximum = iTotalPacketToVerify + 1
                ProgressBar_Verify.Enabled = True
                ' CShort throws on a non-numeric bus address. The exception is caught at the end
                ' of the method and the result stays False.
                iDeviceBusAddress = CShort(txtMBAddr.Text)

                Dim i32PacketNumberReq As Integer = 1
                Dim strPacketNumberReq As String
                ' txtVerify_StartFrom selects the 1-based block to start from; an empty or
                ' non-numeric entry keeps block 1. For an entry of 5, StartAddr becomes (5 + 3) <<
                ' 8 = 2048, which is written as low word 2048 and high word 0.
                strPacketNumberReq = txtVerify_StartFrom.Text
                If strPacketNumberReq.Length > 0 Then
                    If IsNumeric(strPacketNumberReq) Then
                        i32PacketNumberReq = CInt(strPacketNumberReq)
                        StartAddr = CULng(strPacketNumberReq)
                        StartAddr = StartAddr + 3
                        StartAddr = StartAddr << 8
                    End If
                End If

                ' Write First Packet number To Read
                '======================================================================
                lngRx_Data(0) = 256
                If i32PacketNumberReq = 1 Then
                    lngRx_Data(1) = 1024
                    lngRx_Data(2) = 0
                Else
                    ' The 64-bit value is split into its low 16 bits and everything above them.
                    ' For StartAddr &H12300 the two words are &H2300 and 1.
                    z = StartAddr
                    lngRx_Data(1) = CInt(z And &HFFFFUI)
                    z = z >> 16
                    lngRx_Data(2) = CInt(z)
                End If
                lngRx_Data(3) = &HA2

                ' Both register numbers in this method are ui32ProductCode plus a constant, so the
                ' lookup above must supply the product code before any request is sent.
                MB_Cmd = ui32ProductCode + 95
                ' The four words are written from lngRx_Data, which the first read below then
                ' overwrites as its receive buffer.
                ModRetVal = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, iDeviceBusAddress, MB_Cmd, 4, lngRx_Data)

                ' A failed start write ends the run at once, with no retry and without touching
                ' the OK or error counters.
                If ModRetVal <> EnumMessageErrors.R_ERROR_NONE Then
                    'Modbus Error writing address to read ! Retry.
                    strTmp = MsgRetrieve("frmMain.Firmware_Verify_MBError_WriteAddr", "Modbus Error writing address to read ! Retry.")
                    MsgBox(strTmp, 0 Or vbApplicationModal)

                    Pic_Led_Verify_ReadAndVerify.BackColor = ColorNotPassed
                    Pic_Led_Verify_ReadAndVerify.Update()

                    Threading.Thread.Sleep(50)

                    Return blnRetVal
                End If

                Threading.Thread.Sleep(100)

                ' NumPacketRetrieve counts the blocks finished before the current one, so it
                ' starts one below the requested block number.
                NumPacketRetrieve = i32PacketNumberReq - 1
                Dim iFlag_Last_Packet As Integer = 0

                Dim ui32PacketCounter As UShort

                ' Blocks are walked from the requested one up to i32NumMemBlocks - 1. StartAddr is
                ' reloaded from each block, replacing the value computed from the start field.
                For k = i32PacketNumberReq - 1 To i32NumMemBlocks - 1
                    Dim iTotalNumBytesPacket As Integer

                    iTotalNumBytesPacket = MemFwBlock(k).ui32NumBytes
                    StartAddr = MemFwBlock(k).ui64MemStartAddr

                    Dim PrimoMessaggio As Boolean
                    PrimoMessaggio = True

                    ' Addr indexes bytes inside the current block's byMemVal. It advances by two
                    ' per data word and carries on across all messages of the block.
                    Addr = 0
                    ui32PacketCounter = 0

                    Do
                        ' PrimoMessaggio is set True again after every successful read, so each
                        ' pass of this loop builds a new packet.
                        If PrimoMessaggio Then
                            lb = 0

                            ' Expected Firmware from File Mot
                            '======================================================================

                            ' A packet contains at most 128 bytes of data
                            If iTotalNumBytesPacket > 128 Then

                                ui32PacketCounter = ui32PacketCounter + 1
                                If ui32PacketCounter > 1 Then ui32PacketCounter = 0

                                ' A block larger than 128 bytes is cut into 128-byte messages plus
                                ' a remainder. A 300-byte block gives 128, 128 and 44 bytes, and
                                ' iTotalNumBytesPacket reaches 0 on the last message, which ends
                                ' the Do loop.
                                lb = 128
                                iTotalNumBytesPacket = iTotalNumBytesPacket - 128
                            Else
                                ' A zero-byte block yields lb = 0, which leads to the calculation
                                ' error below and ends the run.
                                lb = iTotalNumBytesPacket
                                iTotalNumBytesPacket = 0
                                ui32PacketCounter = 0
                            End If

                            If lb > 0 Then

                                ' The last-packet flag turns on once the block counter reaches the
                                ' total, and it is not cleared again within this method.
                                If (NumPacketRetrieve + 1) >= iTotalPacketToVerify Then
                                    iFlag_Last_Packet = 1
                                End If

                                ' Firmware Information
                                '======================================================================
                                lngTx_Data(0) = FW_PACKET_IDENTIFIER
                                lngTx_Data(1) = FW_PACKET_VERSION
                                lngTx_Data(2) = i32_FileMot_FW_Code                 '   Code of FW Package
                                lngTx_Data(3) = i32_FileMot_FW_Rev                  '   Revision of FW Package
                                lngTx_Data(4) = i32NumMemBlocks                     '   Number of total Memory Blocks
                                lngTx_Data(5) = k                                   '   Index of this Memory Block related to total Number of Blocks
                                lngTx_Data(6) = iTotalPacketToVerify                '   Number of packets to verify
                                lngTx_Data(7) = NumPacketRetrieve + 1               '   Index of current packet
                                lngTx_Data(8) = iFlag_Last_Packet                   '   Flag to indicate that this is the last packet
                                lngTx_Data(9) = 0
                                lngTx_Data(10) = 0                           '
                                lngTx_Data(11) = 0                           '
                                lngTx_Data(12) = 0                           '
                                ' The address is split into everything above bit 15 and the low 16
                                ' bits; for &H12345 the two header words are 1 and &H2345.
                                lngTx_Data(13) = (StartAddr >> 16)                   '   Memory Register Address, Hi part
                                lngTx_Data(14) = StartAddr And &HFFFFUL      '   Memory Register Address, Lo part
                                lngTx_Data(15) = lb                         '   Number of programmed Bytes for this message

                                Dim NumWord As Integer
                                ' Bytes are packed two per word, rounding up: lb = 128 gives 64
                                ' words and lb = 5 gives 3.
                                NumWord = CInt(Fix((lb + 1) / 2))

                                For i = 0 To NumWord - 1
                                    Dim bValueHi As Byte
                                    Dim bValueLow As Byte
                                    Dim lngValue As Integer

                                    ' Each word is high byte first. When the block data ends on an
                                    ' odd byte, the missing low byte is padded with &HFF, so a
                                    ' lone byte &H12 becomes &H12FF.
                                    bValueHi = MemFwBlock(k).byMemVal(Addr)
                                    Addr = Addr + 1
                                    ii = MemFwBlock(k).byMemVal.Length
                                    If Addr < ii Then
                                        bValueLow = MemFwBlock(k).byMemVal(Addr)
                                    Else
                                        bValueLow = &HFF
                                    End If
                                    Addr = Addr + 1

                                    lngValue = bValueHi
                                    lngValue = lngValue << 8
                                    lngValue = lngValue + bValueLow
                                    lngTx_Data(16 + i) = lngValue
                                Next i

                                ' y is the word count up to the end of the data: 16 header words
                                ' plus the data words, so 80 for a 128-byte message.
                                y = 16 + NumWord

                                WordChk = 0
                                ' The checksum covers only the address words, the byte count and
                                ' the data (words 13 to y - 1), plus one, kept to 16 bits. For
                                ' address words 0 and &H1000, count 2 and one data word &H0102, it
                                ' is 0 + &H1000 + 2 + &H0102 + 1 = &H1105.
                                For j = 13 To y - 1
                                    WordChk = WordChk + lngTx_Data(j)
                                Next

                                WordChk = WordChk + 1
                                WordChk = WordChk And &HFFFF
                                ' This overwrites the word 12 slot that was zeroed in the
                                ' header, so the device is expected to return the checksum in that
                                ' position.
                                lngTx_Data(12) = WordChk

                                ' The end marker goes after the data and y grows by one, so the
                                ' read below requests and compares the full packet, marker
                                ' included.
                                lngTx_Data(y) = FW_PACKET_ENDID
                                y = y + 1

                            Else
                                'Attention ! Error in calculation byte to transmit.
                                strTmp = MsgRetrieve("frmMain.Firmware_Verify_CalcByteErr", "Attention ! Error in calculation byte to transmit.")
                                MsgBox(strTmp, 0 Or vbApplicationModal)
                                bError = True
                            End If

                        End If


                        ' Up to five read attempts are made per packet. The first two failures
                        ' wait 500 ms and later failures wait 2000 ms, so a silent device costs
                        ' about 7 s per packet before the run fails.
                        TimeOut = 0
                        Do
                            ' Read back the packet and compare it
                            '======================================================================
                            MB_Cmd = ui32ProductCode + 101
                            ' The read requests y registers into lngRx_Data, and the compare runs
                            ' over the same y words, so both buffers must line up from word 0.
                            ModRetVal = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, iDeviceBusAddress, MB_Cmd, y, lngRx_Data)
                            If ModRetVal = EnumMessageErrors.R_ERROR_NONE Then
                                Dim bNotEquals As Boolean
                                '
                                bNotEquals = False

                                ' The first differing word counts the whole packet as one error
                                ' and ends the compare. With continue-on-errors checked the run
                                ' moves on to the next packet; otherwise a message is shown and
                                ' bError stops the run.
                                For m = 0 To y - 1
                                    If lngTx_Data(m) <> lngRx_Data(m) Then

                                        iCntError = iCntError + 1
                                        lblVerifyPacket_Err_Cnt.Text = iCntError.ToString

                                        bNotEquals = True

                                        If chkVerifyContinueOnErrors.Checked Then
                                            Exit For
                                        Else
                                            'Verification failed: firmware is different !.
                                            strTmp = MsgRetrieve("frmMain.Firmware_Verify_DifferentByte", "Verification failed: firmware is different !.")
                                            MsgBox(strTmp, 48 Or vbApplicationModal)

                                            bError = True
                                            Exit For
                                        End If
                                    End If
                                Next m

                                If Not bNotEquals Then
                                    iCntOk = iCntOk + 1
                                    lblVerifyPacket_OK_Cnt.Text = iCntOk.ToString
                                End If

                            Else

                                If (TimeOut < 2) Then
                                    Threading.Thread.Sleep(500)
                                Else
                                    Threading.Thread.Sleep(2000)
                                End If
                            End If

                            TimeOut = TimeOut + 1
                        Loop While ModRetVal <> EnumMessageErrors.R_ERROR_NONE And TimeOut < 5 And bError = False And blnStopTx = False

                        ' The run advances only after a successful read with bError still False. A
                        ' read that still fails after five tries, or a mismatch without
                        ' continue-on-errors, marks the run as failed.
                        If ModRetVal = EnumMessageErrors.R_ERROR_NONE And bError = False Then
                            ' StartAddr moves on by the bytes just checked, which gives the next
                            ' message of the same block its address.
                            StartAddr = StartAddr + CULng(lb)

                            ' The counter shows the block index, not the message index, so it
                            ' stays the same across the messages of one large block.
                            NumPacketRetrieve = (k + 1)

                            PrimoMessaggio = True

                            lblVerifyPacketCnt.Text = NumPacketRetrieve.ToString & " / " & iTotalPacketToVerify.ToString
                            lblVerifyPacketCnt.Refresh()

                            Elapsed_Verify_Time_Update()
                            ' A block of several messages steps the bar once a message.
                            If ProgressBar_Verify.Maximum > ProgressBar_Verify.Value Then
                                ProgressBar_Verify.Value += 1
                            End If

                        Else
                            bError = True
                        End If

                    Loop While iTotalNumBytesPacket > 0 And lb > 0 And bError = False And blnStopTx = False
                    ' A failure or stop inside a block skips all remaining blocks.
                    If bError Or blnStopTx Then Exit For
                Next
                ' Packets that differed with "continue on errors" checked fail the verification too.
                If iCntError > 0 Then bError = True
            End If

            ' A pass requires both no error and no stop request; a stopped run always sets the
            ' not-passed LED.
            If bError = False And blnStopTx = False Then

                Pic_Led_Verify_ReadAndVerify.BackColor = ColorPassed
                Pic_Led_Verify_ReadAndVerify.Update()

                ' The bar is set to full on a pass, however many steps were taken.
                ProgressBar_Verify.Value = ProgressBar_Verify.Maximum
                ProgressBar_Verify.Refresh()

                Elapsed_Verify_Time_Update()

                Threading.Thread.Sleep(50)

                blnRetVal = True
            Else

                Pic_Led_Verify_ReadAndVerify.BackColor = ColorNotPassed
                Pic_Led_Verify_ReadAndVerify.Update()

                Threading.Thread.Sleep(50)

            End If

            Return blnRetVal

        Catch ex As Exception
            ' Any exception ends here with False and only the method name logged; the verify LED
            ' is not updated on this path.
            LibErrorLogToDiskNet2.Log("Firmware_Verify.", True)
            Return blnRetVal
        End Try

    End Function
    ''' <summary>
    ''' Lets the user pick a .mot or .motx file, or any file, and copies the path into both
    ''' txtFileName and txtFWUpd_FileName. Cancelling leaves both boxes unchanged.
    ''' </summary>
    Private Sub btFWUpdate_SelectFile_Click(sender As Object, e As EventArgs) Handles btFWUpdate_SelectFile.Click
        Try
            Dim OpenFileDialog1 As New OpenFileDialog

            OpenFileDialog1.InitialDirectory = Application.ExecutablePath

            OpenFileDialog1.Filter = "firmware file (*.mot;*.motx)|*.mot;*.motx|All Files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            OpenFileDialog1.RestoreDirectory = True

            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtFileName.Text = OpenFileDialog1.FileName
                txtFWUpd_FileName.Text = txtFileName.Text
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btSelectFile_Click.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the minutes and seconds since TimeSpan_Start in lblElapsedTime. Only the Minutes and
    ''' Seconds components are used, so 1 h 15 min 5 s displays as 15:05.
    ''' </summary>
    Public Sub Elapsed_Time_Update()

        Try
            TimeSpan_Stop = New TimeSpan(Now.Ticks)
            TimeSpan_Elapsed = TimeSpan_Stop - TimeSpan_Start
            Dim elapsedTime As String = TimeSpan_Elapsed.Minutes.ToString("00")
            elapsedTime = elapsedTime & ":" & TimeSpan_Elapsed.Seconds.ToString("00")
            lblElapsedTime.Text = elapsedTime

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Elapsed_Time_Update.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Same computation as Elapsed_Time_Update, but for the verify label. Both write the shared
    ''' TimeSpan_Stop and TimeSpan_Elapsed fields, and both read TimeSpan_Start, which
    ''' Firmware_Verify resets.
    ''' </summary>
    Public Sub Elapsed_Verify_Time_Update()

        Try
            TimeSpan_Stop = New TimeSpan(Now.Ticks)
            TimeSpan_Elapsed = TimeSpan_Stop - TimeSpan_Start
            Dim elapsedTime As String = TimeSpan_Elapsed.Minutes.ToString("00")
            elapsedTime = elapsedTime & ":" & TimeSpan_Elapsed.Seconds.ToString("00")
            lblVerify_ElapsedTimeVal.Text = elapsedTime

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Elapsed_Verify_Time_Update.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Sends an input-register read to the RTU routine when the serial interface is selected, and
    ''' to PublicModbusTcpSock for any other interface value. R_ERROR_GENERIC is returned if the
    ''' call throws.
    ''' </summary>
    Public Function MB_IntSel_ReadInputRegisters(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef ResultWord() As Integer) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReadInputRegisters(BusAddress, FirstRegister, NumberOfRegisters, ResultWord)
            Else
                RetVal = PublicModbusTcpSock.ReadInputRegisters(BusAddress, FirstRegister, NumberOfRegisters, ResultWord)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReadInputRegisters.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Same serial/TCP routing for a multi-register write; Firmware_Verify uses it to write the
    ''' start position.
    ''' </summary>
    Public Function MB_IntSel_PresetHoldingRegisters(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef Words() As Integer) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_PresetHoldingRegisters(BusAddress, FirstRegister, NumberOfRegisters, Words)
            Else
                RetVal = PublicModbusTcpSock.PresetHoldingRegisters(BusAddress, FirstRegister, NumberOfRegisters, Words)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_PresetHoldingRegisters.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Same routing for reading holding registers. Firmware_Verify compares lngRx_Data after this
    ''' call, so it relies on the chosen routine filling the array passed in.
    ''' </summary>
    Public Function MB_IntSel_ReadHoldingRegisters(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef ResultWord() As Integer) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReadHoldingRegisters(BusAddress, FirstRegister, NumberOfRegisters, ResultWord)
            Else
                RetVal = PublicModbusTcpSock.ReadHoldingRegisters(BusAddress, FirstRegister, NumberOfRegisters, ResultWord)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReadHoldingRegisters.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Routes a device-identification request; strResultID is passed ByRef, so the chosen routine
    ''' may replace the caller's array.
    ''' </summary>
    Public Function MB_IntSel_ReadDeviceID(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByRef strResultID As String()) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReadDeviceID(BusAddress, strResultID)
            Else
                RetVal = PublicModbusTcpSock.ReadDeviceID(BusAddress, strResultID)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReadDeviceID.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Routes the extended identification request in the same way, with the same ByRef result
    ''' array.
    ''' </summary>
    Public Function MB_IntSel_ReadDeviceID_Extended(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByRef strResultID As String()) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReadDeviceID_Extended(BusAddress, strResultID)
            Else
                RetVal = PublicModbusTcpSock.ReadDeviceID_Extended(BusAddress, strResultID)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReadDeviceID_Extended.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Routes a report-slave-ID request, with the result text returned through strResultID.
    ''' </summary>
    Public Function MB_IntSel_ReportSlaveID(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByRef strResultID As String) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReportSlaveID(BusAddress, strResultID)
            Else
                RetVal = PublicModbusTcpSock.ReportSlaveID(BusAddress, strResultID)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReportSlaveID.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Routes a combined read-and-write request; both register ranges and both buffers are passed
    ''' through unchanged.
    ''' </summary>
    Public Function MB_IntSel_ReadAndWriteHoldingRegisters(ByVal MB_Interface As EnumInterface, ByVal BusAddress As Short, ByVal WriteFirstRegister As Integer, ByVal WriteNumberOfRegisters As Short, ByRef Write_Words() As Integer, ByVal ReadFirstRegister As Integer, ByVal ReadNumberOfRegisters As Short, ByRef Read_Words() As Integer) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_ReadAndWriteHoldingRegisters(BusAddress, WriteFirstRegister, WriteNumberOfRegisters, Write_Words, ReadFirstRegister, ReadNumberOfRegisters, Read_Words)
            Else
                RetVal = PublicModbusTcpSock.ReadAndWriteHoldingRegisters(BusAddress, WriteFirstRegister, WriteNumberOfRegisters, Write_Words, ReadFirstRegister, ReadNumberOfRegisters, Read_Words)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_ReadAndWriteHoldingRegisters.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Board Login and preset holding registers (if needed).
    ''' </summary>
    Friend Function MB_IntSel_WriteWithLogin( _
        ByVal MB_Interface As EnumInterface,
                    ByRef ModbusTcpSock As LibModbusTCP,
                    ByVal DeviceBusAddress As Short,
                    ByVal strPassword As String,
                    ByVal FirstReg As Short,
                    ByVal NumRegs As Short,
                    ByRef w_lngWords() As Integer
    ) As EnumMessageErrors

        ' Unlike the other routing functions, the TCP path uses the ModbusTcpSock argument rather
        ' than PublicModbusTcpSock, and the serial path ignores that argument.
        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_WriteWithLogin(DeviceBusAddress, strPassword, FirstReg, NumRegs, w_lngWords)
            Else
                RetVal = WriteWithLogin(ModbusTcpSock, DeviceBusAddress, strPassword, FirstReg, NumRegs, w_lngWords)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_WriteWithLogin.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Logs in to the board over the selected interface. As in MB_IntSel_WriteWithLogin, the TCP
    ''' path uses the socket passed in and the serial path ignores it.
    ''' </summary>
    Private Function MB_IntSel_BoardLogin( _
        MB_Interface As EnumInterface,
                            ByRef ModbusTcpSock As LibModbusTCP,
                            ByVal DeviceBusAddress As Short,
                            ByVal strPassword As String
    ) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_GENERIC

        Try
            ' CR-Project 1.5.0 - Started at 02/10/06

            If MB_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                RetVal = MB_RTU_BoardLogin(DeviceBusAddress, strPassword)
            Else
                RetVal = BoardLogin(ModbusTcpSock, DeviceBusAddress, strPassword)
            End If

            Return RetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MB_IntSel_BoardLogin.", True)
            Return RetVal
        End Try

    End Function
    ''' <summary>
    ''' Serial counterpart of the login-aware write. w_lngWords is passed unchanged to both write
    ''' attempts, so the retry sends the same words.
    ''' </summary>
    Friend Function MB_RTU_WriteWithLogin(ByVal DeviceBusAddress As Short, ByVal strPassword As String, ByVal FirstReg As Short, ByVal NumRegs As Short, ByRef w_lngWords() As Integer) As EnumMessageErrors

        Dim RetVal As EnumMessageErrors = EnumMessageErrors.R_ERROR_NONE

        Try
            ' Tries the write first. Login is attempted only when the device answers with
            ' exception 03 or 07, as over TCP, and then the write is retried once.
            RetVal = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
            ' If the login fails, the original exception is returned. Other errors are returned
            ' without a login attempt.
            If (RetVal = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or RetVal = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE) AndAlso MB_RTU_BoardLogin(DeviceBusAddress, strPassword) = EnumMessageErrors.R_ERROR_NONE Then
                RetVal = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
            End If

            ' With extended diagnostics enabled, every call is logged with only the first word of
            ' the buffer. False is passed as the logger's second argument here, while the
            ' exception log below passes True.
            If FlagDiagnosticExtended > 0 Then
                LibErrorLogToDiskNet2.Log("Modbus RTU - MB_RTU_WriteWithLogin: DeviceBusAddress=<" & CStr(CInt(DeviceBusAddress)) & "> FirstReg=<" & FirstReg.ToString & "> w_lngWords(0)=<" & w_lngWords(0).ToString & "> Result=<" & RetVal.ToString & ">", False)
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_WriteWithLogin", True)
        End Try

        Return RetVal

    End Function

#End Region

End Class
