' Sends a firmware image to a remote device over Modbus holding registers and then tells the
' device to switch to it. Firmware_Transfer checks that the file's firmware code fits the device,
' looks up the device in the boards descriptor through ReadFile_RWboards, and gets back the base
' register address and timing flags. It then unlocks the device, waits for the flash erase,
' optionally sends crypto parameters, and streams every memory block in frames of at most 128
' bytes. btFirmwareChange_Click opens a connection when none is active, runs Firmware_Change,
' which repeats the lookup and writes the switch command, and always closes the connection
' afterwards. Every register address here is an offset from the base returned by the lookup, and
' each lookup copies its timing flags into form-level globals.
Option Strict On
Option Explicit On
Option Infer Off


Imports RemoteWriter.modConstants
Imports RemoteWriter.modVariables
Imports RemoteWriter.modFunctions
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports LibCheckForUpdatesNet2
Imports LibErrorLoggerNet2
Imports LibXmlSettingsNet2
Imports LibLanguagesNet2
Imports RemoteWriter.RemoteWriter_Net2


Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Returns True only when no abort or user stop (blnStopTx) happened and Cnt, the number of
    ''' completed memory blocks, equals LastTransf. Any failure shows a message, colours the
    ''' transfer LED and returns False. An exception is logged and leaves the False set at the
    ''' start. When chkSendFromFirst is unchecked and the device reports a matching partial
    ''' transfer, the erase is skipped and sending resumes at the block the device names.
    ''' </summary>
    Private Function Firmware_Transfer() As Boolean
        Dim CntStill As Integer
        Dim CntData As Integer
        Dim CntWord As Integer
        Dim CntReg As Integer
        Dim CntDataTot As Integer
        Dim BlockLen As Int16
        Dim Cnt2 As Integer
        Dim CntSelTot As Integer
        Dim CntSel As Integer
        Dim bytetemp As Byte
        Dim j As Integer
        Dim FlgFwChg As Integer
        Dim FlgExit As Boolean
        Dim LastTransf As Integer
        Dim Cnt As Integer
        Dim CntFlg As Integer
        Dim ExitFwChange As Boolean
        Dim slaveID As Short
        Dim blockDataToSend As Integer
        Dim CurrAdd As ULong
        Dim Temp As ULong
        Dim FlgNewBlock As Boolean
        Dim CntDataSel As UShort
        Dim CntDataBlock As Integer
        Dim CntData2 As Integer
        Dim ModRead As Byte
        Dim CRC16 As Integer

        ' Base holding register of the update area, filled by ReadFile_RWboards. The offsets used
        ' below are +1 for the unlock, +11 for erase status, +21 for resume info, +31 for crypto,
        ' and +101 for data frames.
        Dim i32HRegUpdStartAddr As Integer = 0                  '*** 21/10/2021 *** Update Firmware via Bootloader TCP (Cell2 & Router3G)
        Dim Modbus_Err As EnumMessageErrors                     '*** 21/10/2021 *** Update Firmware via Bootloader TCP (Cell2 & Router3G)
        Dim CntFwUpdate As Integer = 0                          '*** 21/10/2021 *** Update Firmware via Bootloader TCP (Cell2 & Router3G)
        Dim strDevFunctDesc As String = String.Empty            '*** 21/10/2021 *** Update Firmware via Bootloader TCP (Cell2 & Router3G)
        ' These locals receive the lookup outputs and are copied into the matching form-level
        ' globals right after the call, so the values outlive this method.
        Dim i32_Glb_FlagRespC As Integer = 0                    '*** 30/08/2023 *** Correzione bug doppio reset finale FW Update RFM2G
        Dim i32_Glb_WTimSer As Integer = 0                      '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
        Dim i32_Glb_WTimETH As Integer = 0                      '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
        Dim i32_Glb_FlagIPChg As Integer = 99                   '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
        Dim i32_Glb_WTimSerMotx As Integer = 0
        Dim i32_Glb_WTimETHMotx As Integer = 0
        Dim bln_Glb_MOTXSupported As Boolean

        Firmware_Transfer = False
        Try
            ' ReadReg is used both to receive reads and to build writes, so each step overwrites
            ' what the previous one left. The largest frame uses entries 0 to 80 of the 301
            ' available.
            Dim ReadReg(300) As Int32
            Dim ModFWBlock(300) As Int32

            ' FlgExit gates each later stage: once any stage sets it, the stages that follow are
            ' skipped and the final branch reports failure.
            ProgressBarTransfer.Value = 0
            FlgExit = False
            If Not FlgExit Then
                '*** Verifica la compabilità tra firmware e device in base al codice numerico
                If i32_FileMot_FW_Code <> i32_Device_FW_Code And i32_FileMot_FW_Code <> i32_Device_FW_Code_Extended Then
                    ' Reached only when the file code matches neither the device code nor the
                    ' extended code. Verify_FW_Compatibility decides whether such a file may still
                    ' be written. If i32_FileMot_FW_Code_ToSimulate is non-zero when frames are
                    ' built, it replaces the file code in header register 2.
                    If Not Verify_FW_Compatibility(i32_FileMot_FW_Code, i32_Device_FW_Code, i32_FileMot_FW_Code_ToSimulate) Then
                        FlgExit = True
                        MsgBox(MsgRetrieve("frmMain.Firmware_FWCode_Different", "Attention ! Firmware Code is DIFFERENT !" & vbCrLf & "File   FW code = <" & i32_FileMot_FW_Code.ToString & ">" & vbCrLf & "Device FW code = <" & i32_Device_FW_Code.ToString & ">" & vbCrLf & "Device Extended FW code = <" & i32_Device_FW_Code_Extended.ToString & ">" & vbCrLf &
                              "You can't write a different firmware code. Operation Aborted !"), vbExclamation Or vbOKOnly)
                    Else
                        ' An accepted but different file is treated as an update of the base
                        ' device code and revision for the descriptor lookup.
                        bln_Update_Extended = False                                                             '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                        i32_Update_Fw_Code = i32_Device_FW_Code                                                 '*** 16/12/2021 *** IP fisso su modem SAT (HW2.01)
                        i32_Update_Fw_Rev = i32_Device_FW_Rev
                    End If
                Else
                    ' The extended match is tested first, so if the device's base and extended
                    ' codes are equal, the extended revision is used.
                    If i32_FileMot_FW_Code = i32_Device_FW_Code_Extended Then
                        bln_Update_Extended = True                                                              '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                        i32_Update_Fw_Code = i32_Device_FW_Code_Extended                                        '*** 16/12/2021 *** IP fisso su modem SAT (HW2.01)
                        i32_Update_Fw_Rev = i32_Device_FW_Rev_Extended
                    Else
                        bln_Update_Extended = False                                                             '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                        i32_Update_Fw_Code = i32_Device_FW_Code                                                 '*** 16/12/2021 *** IP fisso su modem SAT (HW2.01)
                        i32_Update_Fw_Rev = i32_Device_FW_Rev
                    End If
                End If
            End If
            If Not FlgExit Then
                ' The return code is 0 when the device row was found, 1 when the descriptor file
                ' is missing and 2 when the device is not in it; any other value is reported as a
                ' generic error. bytetemp is reused later as a data byte.
                bytetemp = ReadFile_RWboards(i32_Update_Fw_Code, i32_Update_Fw_Rev, strDevFunctDesc, CntFwUpdate, i32HRegUpdStartAddr, i32_Glb_FlagRespC, i32_Glb_WTimSer, i32_Glb_WTimETH, i32_Glb_FlagIPChg, i32_Glb_WTimSerMotx, i32_Glb_WTimETHMotx, bln_Glb_MOTXSupported, ui64_Glb_MemStartAddr_Cmp, i32_Glb_MemStartAddr_Low)    '*** 15/11/2020 *** CTFRWK485
                ' Publishes this device's response and timeout settings to the form-level globals.
                i32GlbFlagRespC = i32_Glb_FlagRespC             '*** 30/08/2023 *** Correzione bug doppio reset finale FW Update RFM2G
                i32GlbWTimSer = i32_Glb_WTimSer                 '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
                i32GlbWTimETH = i32_Glb_WTimETH                 '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
                i32GlbFlagIPChg = i32_Glb_FlagIPChg             '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                i32GlbWTimSerMotx = i32_Glb_WTimSerMotx
                i32GlbWTimETHMotx = i32_Glb_WTimETHMotx
                If bytetemp = 0 Then

                    ' Shows the function description of the device row that was found.
                    txtDevConn_Type.Text = strDevFunctDesc
                    ' Only a CntFwUpdate of exactly 1 allows the update; 0 or any other value
                    ' aborts.
                    If CntFwUpdate <> 1 Then
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateNotSupported", "Firmware Update NOT SUPPORTED !"), vbOKOnly)
                        FlgExit = True
                    Else
                        ' Path.GetExtension keeps the leading dot and the result is lower-cased,
                        ' so CRIPTO_FILE_EXTENSION must be the dotted lower-case form to match.
                        ' Such files are refused when the device row does not mark MOTX support.
                        If Not bln_Glb_MOTXSupported AndAlso Path.GetExtension(txtFWUpd_FileName.Text.Trim).ToLower = CRIPTO_FILE_EXTENSION Then
                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateMotxNotSupported", "This Device does NOT SUPPORT Firmware Update WITH MOTX files !"), vbOKOnly)
                            FlgExit = True
                        End If
                    End If
                Else
                    Select Case bytetemp
                        Case 1
                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorFileNotFound", "Error descriptor file <RWboards.txt> not found !" & vbCrLf & "Verify if it exists in directory : " & strPathBoardsFile & vbCrLf & "or" & vbCrLf & Application.StartupPath), vbOKOnly)
                        Case 2
                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorDevNotFound", "Device (FW Code = " & i32_Device_FW_Code.ToString & ") not found !"), vbOKOnly)
                        Case Else
                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorGeneric", "Generic Error searching in file <RWboards.txt> !"), vbOKOnly)
                    End Select
                    ' Every non-zero lookup result stops the transfer after its message.
                    FlgExit = True
                End If
            End If
            If Not FlgExit Then
                ' A block count of zero or less skips everything down to the "no firmware blocks"
                ' message at the end.
                If i32NumMemBlocks > 0 Then
                    ' Marks the start of the transfer for the elapsed-time display.
                    TimeSpan_Start = New TimeSpan(Now.Ticks)
                    LastTransf = 0
                    ' LastTransf counts memory blocks, not frames. The bar maximum is LastTransf +
                    ' 1 because the erase stage takes one step before any frame is sent, while
                    ' each successful frame adds one more step, capped at the maximum.
                    LastTransf = MemFwBlock.Length
                    lblTransferCnt.Text = "0 / " & LastTransf.ToString
                    ProgressBarTransfer.Maximum = LastTransf + 1
                    ProgressBarTransfer.Enabled = True
                    ' CShort throws on non-numeric or out-of-range text; that exception is caught
                    ' by the outer handler and the method returns False.
                    slaveID = CShort(txtMBAddr.Text)
                    ' True means a full restart with erase. It becomes False only when the device
                    ' reports a resumable transfer.
                    ExitFwChange = True
                    CntFlg = 0
                    If chkSendFromFirst.Checked = False Then
                        ' Reads four registers from base+21; the code treats the third as the
                        ' device's stored block total and the fourth as the 1-based number of the
                        ' next block. Example: with LastTransf = 40, a total of 40 and a next
                        ' block of 17, CntFlg becomes 17, the bar is set to 16, and sending later
                        ' restarts at block index 16. A device total of 1 or less, or one that
                        ' differs from LastTransf, leaves a full restart.
                        Modbus_Err = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 21, 4, ReadReg)
                        If Modbus_Err = 0 AndAlso ReadReg(2) > 1 And LastTransf = ReadReg(2) Then
                            CntFlg = ReadReg(3)
                            ' A next-block number of 1 means nothing useful was stored, so the
                            ' erase still runs.
                            If CntFlg > 1 Then
                                ExitFwChange = False
                                ProgressBarTransfer.Value = CntFlg - 1
                            End If
                        End If
                    End If
                    ' Two fixed values are written at base+1 on both the restart and the resume
                    ' path. This write must succeed before anything else is sent, and a failure
                    ' ends the method with a hint about a serial-port password.
                    ReadReg(0) = 61861
                    ReadReg(1) = 900
                    Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 1, CInt(2), ReadReg)
                    If Modbus_Err <> 0 Then
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorWritingHReg", "Communication Error. Please Verify if there are password on device serial port and retry." & vbCrLf & "(Error <" & Modbus_Err.ToString & "> writing Hreg <" & CStr(i32HRegUpdStartAddr + 1) & ">)"), vbExclamation Or vbOKOnly)
                        '*************************************************************************************************
                        Pic_Led_Transfer.BackColor = ColorNotPassed
                        Pic_Led_Transfer.Update()
                        Thread.Sleep(50)
                        Firmware_Transfer = False
                        Exit Function
                    Else
                        '*************************************************************************************************
                        If ExitFwChange Then
                            ' For a full restart the same two values are rewritten with eight
                            ' zeros and a final 1, eleven registers in all, and the device then
                            ' reports erase progress at base+11.
                            ReadReg(0) = 61861
                            ReadReg(1) = 900
                            ReadReg(2) = 0
                            ReadReg(3) = 0
                            ReadReg(4) = 0
                            ReadReg(5) = 0
                            ReadReg(6) = 0
                            ReadReg(7) = 0
                            ReadReg(8) = 0
                            ReadReg(9) = 0
                            ReadReg(10) = 1
                            Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 1, CInt(11), ReadReg)
                            If Modbus_Err = 0 Then
                                ' CntSel counts consecutive failed status reads. i32CntSecond is
                                ' the erase timeout measure compared with the 60-step bar; it is
                                ' reset here and not advanced inside this method.
                                CntSel = 0
                                i32CntSecond = 0
                                ProgressBar_FlashErase.Maximum = 60
                                ProgressBar_FlashErase.Value = 0
                                ProgressBar_FlashErase.Refresh()
                                ' Gives the device half a second before the first status read.
                                Threading.Thread.Sleep(500)
                                Do
                                    ' The status value is read as follows: below 2 means no flash,
                                    ' 2 means erasing, 3 means done, and anything higher is an
                                    ' erase error. Only 3 lets the transfer go on.
                                    Modbus_Err = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 11, 1, ReadReg)
                                    If Modbus_Err = 0 Then
                                        CntSel = 0
                                        j = ReadReg(0)

                                        ' Simulation forces status 2 until i32CntSecond reaches
                                        ' 12, then 3, so no real erase status is needed.
                                        If chkSimulateFlashErase.Checked Then
                                            If i32CntSecond < 12 Then
                                                j = 2
                                            Else
                                                j = 3
                                            End If
                                        End If
                                        If j < 2 Then
                                            Pic_Led_EraseFlash.BackColor = ColorNotPassed
                                            Pic_Led_EraseFlash.Update()
                                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_BulkNotSupported", "Flash NOT FOUND !"), vbOKOnly)
                                            FlgExit = True
                                        ElseIf j = 2 Then
                                            ' While i32CntSecond is at most 60, the bar follows it
                                            ' and the status is polled every 500 ms; once it
                                            ' passes 60, the erase is treated as timed out.
                                            If ProgressBar_FlashErase.Maximum >= i32CntSecond Then
                                                ProgressBar_FlashErase.Value = i32CntSecond
                                                ProgressBar_FlashErase.Refresh()
                                                Elapsed_Time_Update()
                                                Thread.Sleep(500)
                                            Else
                                                Pic_Led_EraseFlash.BackColor = ColorNotPassed
                                                Pic_Led_EraseFlash.Update()
                                                MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_BulkTimeout", "Flash Erase TIMEOUT !"), vbOKOnly)
                                                FlgExit = True
                                            End If
                                        ElseIf j = 3 Then
                                            Pic_Led_EraseFlash.BackColor = ColorPassed
                                            Pic_Led_EraseFlash.Update()
                                            ProgressBar_FlashErase.Value = ProgressBar_FlashErase.Maximum
                                            ProgressBar_FlashErase.Refresh()
                                        Else
                                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_BulkErr", "Flash Erase Error !"), vbOKOnly)
                                            FlgExit = True
                                        End If
                                    Else
                                        ' A failed read sets j to 0 so the loop keeps polling. It
                                        ' is retried up to three times, 2 s apart, and the fourth
                                        ' consecutive failure aborts; any good read resets the
                                        ' count.
                                        j = 0
                                        CntSel = CntSel + 1
                                        If CntSel > 3 Then
                                            FlgExit = True
                                        Else
                                            Thread.Sleep(2000)
                                        End If
                                    End If
                                Loop While j < 3 And Not FlgExit And Not blnStopTx
                            Else
                                ' If the eleven-register write fails, the erase is never polled
                                ' and the method ends as failed.
                                FlgExit = True
                            End If
                            ' Covers both an abort and a user stop during the erase. A resumed
                            ' transfer never reaches this block, so it skips both the erase and
                            ' the crypto setup.
                            If FlgExit Or blnStopTx Then
                                Pic_Led_EraseFlash.BackColor = ColorNotPassed
                                Pic_Led_EraseFlash.Update()
                                Firmware_Transfer = False
                                Exit Function
                            End If
                            '*************************************************************************************************
                            If Crypto_Algorithm > 0 Then
                                ' The register at base+31 is read as a capability mask: algorithm
                                ' 1 needs bit 0 and algorithm 2 needs bit 1. Any other positive
                                ' algorithm value skips the check.
                                Modbus_Err = MB_IntSel_ReadHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 31, 1, ReadReg)
                                If Modbus_Err <> 0 Then
                                    MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorReading31", "Communication error"), vbOKOnly)
                                    Pic_Led_Transfer.BackColor = ColorNotPassed
                                    Pic_Led_Transfer.Update()
                                    Thread.Sleep(50)
                                    Firmware_Transfer = False
                                    Exit Function
                                Else
                                    Select Case Crypto_Algorithm
                                        Case 1
                                            If (ReadReg(0) And 1) = 0 Then
                                                MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_CryptoNotSupported", "Cryptography not supported by the device"), vbOKOnly)
                                                Pic_Led_Transfer.BackColor = ColorNotPassed
                                                Pic_Led_Transfer.Update()
                                                Thread.Sleep(50)
                                                Firmware_Transfer = False
                                                Exit Function
                                            End If
                                        Case 2
                                            If (ReadReg(0) And 2) = 0 Then
                                                MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_CryptoNotSupported", "Cryptography not supported by the device"), vbOKOnly)
                                                Pic_Led_Transfer.BackColor = ColorNotPassed
                                                Pic_Led_Transfer.Update()
                                                Thread.Sleep(50)
                                                Firmware_Transfer = False
                                                Exit Function
                                            End If
                                    End Select
                                    ' Builds 17 registers: the algorithm number, then eight words
                                    ' from Crypto_MD5 and eight from Crypto_AES_First. Each word
                                    ' puts byte 2j+1 in the high half and byte 2j in the low half,
                                    ' so bytes 0x12 at index 0 and 0x34 at index 1 give 0x3412.
                                    ReadReg(0) = Crypto_Algorithm
                                    For j = 0 To 7
                                        ReadReg(j + 1) = Crypto_MD5(j * 2 + 1)
                                        ReadReg(j + 1) = CInt(ReadReg(j + 1)) << 8
                                        ReadReg(j + 1) = CInt(ReadReg(j + 1)) Or CInt(Crypto_MD5(j * 2 + 0))
                                        ReadReg(j + 9) = Crypto_AES_First(j * 2 + 1)
                                        ReadReg(j + 9) = CInt(ReadReg(j + 9)) << 8
                                        ReadReg(j + 9) = CInt(ReadReg(j + 9)) Or CInt(Crypto_AES_First(j * 2 + 0))
                                    Next
                                    ' Writes the 17 registers starting at base+31, overwriting the
                                    ' capability register just read.
                                    Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 31, CInt(17), ReadReg)
                                    If Modbus_Err <> 0 Then
                                        MsgBox(MsgRetrieve("TODO", "Communication error"), vbOKOnly)
                                        Pic_Led_Transfer.BackColor = ColorNotPassed
                                        Pic_Led_Transfer.Update()
                                        Thread.Sleep(50)
                                        Firmware_Transfer = False
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Reached after a successful erase or directly on resume; the single increment
                    ' accounts for the erase step reserved in the bar maximum.
                    If Not FlgExit And Not blnStopTx Then
                        ProgressBarTransfer.Value += 1
                        ProgressBarTransfer.Refresh()
                        Cnt = 0
                        CntSelTot = 0
                        '*************************************************************************************************
                        If CntFlg > 0 Then
                            CntSelTot = CntFlg - 1
                            Cnt = CntFlg - 1
                        End If
                        Cnt2 = 0
                        ' CntFlg is reused from here on as the count of consecutive failed writes
                        ' of the current frame.
                        CntFlg = 0
                        FlgFwChg = 0
                        ' Each pass sends one memory block. CntData walks that block's bytes
                        ' across all of its frames and is reset only when a new block starts.
                        For CntStill = CntSelTot To i32NumMemBlocks - 1
                            ' blockDataToSend holds the bytes still to frame, and CurrAdd holds
                            ' the device address of the next frame.
                            blockDataToSend = MemFwBlock(CntStill).ui32NumBytes
                            CurrAdd = MemFwBlock(CntStill).ui64MemStartAddr
                            FlgNewBlock = True
                            CntData = 0
                            CntDataSel = 0
                            Do
                                ' A new frame is built only after the previous one succeeded. On a
                                ' retry FlgNewBlock is False, so ReadReg still holds the same
                                ' frame and it is resent unchanged.
                                If FlgNewBlock Then
                                    CntDataBlock = 0
                                    ' Blocks are cut into 128-byte frames plus a remainder, so a
                                    ' 300-byte block goes out as frames of 128, 128 and 44 bytes.
                                    If blockDataToSend > 128 Then
                                        CntDataSel += 1US
                                        If CntDataSel > 1 Then
                                            CntDataSel = 0
                                        End If
                                        CntDataBlock = 128
                                        blockDataToSend -= 128
                                    Else
                                        CntDataBlock = blockDataToSend
                                        blockDataToSend = 0
                                        CntDataSel = 0
                                    End If
                                    ' A block with zero bytes builds no frame and never advances
                                    ' Cnt, so if it is the last block the final count check does
                                    ' not see Cnt = LastTransf.
                                    If CntDataBlock > 0 Then
                                        ' FlgFwChg is set once Cnt + 1 reaches LastTransf and is
                                        ' never cleared, so every frame sent after that point
                                        ' carries 1 in header register 8. Because Cnt becomes
                                        ' CntStill + 1 after any successful frame, later frames of
                                        ' the same block already compute Cnt + 1 as CntStill + 2.
                                        If Cnt + 1 >= LastTransf Then
                                            FlgFwChg = 1
                                        End If
                                        ' The header layout is: 0 identifier, 1 version, 2
                                        ' firmware code, 3 file revision, 4 block count, 5 block
                                        ' index, 6 total, 7 sequence number, 8 final flag, 9 to 11
                                        ' zero, 12 checksum, 13 and 14 address words, 15 byte
                                        ' count. Data words start at 16.
                                        ReadReg(0) = FW_PACKET_IDENTIFIER
                                        ReadReg(1) = FW_PACKET_VERSION
                                        If i32_FileMot_FW_Code_ToSimulate = 0 Then
                                            ReadReg(2) = i32_FileMot_FW_Code
                                        Else
                                            ReadReg(2) = i32_FileMot_FW_Code_ToSimulate
                                        End If

                                        ReadReg(3) = i32_FileMot_FW_Rev
                                        ReadReg(4) = i32NumMemBlocks
                                        ReadReg(5) = CntStill
                                        ReadReg(6) = LastTransf
                                        ReadReg(7) = Cnt + 1
                                        ReadReg(8) = FlgFwChg
                                        ReadReg(9) = 0
                                        ReadReg(10) = 0
                                        ReadReg(11) = 0
                                        ReadReg(12) = 0
                                        ' The address is split into a high part (shifted right by
                                        ' 16 with no mask) and the low 16 bits. For example,
                                        ' 0x08012000 gives 0x0801 and 0x2000. CInt overflows if
                                        ' the shifted value exceeds Int32.
                                        Temp = CurrAdd
                                        Temp = Temp >> 16
                                        ReadReg(13) = CInt(Temp)
                                        Temp = CurrAdd
                                        Temp = Temp And &HFFFFUL
                                        ReadReg(14) = CInt(Temp)
                                        ReadReg(15) = CntDataBlock
                                        ' The word count is the byte count rounded up: 44 bytes
                                        ' give 22 words and 45 give 23. Each word holds the
                                        ' earlier byte in its high half, so 0xAB then 0xCD give
                                        ' 0xABCD.
                                        CntDataTot = CInt(Fix((CntDataBlock + 1) / 2))
                                        For CntWord = 0 To CntDataTot - 1
                                            bytetemp = MemFwBlock(CntStill).byMemVal(CntData)
                                            CntData += 1
                                            CntData2 = MemFwBlock(CntStill).byMemVal.Length
                                            ' When the second byte of a pair lies past the end of
                                            ' byMemVal, 0xFF fills the low half. Since frames are
                                            ' cut at 128 bytes, only a block's last frame can have
                                            ' an odd length.
                                            If CntData < CntData2 Then
                                                ModRead = MemFwBlock(CntStill).byMemVal(CntData)
                                            Else
                                                ModRead = &HFF
                                            End If
                                            CntData += 1
                                            CntData2 = bytetemp
                                            CntData2 = CntData2 << 8
                                            CntData2 += ModRead
                                            ReadReg(16 + CntWord) = CntData2
                                        Next
                                        ' BlockLen is the 16 header registers plus the data words,
                                        ' not yet counting the trailer.
                                        BlockLen = CShort(CntDataTot + 16)
                                        ' The checksum is the plain sum of registers 13 up to the
                                        ' last data word (address, length and data), plus one,
                                        ' kept to 16 bits, and it is stored in register 12.
                                        ' Example: address words 0 and 0x1000, length 2 and data
                                        ' word 0x0102 give 0x1000 + 2 + 0x0102 + 1 = 0x1105.
                                        CRC16 = 0
                                        For CntReg = 13 To BlockLen - 1
                                            CRC16 += ReadReg(CntReg)
                                        Next
                                        CRC16 += 1
                                        CRC16 = CRC16 And &HFFFF
                                        ReadReg(12) = CRC16
                                        ' The trailer word FW_PACKET_ENDID goes right after the data, and
                                        ' BlockLen then grows by one to include it. For a full
                                        ' 128-byte block this gives 16 header registers, 64 data
                                        ' registers and 1 trailer, so 81 registers are written.
                                        ReadReg(BlockLen) = FW_PACKET_ENDID
                                        BlockLen += 1S
                                        For CntReg = 0 To BlockLen
                                            ModFWBlock(CntReg) = ReadReg(CntReg)
                                        Next
                                    End If
                                End If
                                ' The frame is written at base+101 as BlockLen registers,
                                ' including the trailer.
                                If CntDataBlock > 0 Then
                                    Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 101, BlockLen, ReadReg)
                                    '*************************************************************************************************
                                    If Modbus_Err = 0 Then
                                        ' On success the next frame's address moves on by the
                                        ' bytes just sent, Cnt becomes the number of blocks
                                        ' started so far, and the consecutive-failure count
                                        ' restarts.
                                        CurrAdd += CULng(CntDataBlock)
                                        Cnt = CntStill + 1
                                        FlgNewBlock = True
                                        CntFlg = 0
                                        lblTransferCnt.Text = Cnt.ToString & " / " & LastTransf.ToString
                                        lblTransferCnt.Refresh()
                                        Elapsed_Time_Update()
                                        If ProgressBarTransfer.Maximum > ProgressBarTransfer.Value Then
                                            ProgressBarTransfer.Value += 1
                                        End If
                                        ' Adds a 5 ms gap between frames unless the USB option is
                                        ' checked.
                                        If Not ChkUSB.Checked Then
                                            Thread.Sleep(5)  '*************************************************************************************************
                                        End If
                                    Else
                                        ' Every failed write first waits 200 ms. A Modbus
                                        ' slave-device-failure exception ends the transfer at
                                        ' once, because the device reports that the block was not
                                        ' stored.
                                        Thread.Sleep(200)
                                        If Modbus_Err = EnumMessageErrors.R_EXCEP_04_SLAVE_DEVICE_FAILURE Then
                                            FlgExit = True
                                            MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_Device_Failure", "Aborted ! Block not written in Flash!"), vbOKOnly)
                                        Else
                                            ' Other errors resend the same frame. The first two
                                            ' retries wait 1500 ms and the later ones 1000 ms, and
                                            ' the eleventh consecutive failure aborts.
                                            FlgNewBlock = False
                                            Cnt2 = Cnt2 + 1
                                            CntFlg = CntFlg + 1

                                            'riprova

                                            If CntFlg > 10 Then

                                                FlgExit = True

                                                MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ManyErrors", "Aborted ! Errors in communication!"), vbOKOnly)
                                            Else
                                                If CntFlg > 2 Then
                                                    Thread.Sleep(1000)
                                                Else
                                                    Thread.Sleep(1500)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' With no bytes in this frame, the frame is marked done so the
                                    ' loop condition can end the block.
                                    FlgNewBlock = True
                                End If
                            ' A block longer than 128 bytes goes on with its next frame.
                            Loop While (FlgNewBlock = False Or blockDataToSend > 0) And Not FlgExit And Not blnStopTx
                            ' An abort or a user stop leaves the block loop without touching the
                            ' remaining blocks.
                            If FlgExit Or blnStopTx Then
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' Reached when i32NumMemBlocks is zero or negative; the transfer fails before
                    ' anything is written to the device.
                    MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_noblocks", "Attention ! No firmware blocks to transfer."), vbOKOnly)
                    Pic_Led_Transfer.BackColor = ColorNotPassed
                    Pic_Led_Transfer.Update()
                    Thread.Sleep(50)
                    Firmware_Transfer = False
                    Exit Function
                End If
            End If
            ' There are three outcomes: all blocks counted gives a green LED and True; finishing
            ' without an abort but with a count mismatch gives yellow and False; an abort or stop
            ' gives red and False.
            If Not FlgExit And Not blnStopTx Then
                If Cnt = LastTransf Then
                    Pic_Led_Transfer.BackColor = ColorPassed
                    Pic_Led_Transfer.Update()
                    ProgressBarTransfer.Value = ProgressBarTransfer.Maximum
                    ProgressBarTransfer.Refresh()
                    Elapsed_Time_Update()
                    Thread.Sleep(200)
                    Firmware_Transfer = True
                Else
                    Pic_Led_Transfer.BackColor = ColorYellow
                    Pic_Led_Transfer.Update()
                    Elapsed_Time_Update()
                    Thread.Sleep(50)
                    Firmware_Transfer = False
                End If
            Else
                Pic_Led_Transfer.BackColor = ColorNotPassed
                Pic_Led_Transfer.Update()
                Thread.Sleep(50)
                Firmware_Transfer = False
            End If
        Catch ex As Exception
            ' Only the method name is logged, and the function returns the False set at the start.
            LibErrorLogToDiskNet2.Log("Firmware_Transfer.", True)
        End Try
    End Function

    ''' <summary>
    ''' Only a Yes answer proceeds; No or Cancel sets Result so no error box appears. Retcode
    ''' records how far the handler got, and that point is written to the error log. After
    ''' Firmware_Change the connection is closed whether this handler opened it or found it already
    ''' open.
    ''' </summary>
    Private Sub btFirmwareChange_Click(sender As Object, e As EventArgs) Handles btFirmwareChange.Click
        Dim Result As Boolean = False
        Dim Retcode As Integer
        Dim strErr As String = String.Empty

        Retcode = 0
        Try
            If MsgBox("Remote device will overwrite the actual firmware release with the firmware storeed in the Mass Storage Memory. Are you sure you want to proceed ?", vbYesNoCancel) = vbYes Then
                Retcode = 1
                If blnConnectionActive = False Then
                    ' The committed flag is set before OpenBoardConnection is called.
                    blnCommunicationCommitted = True                                                '*** 03/10/2023 *** Gestione open connessione soltanto una volta
                    blnConnectionActive = OpenBoardConnection()
                    If blnConnectionActive Then
                        '*************************************************************************************************
                        Pic_Connection.Image = My.Resources.Connect_50_red
                        Retcode = 2
                    End If
                Else
                    Retcode = 3
                End If

                If blnConnectionActive Then
                    Pic_Led_Connect.BackColor = ColorPassed
                    Pic_Led_Connect.Update()
                    Thread.Sleep(500)

                    Retcode = 4
                    ' True makes Firmware_Change resend the unlock registers before the switch
                    ' command.
                    Dim blnFwChanged As Boolean = Firmware_Change(True)
                    Retcode = 5
                    ' The connection is closed and the polling timers are stopped regardless of
                    ' the result of Firmware_Change.
                    CloseBoardConnection()

                    blnConnectionActive = False

                    Pic_Connection.Image = My.Resources.Connect_50_high_green
                    TimerBoardInterrogation.Enabled = False
                    TimerSerialPort.Enabled = False
                    Pic_Led_Connect.BackColor = ColorNotExecuted
                    Pic_Led_Connect.Update()
                    Retcode = 6
                    ' Pauses 1.5 s after closing before reporting the outcome.
                    Thread.Sleep(1500)
                    If blnFwChanged Then
                        MsgBox("Firmware Change Started correctly", vbOKOnly)
                        Result = True
                        Retcode = 7
                    End If
                Else
                    ' If the connection could not be opened, Result stays False and the error box
                    ' appears with an empty message.
                    Pic_Led_Connect.BackColor = ColorNotPassed
                End If
            Else
                Result = True
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btFirmwareChange_Click. (Point:" & Retcode.ToString & "). ErrorMessage:" & ex.Message, True)
            strErr = ex.Message
        End Try
        If Not Result Then
            MsgBox("FirmwareChange error: " & strErr, vbExclamation)
        End If
    End Sub

    ''' <summary>
    ''' Writes the same two unlock values at base+1 that Firmware_Transfer sends, using the base
    ''' address the caller supplies. Its result stays False on every path, and the write's error
    ''' code is not passed back.
    ''' </summary>
    Public Function Modbus_Flash_Write_Enable(ByVal i32HRegUpdStartAddr As Integer) As Boolean
        Dim ReadReg(300) As Int32

        Modbus_Flash_Write_Enable = False '*** 10/11/2023 ***
        Try
            Dim slaveID As Short                                                                         '*** 27/05/2023 *** V41 delay user
            ' A bad address text makes CShort throw; the exception is logged and the method
            ' returns False.
            slaveID = CShort(txtMBAddr.Text)

            ReadReg(0) = 61861
            ReadReg(1) = 900

            MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 1, CInt(2), ReadReg)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Flash_Write_Enable.", True)                                                     '*** 10/11/2023 ***
        End Try
    End Function

    ''' <summary>
    ''' Asks the device to switch to the transferred firmware by writing two fixed values at
    ''' base+201. It reports success according to the error code that write returns, judged by the
    ''' device's response flag. It repeats the descriptor lookup and support checks of
    ''' Firmware_Transfer, but without the compatibility check, so a file matching neither device
    ''' code is looked up under the base code. Every failure returns False, and an exception is
    ''' logged and also returns False.
    ''' </summary>
    Public Function Firmware_Change(ByVal blnResendFlashWriteEnable As Boolean) As Boolean
        Dim Result As Boolean = False
        Dim ModRegAdd(300) As Int32                                                                                         '*** 30/04/2024 ***
        Dim slaveID As Short                                                                                                '*** 27/05/2023 *** V41 delay user
        Dim Modbus_Err As EnumMessageErrors
        Dim FlgExit As Boolean = False
        Dim bytetemp As Byte
        Dim strDevFunctDesc As String = String.Empty
        Dim CntFwUpdate As Integer = 0
        Dim i32HRegUpdStartAddr As Integer = 0
        Dim i32_Glb_FlagRespC As Integer = 0
        Dim i32_Glb_WTimSer As Integer = 0
        Dim i32_Glb_WTimETH As Integer = 0
        Dim i32_Glb_FlagIPChg As Integer = 99
        Dim i32_Glb_WTimSerMotx As Integer = 0                                                                              '*** 30/04/2024 ***
        Dim i32_Glb_WTimETHMotx As Integer = 0                                                                              '*** 30/04/2024 ***
        Dim bln_Glb_MOTXSupported As Boolean                                                                                '*** 30/04/2024 ***

        Firmware_Change = Result
        Try
            ' The extended code and revision are used only when the file code equals the device's
            ' extended code.
            If i32_FileMot_FW_Code = i32_Device_FW_Code_Extended Then
                bln_Update_Extended = True                                                                                  '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                i32_Update_Fw_Code = i32_Device_FW_Code_Extended                                                            '*** 16/12/2021 *** IP fisso su modem SAT (HW2.01)
                i32_Update_Fw_Rev = i32_Device_FW_Rev_Extended
            Else
                bln_Update_Extended = False                                                                                 '*** 15/12/2021 *** IP Fisso su Modem SAT (HW2.01) per Fw Update DIGIWS3G/CELL2/RFM2G
                i32_Update_Fw_Code = i32_Device_FW_Code                                                                     '*** 16/12/2021 *** IP fisso su modem SAT (HW2.01)
                i32_Update_Fw_Rev = i32_Device_FW_Rev
            End If

            ' The same lookup as in Firmware_Transfer refreshes the form-level timing and response
            ' globals for the current device.
            bytetemp = ReadFile_RWboards(i32_Update_Fw_Code, i32_Update_Fw_Rev, strDevFunctDesc, CntFwUpdate, i32HRegUpdStartAddr, i32_Glb_FlagRespC, i32_Glb_WTimSer, i32_Glb_WTimETH, i32_Glb_FlagIPChg, i32_Glb_WTimSerMotx, i32_Glb_WTimETHMotx, bln_Glb_MOTXSupported, ui64_Glb_MemStartAddr_Cmp, i32_Glb_MemStartAddr_Low)   '*** 15/11/2020 *** CTFRWK485
            i32GlbFlagRespC = i32_Glb_FlagRespC                                                                             '*** 30/08/2023 *** Correzione bug doppio reset finale FW Update RFM2G
            i32GlbWTimSer = i32_Glb_WTimSer                                                                                 '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
            i32GlbWTimETH = i32_Glb_WTimETH                                                                                 '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su moxa
            i32GlbFlagIPChg = i32_Glb_FlagIPChg
            i32GlbWTimSerMotx = i32_Glb_WTimSerMotx                                                                         '*** 30/04/2024 ***
            i32GlbWTimETHMotx = i32_Glb_WTimETHMotx                                                                         '*** 30/04/2024 ***


            If bytetemp = 0 Then
                ' Only a CntFwUpdate of exactly 1 continues, and MOTX files are refused when the
                ' device row lacks support for them.
                If CntFwUpdate <> 1 Then
                    MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateNotSupported", "This device don't support Firmware Update with RemoteWriter !"), vbExclamation)
                    FlgExit = True
                Else
                    If Not bln_Glb_MOTXSupported AndAlso Path.GetExtension(txtFWUpd_FileName.Text.Trim).ToLower = CRIPTO_FILE_EXTENSION Then
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_FWUpdateMotxNotSupported", "This Device does NOT SUPPORT Firmware Update WITH MOTX files !"), vbOKOnly)
                        FlgExit = True
                    End If
                End If
            Else
                ' Any non-zero lookup result shows its message and ends with False.
                Select Case bytetemp
                    Case 1
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorFileNotFound", "Error descriptor file <RWboards.txt> not found !" & vbCrLf & "Verify if it exists in directory : " & strPathBoardsFile & vbCrLf & "or" & vbCrLf & Application.StartupPath), vbOKOnly)
                    Case 2
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorDevNotFound", "Device (FW Code = " & i32_Device_FW_Code.ToString & ") not found !"), vbOKOnly)
                    Case Else
                        MsgBox(MsgRetrieve("frmMain.Firmware_Transfer_ErrorGeneric", "Generic Error searching in file <RWboards.txt> !"), vbOKOnly)
                End Select
                FlgExit = True
            End If
            If Not FlgExit Then

                slaveID = CShort(txtMBAddr.Text)
                ' When requested, the unlock pair is resent first. If that write fails, the method
                ' returns False without showing a message.
                If blnResendFlashWriteEnable Then
                    ModRegAdd(0) = 61861
                    ModRegAdd(1) = 900
                    Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 1, CInt(2), ModRegAdd)
                    If Modbus_Err <> 0 Then
                        FlgExit = True
                    End If
                End If

                If Not FlgExit Then
                    ModRegAdd(0) = 61441                                                                                    '*** 30/04/2024 ***
                    ModRegAdd(1) = 61442                                                                                    '*** 30/04/2024 ***

                    ' The switch command is two fixed values at base+201; how its error code is
                    ' judged depends on the device code and the response flag.
                    Modbus_Err = MB_IntSel_PresetHoldingRegisters(Modbus_Interface, slaveID, i32HRegUpdStartAddr + 201, CInt(2), ModRegAdd)          '*** 30/04/2024 ***

                    ' The device codes listed here take precedence over the response flag and use
                    ' i32_Device_FW_Code even for an extended update. They count as success only
                    ' when the write times out or gets no response.
                    Select Case i32_Device_FW_Code
                        Case 200, 230, 235, 241, 288, 351                                                                   '*** 30/04/2024 ***
                            If Modbus_Err <> 0 AndAlso (Modbus_Err = EnumMessageErrors.R_ERROR_TIMEOUT Or Modbus_Err = EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE) Then    '*** 30/08/2023 ***
                                Result = True
                            End If

                        Case Else
                            ' Flag 0 counts any outcome of the write as success, flag 1 needs a
                            ' clean write, and flag 2 needs a timeout or no response. Any other
                            ' flag value returns False.
                            If i32_Glb_FlagRespC = 0 Then

                                Result = True

                            ElseIf i32_Glb_FlagRespC = 1 Then                                                           '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su modem moxa

                                If Modbus_Err = 0 Then
                                    '*** OK
                                    Result = True
                                End If

                            ElseIf i32_Glb_FlagRespC = 2 Then                                                           '*** 05/02/2024 *** Timeout su chiusura connessione per change FW su modem TCP (MBTCP)

                                If Modbus_Err <> 0 Then
                                    If Modbus_Err = EnumMessageErrors.R_ERROR_TIMEOUT Or Modbus_Err = EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE Then
                                        '*** OK
                                        Result = True
                                    End If
                                End If

                            End If
                    End Select

                End If
            End If
            ' The result is set only here, so an exception thrown earlier leaves the False
            ' assigned at the start.
            Firmware_Change = Result

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Firmware_Change.", True)
        End Try
    End Function

    ''' <summary>
    ''' Disables Verify, enables Stop and clears blnStopTx before starting. If FirmwareVerify_Start
    ''' returns False, the buttons are restored and FirmwareVerify_Stop is called; on True they are
    ''' left as set here.
    ''' </summary>
    Private Sub btVerify_Click(sender As Object, e As EventArgs) Handles btVerify.Click
        Try
            btStopVerify.Enabled = True
            btVerify.Enabled = False
            blnStopTx = False
            If Not FirmwareVerify_Start() Then
                btStopVerify.Enabled = False
                btVerify.Enabled = True
                FirmwareVerify_Stop()
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btVerify_Click.", True)
        End Try
    End Sub

End Class
