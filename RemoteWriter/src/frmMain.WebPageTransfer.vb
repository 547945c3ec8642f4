' Sends a prepared web-page file to a board over Modbus holding registers, and also reads a few
' bytes back from the board's flash. The send runs as a fixed sequence on one freshly opened link:
' handshake writes, a flash erase polled until done, a start frame with sizes, versions and
' checksums, data packets of up to 128 bytes, four file-table frames, an end frame, a reset write,
' and a poll of the board's transfer status. Each phase runs only while no earlier phase failed
' and blnStopTx is clear. The phases share the form's connection flag, the i32CntSecond counter
' used for timeouts, and the global file-size and file-table arrays. The flash read reuses the
' connection if it is already open and shows the bytes in hex.
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32
Imports clsCheckForUpdates
Imports clsLanguages
Imports clsXmlSettings
Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' ''' serial timeout in milli seconds *****************************************************************************







    Private Function SendFile_WebPage() As Boolean
        ' Only one line sets blnVal to True: the one reached when the board reports transfer
        ' status 10. Every other path returns False, so the caller gets True only for a transfer
        ' the board confirmed.
        Dim blnVal As Boolean = False

        Try
            Dim b_arr_FileToSend() As Byte
            Dim str_FullPathFileToSend As String
            Dim u32_Count As UInt32
            Dim u32_CheckFileSize As UInt32
            ' i32_Buff is the single frame buffer for every write and the target of every read, so
            ' each phase rewrites the words it sends. Data packets use indices up to 82.
            Dim i32_Buff(0 To 300) As Int32, i32_buff_FileR8bit(300) As Int32
            Dim i16_Addr, i16_Numregs As Short
            Dim i32_reg_addr As Integer, i32_cmd_base As Integer
            Dim i32_idx As Integer, i32_idx_1 As Integer, i32_ret_val As Integer
            Dim i32_packet_count As Integer, i32_cntr As Integer
            Dim i32_Buff_FileRead As Integer
            Dim i32_n_pack_i As Integer, i32_tot_pack As Integer, i32_packet_checksum_16 As Integer, i32_sum16 As Integer
            Dim i32_last_packet As Integer, i32_block_complete As Integer, i32_block_num As Integer, i32_prev_block_num As Integer
            Dim i32_fat_block As Integer
            Dim _version(4) As Int16
            Dim versionNumber() As String
            Dim i16_idx As Int16
            Dim u32_n_pack_i As UInt32, u32_tot_pack As UInt32, u32_Temp As UInt32
            ' blnCommunicationError collects failures from all phases; each later phase checks it
            ' together with blnStopTx before running.
            Dim blnCommunicationError As Boolean = False

            ' The list box is only checked for being non-empty. The bytes sent come from
            ' FILE_WEB_PAGE_TO_SEND in the startup folder, not from the list items.
            If ListBox_WebFiles.Items.Count = 0 Then
                MsgBox("Nessun File da caricare !", MsgBoxStyle.Exclamation)
                Return (blnVal)
            End If

            str_FullPathFileToSend = Path.Combine(Application.StartupPath, FILE_WEB_PAGE_TO_SEND)
            If Not System.IO.File.Exists(str_FullPathFileToSend) Then
                MsgBox("Errore file inesistente o non creato!", MsgBoxStyle.Exclamation)
                Return (blnVal)
            End If

            b_arr_FileToSend = File.ReadAllBytes(str_FullPathFileToSend)
            u32_CheckFileSize = CType(b_arr_FileToSend.Length, UInt32)
            ' Files under 10 bytes are rejected here, so the code below never sees an empty file.
            If u32_CheckFileSize < 10 Then
                MsgBox("Errore lunghezza file inferiore al limite !", MsgBoxStyle.Exclamation)
                Return (blnVal)
            End If

            ' u32_n_pack_i is the size divided by WEB_PACK_TX_LEN, rounded up. For example, 1000
            ' bytes with a length of 128 give 7 whole packets and a remainder of 104, so 8. The
            ' data loop below fills at most 64 words (registers 18 to 81), which is 128 bytes per
            ' packet.
            u32_n_pack_i = 0
            ' This guard and the next one always pass, because the size is already known to be at
            ' least 10.
            If u32_CheckFileSize > 0 Then
                u32_n_pack_i = CType((u32_CheckFileSize \ WEB_PACK_TX_LEN), UInt32)
                u32_Temp = CType((u32_CheckFileSize Mod WEB_PACK_TX_LEN), UInt32)
                If u32_Temp > 0 Then
                    u32_n_pack_i += 1
                End If
            End If

            ' u32_tot_pack is the same rounded-up count for WEB_PACK_MEM_LEN. It is only reported
            ' to the board in the start, data and end frames; it does not decide how the file is
            ' split.
            u32_tot_pack = 0
            If u32_CheckFileSize > 0 Then
                u32_tot_pack = CType((u32_CheckFileSize \ WEB_PACK_MEM_LEN), UInt32)
                u32_Temp = CType((u32_CheckFileSize Mod WEB_PACK_MEM_LEN), UInt32)
                If u32_Temp > 0 Then
                    u32_tot_pack += 1
                End If
            End If
            ' All three progress bars and all four lights are reset to the not-executed state so
            ' no result from a previous run is left on screen.
            ProgressBar_WebErase.Value = 0
            ProgressBar_WebErase.Visible = True
            ProgressBar_WebPageLoad.Value = 0
            ProgressBar_WebPageLoad.Visible = True
            ProgressBar_WebTransfer.Value = 0
            ProgressBar_WebTransfer.Visible = True

            Pic_Led_WP_Connect.BackColor = ColorNotExecuted
            Pic_Led_WP_Erase.BackColor = ColorNotExecuted
            Pic_Led_WP_Send.BackColor = ColorNotExecuted
            Pic_Led_WP_Transfer.BackColor = ColorNotExecuted

            ' The link is always closed and reopened, so the transfer starts on a fresh
            ' connection. Because blnConnectionActive is set to False just before, the following
            ' If is always taken. The 50 ms pause separates the close from the open.
            CloseBoardConnection()
            blnConnectionActive = False
            System.Threading.Thread.Sleep(50)
            If blnConnectionActive = False Then
                blnCommunicationCommitted = True
                blnConnectionActive = CType(OpenBoardConnection(), Boolean)
                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If
            If Not blnConnectionActive Then
                Pic_Led_WP_Connect.BackColor = ColorNotPassed
                MsgBox("Connessione fallita !", MsgBoxStyle.Exclamation)
                Return (blnVal)
            End If

            ' CType from text to Short throws on a non-numeric address. The Catch below then logs
            ' the error and closes the link.
            i16_Addr = CType(txtMBAddr.Text, Short)
            i32_Buff(0) = &HF2A6
            i32_Buff(1) = 300

            i32_cmd_base = 62000
            i32_reg_addr = i32_cmd_base + 1
            ' The first write sends two registers, &HF2A6 and 300, to cmd_base + 1. If
            ' it fails, the connect light turns red and every later step is skipped.
            i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, 2, i32_Buff), Int32)
            ' For every Modbus helper in this method, a nonzero return is treated as failure.
            If i32_ret_val <> 0 Then
                Pic_Led_WP_Connect.BackColor = ColorNotPassed
                Pic_Led_WP_Connect.Refresh()
                MsgBox("Errore di comunicazione !", MsgBoxStyle.Critical)
                blnCommunicationError = True
            Else
                Pic_Led_WP_Connect.BackColor = ColorPassed
                i32_Buff(0) = &HF2A6
                i32_Buff(1) = 300

                ' Reset display field
                i32_Buff(2) = 0
                i32_Buff(3) = 0
                i32_Buff(4) = 0
                i32_Buff(5) = 0
                i32_Buff(6) = 0
                i32_Buff(7) = 0
                i32_Buff(8) = 0
                i32_Buff(9) = 0
                ' Reset setup field
                i32_Buff(10) = 1

                ' The second write goes to cmd_base + 1 again, with 11 registers (words 0 to 10):
                ' the same two leading words, eight zeros and 1 in word 10. Only after it succeeds
                ' is the erase status polled.
                i32_reg_addr = i32_cmd_base + 1
                i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, 11, i32_Buff), Int32)

                If i32_ret_val <> 0 Then
                    blnCommunicationError = True
                Else
                    ''' Erase FLASH SPI
                    Dim ConnectionRetries As Integer = 0
                    ' ConnectionRetries counts consecutive failed reads and goes back to 0 on
                    ' every good read.
                    Dim i16_Delay As Integer
                    i32CntSecond = 0
                    ProgressBar_WebErase.Maximum = 20
                    ProgressBar_WebErase.Value = 0
                    ProgressBar_WebErase.Refresh()
                    ' There is a 500 ms pause before the first status read, and each in-progress
                    ' poll waits another 500 ms.
                    System.Threading.Thread.Sleep(500)
                    Do
                        i32_reg_addr = i32_cmd_base + 11
                        ' The status word is read from cmd_base + 11. Below 2 means not supported,
                        ' 2 means erasing, 3 means done, and any other value is an error. Only 3
                        ' ends the loop without an error.
                        i32_ret_val = CType(MB_IntSel_ReadHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, 1, i32_Buff), Int32)
                        If i32_ret_val = 0 Then
                            ConnectionRetries = 0
                            i16_Delay = i32_Buff(0)
                            If i16_Delay < 2 Then
                                Pic_Led_WP_Erase.BackColor = ColorNotPassed
                                Pic_Led_WP_Erase.Update()
                                MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_Erase_NotSupported", "Web Page Erase Not supported or Additional Flash NOT FOUND !"))
                                blnCommunicationError = True
                            ElseIf i16_Delay = 2 Then
                                ' i32CntSecond is reset to 0 before the wait and compared on each
                                ' poll with the bar maximum of 20.
                                ' Once it passes 20, the erase counts as timed out.
                                If ProgressBar_WebErase.Maximum >= i32CntSecond Then
                                    ProgressBar_WebErase.Value = i32CntSecond
                                    ProgressBar_WebErase.Refresh()
                                    Elapsed_Time_Update()
                                    System.Threading.Thread.Sleep(500)
                                Else
                                    Pic_Led_WP_Erase.BackColor = ColorNotPassed
                                    Pic_Led_WP_Erase.Update()
                                    MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_EraseTimeout", "Web Page Erase TIMEOUT !"))
                                    blnCommunicationError = True
                                End If
                            ElseIf i16_Delay = 3 Then
                                Pic_Led_WP_Erase.BackColor = ColorPassed
                                Pic_Led_WP_Erase.Update()
                                ProgressBar_WebErase.Value = ProgressBar_WebErase.Maximum
                                ProgressBar_WebErase.Refresh()
                            Else
                                MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_EraseErr", "Web Page Erase Error !"))
                                blnCommunicationError = True
                            End If
                        Else
                            ' A failed read forces the status to 0 so the loop keeps going. Up to
                            ' three failures in a row are retried after 2 s each; the fourth sets
                            ' the error flag.
                            i16_Delay = 0
                            ConnectionRetries += 1
                            If ConnectionRetries > 3 Then
                                Pic_Led_WP_Erase.BackColor = ColorNotPassed
                                Pic_Led_WP_Erase.Update()
                                blnCommunicationError = True
                            Else
                                Thread.Sleep(2000)
                            End If
                        End If
                    Loop While i16_Delay < 3 And Not blnCommunicationError And Not blnStopTx
                End If

                ' An error or a stop request closes the link and returns False here, so no file
                ' data is sent unless the erase reported 3. A failed first handshake write also
                ' ends up here, with the error flag set.
                If blnCommunicationError = True Or blnStopTx Then
                    Pic_Led_WP_Erase.BackColor = ColorNotPassed
                    Pic_Led_WP_Erase.Update()
                    CloseBoardConnection()
                    blnConnectionActive = False
                    Return (blnVal)
                End If
            End If

            ' Check for errors
            If Not blnCommunicationError = True And Not blnStopTx Then
                ' The bar maximum is the packet count plus 2. The bar advances once for the start
                ' frame and once for each data packet sent.
                ProgressBar_WebPageLoad.Maximum = CType((u32_n_pack_i + &H2), Int32)
                ProgressBar_WebPageLoad.Refresh()

                versionNumber = System.Windows.Forms.Application.ProductVersion.Split(".")

                For i16_idx = 0 To 3
                    _version(i16_idx) = CShort(versionNumber(i16_idx))
                Next

                ' Comando "START TRANSFER"
                i32_Buff(0) = WEB_PACKET_INI_IDENTIFIER
                ' Start frame layout: word 0 is the identifier, 1 the format version, 2–3 the
                ' device firmware code and revision, 4–7 the program version, 8–9 the file size,
                ' 10–11 the two packet counts, 12–17 the local date and time, 18–27 zeros, 28 the
                ' web file count, 29–58 the file sizes, 59 the file checksum, 60 the frame
                ' checksum.
                i32_Buff(1) = WEB_PACKET_VERSION
                i32_Buff(2) = i32_Device_FW_Code
                i32_Buff(3) = i32_Device_FW_Rev
                i32_Buff(4) = _version(0)
                i32_Buff(5) = _version(1)
                i32_Buff(6) = _version(2)
                i32_Buff(7) = _version(3)
                ' The file size is split into two 16-bit words, high first. For example, 70000
                ' (&H11170) gives 1 in word 8 and &H1170 (4464) in word 9.
                u32_Temp = u32_CheckFileSize
                u32_Temp = u32_Temp >> 16
                i32_Buff(8) = CType(u32_Temp, Int32)
                u32_Temp = CType(u32_CheckFileSize And &HFFFF, UInt32)
                i32_Buff(9) = CType(u32_Temp, Int32)
                i32_Buff(10) = CType(u32_n_pack_i, Int32)
                i32_Buff(11) = CType(u32_tot_pack, Int32)
                i32_Buff(12) = Now.Day

                i32_Buff(13) = Now.Month
                i32_Buff(14) = Now.Year
                i32_Buff(15) = Now.Hour
                i32_Buff(16) = Now.Minute
                i32_Buff(17) = Now.Second
                i32_Buff(18) = 0
                i32_Buff(19) = 0
                i32_Buff(20) = 0
                i32_Buff(21) = 0
                i32_Buff(22) = 0
                i32_Buff(23) = 0
                i32_Buff(24) = 0
                i32_Buff(25) = 0
                i32_Buff(26) = 0
                i32_Buff(27) = 0

                '''' start revisione 07/03/2018
                i32_Buff(28) = i32GlbWebFiles

                ' Words 29 to 58 copy entries 0 to 29 of i32GlbFileDim, so that array must hold at
                ' least 30 entries.
                i32_Buff(29) = i32GlbFileDim(0)
                i32_Buff(30) = i32GlbFileDim(1)
                i32_Buff(31) = i32GlbFileDim(2)
                i32_Buff(32) = i32GlbFileDim(3)
                i32_Buff(33) = i32GlbFileDim(4)
                i32_Buff(34) = i32GlbFileDim(5)
                i32_Buff(35) = i32GlbFileDim(6)
                i32_Buff(36) = i32GlbFileDim(7)
                i32_Buff(37) = i32GlbFileDim(8)
                i32_Buff(38) = i32GlbFileDim(9)
                i32_Buff(39) = i32GlbFileDim(10)
                i32_Buff(40) = i32GlbFileDim(11)
                i32_Buff(41) = i32GlbFileDim(12)
                i32_Buff(42) = i32GlbFileDim(13)
                i32_Buff(43) = i32GlbFileDim(14)
                i32_Buff(44) = i32GlbFileDim(15)
                i32_Buff(45) = i32GlbFileDim(16)
                i32_Buff(46) = i32GlbFileDim(17)
                i32_Buff(47) = i32GlbFileDim(18)
                i32_Buff(48) = i32GlbFileDim(19)
                i32_Buff(49) = i32GlbFileDim(20)
                i32_Buff(50) = i32GlbFileDim(21)
                i32_Buff(51) = i32GlbFileDim(22)
                i32_Buff(52) = i32GlbFileDim(23)
                i32_Buff(53) = i32GlbFileDim(24)
                i32_Buff(54) = i32GlbFileDim(25)
                i32_Buff(55) = i32GlbFileDim(26)
                i32_Buff(56) = i32GlbFileDim(27)
                i32_Buff(57) = i32GlbFileDim(28)
                i32_Buff(58) = i32GlbFileDim(29)
                ' create checksum16 of the file
                i32_sum16 = 0
                ' The file checksum is the sum of all bytes plus 1, kept to the low 16 bits. For
                ' example, bytes &H01, &H02, &HFF sum to &H102, which gives &H103.
                For u32_Count = 0 To (u32_CheckFileSize - 1)
                    i32_sum16 += b_arr_FileToSend(CType(u32_Count, Int32))
                Next
                i32_sum16 += 1
                i32_sum16 = i32_sum16 And &HFFFF
                i32_Buff(59) = i32_sum16
                ' create checksum16 of the buffer
                i32_sum16 = 0
                ' The frame checksum covers words 0 to 59, including the file checksum just
                ' stored, with the same +1 and 16-bit mask. That is why it must be computed last.
                For i32_pos As Integer = 0 To 59
                    i32_sum16 += i32_Buff(i32_pos)
                Next
                i32_sum16 += 1
                i32_sum16 = i32_sum16 And &HFFFF
                i32_Buff(60) = i32_sum16

                ' &H3D is 61 registers, which covers words 0 to 60.
                i16_Numregs = &H3D

                ' The start frame is written at cmd_base + 101. If that write fails, the send
                ' light turns red and all later phases are skipped.
                i32_reg_addr = i32_cmd_base + 101
                i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, i16_Numregs, i32_Buff), Int32)
                If i32_ret_val <> 0 Then
                    Pic_Led_WP_Send.BackColor = ColorNotPassed
                    Pic_Led_WP_Send.Refresh()
                    blnCommunicationError = True
                    MsgBox("Errore di invio dati !", MsgBoxStyle.Critical)
                Else
                    ProgressBar_WebPageLoad.Value += 1
                    i32_packet_count = 0
                    ' i32_idx is the byte offset into the file. It carries over between packets,
                    ' so each packet picks up where the previous one stopped.
                    i32_idx = 0
                    i32_last_packet = 0
                    ' The block number starts at 0, so the first packet (in block 1) is seen as
                    ' the start of a new block.
                    i32_block_num = 0
                    i32_prev_block_num = i32_block_num

                    For i32_n_pack_i = 1 To CType(u32_n_pack_i, Int32)
                        i32_packet_count = 0
                        ' Data words start at frame index 18, right after header words 0 to 17.
                        i32_reg_addr = &H12
                        Do
                            ' Two bytes go into each word, first byte high: &H41 and &H42 give
                            ' &H4142. If the file ends on an odd byte, the last word holds that
                            ' byte high and 0 low. i32_packet_count counts bytes, not words.
                            i32_Buff_FileRead = b_arr_FileToSend(i32_idx)

                            i32_Buff_FileRead <<= 8
                            i32_idx += 1
                            i32_packet_count += 1

                            If i32_idx < u32_CheckFileSize Then
                                i32_Buff_FileRead += b_arr_FileToSend(i32_idx)
                                i32_idx += 1
                                i32_packet_count += 1
                            End If
                            i32_Buff(i32_reg_addr) = i32_Buff_FileRead
                            i32_reg_addr += 1
                        Loop While Not (i32_reg_addr >= 82 Or i32_idx >= u32_CheckFileSize)

                        i32_prev_block_num = i32_block_num
                        ' Packets are paired into blocks as ((n − 1) >> 1) + 1: packets 1 and 2
                        ' form block 1, packets 3 and 4 form block 2.
                        i32_block_num = (i32_n_pack_i - 1) >> 1
                        i32_block_num += 1

                        ' The block-complete flag is 1 for the file's last packet and for the
                        ' second packet of each pair, and 0 for the first packet of a pair. For
                        ' example, the packets of a 3-packet file get 0, 1, 1.
                        If i32_idx >= u32_CheckFileSize Then
                            i32_block_complete = 1
                            i32_last_packet = 1
                        Else
                            i32_last_packet = 0
                            If i32_prev_block_num = i32_block_num Then
                                i32_block_complete = 1
                            Else
                                i32_block_complete = 0
                            End If
                        End If

                        ' Data header: identifier, format version, file size high and low, total
                        ' packet count, memory count, this packet's number, block number, last
                        ' flag, block-complete flag, byte count, then zeros in words 11 to 17.
                        i32_Buff(0) = WEB_PACKET_DAT_IDENTIFIER
                        i32_Buff(1) = WEB_PACKET_VERSION
                        u32_Temp = u32_CheckFileSize
                        u32_Temp = u32_Temp >> 16
                        i32_Buff(2) = CType(u32_Temp, Int32)
                        u32_Temp = CType(u32_CheckFileSize And &HFFFF, UInt32)
                        i32_Buff(3) = CType(u32_Temp, Int32)
                        i32_Buff(4) = CType(u32_n_pack_i, Int32)
                        i32_Buff(5) = CType(u32_tot_pack, Int32)
                        i32_Buff(6) = CType(i32_n_pack_i, Int32)
                        i32_Buff(7) = i32_block_num
                        i32_Buff(8) = i32_last_packet
                        i32_Buff(9) = i32_block_complete
                        i32_Buff(10) = CType(i32_packet_count, Int32)
                        ' Word 11 is zeroed before the sum so no stale value enters the checksum;
                        ' afterwards it is set to that checksum.
                        i32_Buff(11) = 0
                        i32_Buff(12) = 0
                        i32_Buff(13) = 0
                        i32_Buff(14) = 0
                        i32_Buff(15) = 0
                        i32_Buff(16) = 0
                        i32_Buff(17) = 0
                        i32_packet_checksum_16 = 0
                        ' The packet checksum adds header and data words 0 to i32_reg_addr − 1,
                        ' adds 1 and keeps 16 bits.
                        For i32_pos As Integer = 0 To i32_reg_addr - 1
                            i32_packet_checksum_16 += i32_Buff(i32_pos)
                        Next
                        i32_packet_checksum_16 += 1
                        i32_packet_checksum_16 = i32_packet_checksum_16 And &HFFFF
                        i32_Buff(11) = i32_packet_checksum_16
                        ' The end word &HD1ED follows the last data word, so the register count is
                        ' i32_reg_addr + 1. A full packet is 83 registers.
                        i32_Buff(i32_reg_addr) = &HD1ED
                        i16_Numregs = CType(i32_reg_addr + 1, Short)
                        ' i32_reg_addr now becomes the Modbus start address, after serving as the
                        ' frame index above.
                        i32_reg_addr = i32_cmd_base + 301
                        i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, i16_Numregs, i32_Buff), Int32)
                        If i32_ret_val <> 0 Then
                            blnCommunicationError = True
                            Pic_Led_WP_Send.BackColor = ColorNotPassed
                            ' One failed packet ends the packet loop, and the file-table and end
                            ' frames are then skipped.
                            Exit For
                        Else
                            ProgressBar_WebPageLoad.Value += 1
                            ' There is a 5 ms pause after each packet the board accepts.
                            Thread.Sleep(5)
                        End If
                    Next

                    If Not blnCommunicationError And Not blnStopTx Then
                        ' The table i32WebFile_FAT is sent as four frames of 64 entries: 0–63,
                        ' 64–127, 128–191, 192–255. Word 3 holds the frame number and word 4 the
                        ' frame count, 4.
                        For i32_fat_block = 1 To 4
                            i32_Buff(0) = WEB_PACKET_FAT_IDENTIFIER
                            i32_Buff(1) = WEB_PACKET_VERSION
                            i32_Buff(2) = i32GlbWebFiles
                            i32_Buff(3) = i32_fat_block
                            i32_Buff(4) = 4
                            i32_Buff(5) = 0
                            i32_Buff(6) = 0
                            i32_Buff(7) = 0
                            i32_Buff(8) = 0
                            i32_Buff(9) = 0
                            i32_Buff(10) = 0

                            i32_reg_addr = 11
                            i32_idx_1 = (i32_fat_block - 1) * 64

                            For i32_cntr = 0 To 63
                                i32_Buff(i32_reg_addr + i32_cntr) = i32WebFile_FAT(i32_idx_1 + i32_cntr)
                            Next
                            ' When the For loop finishes, i32_cntr is 64, so the end word &HD4ED
                            ' lands in word 75. The count 64 + 11 + 1 = 76 registers covers words
                            ' 0 to 75.
                            i32_Buff(i32_reg_addr + i32_cntr) = &HD4ED

                            i16_Numregs = CType(i32_cntr + 11 + 1, Short)
                            ' File-table frames are written at cmd_base + 401, with a 5 ms pause
                            ' after each one.
                            i32_reg_addr = i32_cmd_base + 401
                            i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, i16_Numregs, i32_Buff), Int32)
                            If i32_ret_val <> 0 Then
                                blnCommunicationError = True
                                Pic_Led_WP_Send.BackColor = ColorNotPassed
                                Exit For
                            Else
                                System.Threading.Thread.Sleep(5)
                            End If
                        Next
                    End If

                    If Not blnCommunicationError And Not blnStopTx Then
                        ' The end frame repeats the start frame layout (words 0 to 60) with the
                        ' end identifier, a fresh date and time, and freshly computed checksums.
                        versionNumber = System.Windows.Forms.Application.ProductVersion.Split(".")

                        For i16_idx = 0 To 3
                            _version(i16_idx) = CShort(versionNumber(i16_idx))
                        Next

                        ' Comando "END TRANSFER"
                        i32_Buff(0) = WEB_PACKET_END_IDENTIFIER
                        i32_Buff(1) = WEB_PACKET_VERSION
                        i32_Buff(2) = i32_Device_FW_Code
                        i32_Buff(3) = i32_Device_FW_Rev
                        i32_Buff(4) = _version(0)
                        i32_Buff(5) = _version(1)
                        i32_Buff(6) = _version(2)
                        i32_Buff(7) = _version(3)
                        u32_Temp = u32_CheckFileSize
                        u32_Temp = u32_Temp >> 16
                        i32_Buff(8) = CType(u32_Temp, Int32)
                        u32_Temp = CType(u32_CheckFileSize And &HFFFF, UInt32)
                        i32_Buff(9) = CType(u32_Temp, Int32)
                        i32_Buff(10) = CType(u32_n_pack_i, Int32)
                        i32_Buff(11) = CType(u32_tot_pack, Int32)
                        i32_Buff(12) = Now.Day
                        i32_Buff(13) = Now.Month
                        i32_Buff(14) = Now.Year
                        i32_Buff(15) = Now.Hour
                        i32_Buff(16) = Now.Minute
                        i32_Buff(17) = Now.Second
                        i32_Buff(18) = 0
                        i32_Buff(19) = 0
                        i32_Buff(20) = 0
                        i32_Buff(21) = 0
                        i32_Buff(22) = 0
                        i32_Buff(23) = 0
                        i32_Buff(24) = 0
                        i32_Buff(25) = 0
                        i32_Buff(26) = 0
                        i32_Buff(27) = 0

                        '''' start revisione 07/03/2018
                        i32_Buff(28) = i32GlbWebFiles

                        i32_Buff(29) = i32GlbFileDim(0)
                        i32_Buff(30) = i32GlbFileDim(1)
                        i32_Buff(31) = i32GlbFileDim(2)
                        i32_Buff(32) = i32GlbFileDim(3)
                        i32_Buff(33) = i32GlbFileDim(4)
                        i32_Buff(34) = i32GlbFileDim(5)
                        i32_Buff(35) = i32GlbFileDim(6)
                        i32_Buff(36) = i32GlbFileDim(7)
                        i32_Buff(37) = i32GlbFileDim(8)
                        i32_Buff(38) = i32GlbFileDim(9)
                        i32_Buff(39) = i32GlbFileDim(10)
                        i32_Buff(40) = i32GlbFileDim(11)
                        i32_Buff(41) = i32GlbFileDim(12)
                        i32_Buff(42) = i32GlbFileDim(13)
                        i32_Buff(43) = i32GlbFileDim(14)
                        i32_Buff(44) = i32GlbFileDim(15)
                        i32_Buff(45) = i32GlbFileDim(16)
                        i32_Buff(46) = i32GlbFileDim(17)
                        i32_Buff(47) = i32GlbFileDim(18)
                        i32_Buff(48) = i32GlbFileDim(19)
                        i32_Buff(49) = i32GlbFileDim(20)
                        i32_Buff(50) = i32GlbFileDim(21)
                        i32_Buff(51) = i32GlbFileDim(22)
                        i32_Buff(52) = i32GlbFileDim(23)
                        i32_Buff(53) = i32GlbFileDim(24)
                        i32_Buff(54) = i32GlbFileDim(25)
                        i32_Buff(55) = i32GlbFileDim(26)
                        i32_Buff(56) = i32GlbFileDim(27)
                        i32_Buff(57) = i32GlbFileDim(28)
                        i32_Buff(58) = i32GlbFileDim(29)
                        ' create checksum16 of the file
                        i32_sum16 = 0
                        ' Both checksums are computed exactly as for the start frame, file sum
                        ' first and frame sum last.
                        For u32_Count = 0 To (u32_CheckFileSize - 1)
                            i32_sum16 += b_arr_FileToSend(CType(u32_Count, Int32))
                        Next
                        i32_sum16 += 1
                        i32_sum16 = i32_sum16 And &HFFFF
                        i32_Buff(59) = i32_sum16
                        ' create checksum16 of the buffer
                        i32_sum16 = 0
                        For i32_pos As Integer = 0 To 59
                            i32_sum16 += i32_Buff(i32_pos)
                        Next
                        i32_sum16 += 1
                        i32_sum16 = i32_sum16 And &HFFFF
                        i32_Buff(60) = i32_sum16

                        i16_Numregs = &H3D

                        ' The end frame goes to cmd_base + 201. Only a successful write turns the
                        ' send light green and leads on to the reset write.
                        i32_reg_addr = i32_cmd_base + 201
                        i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, i16_Numregs, i32_Buff), Int32)
                        If i32_ret_val = 0 Then

                            Pic_Led_WP_Send.BackColor = ColorPassed

                            ' Reset display field
                            i32_Buff(0) = &HF2A6
                            i32_Buff(1) = 300

                            i32_Buff(2) = 0
                            i32_Buff(3) = 0
                            i32_Buff(4) = 0
                            i32_Buff(5) = 0
                            i32_Buff(6) = 0
                            i32_Buff(7) = 0
                            i32_Buff(8) = 0
                            i32_Buff(9) = 0
                            i32_Buff(10) = 0
                            ' Reset setup field
                            i32_Buff(11) = 1

                            ' This reset writes 12 registers at cmd_base + 1: words 0 and 1 as
                            ' before, zeros in words 2 to 10 and 1 in word 11. The write before
                            ' the erase used 11 registers with 1 in word 10.
                            i32_reg_addr = i32_cmd_base + 1
                            i32_ret_val = CType(MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, 12, i32_Buff), Integer)
                            ' If the reset write fails, nothing more is sent and the method ends
                            ' with blnVal False after closing the link.
                            If i32_ret_val = 0 Then
                                ''' Programming BOARD FW
                                ''' PROGRAMMING TRANSFER FW
                                Dim ConnectionRetries As Integer = 0
                                ' The transfer status is polled the same way as the erase: a 500
                                ' ms first pause, 500 ms between in-progress polls, and three
                                ' retries on read failures.
                                Dim i32_Step As Integer
                                i32CntSecond = 0
                                ProgressBar_WebTransfer.Maximum = 20
                                ProgressBar_WebTransfer.Value = 0
                                ProgressBar_WebTransfer.Refresh()
                                System.Threading.Thread.Sleep(500)
                                Do
                                    i32_reg_addr = i32_cmd_base + 15
                                    ' The status word is read from cmd_base + 15. Below 2 or above
                                    ' 12 means not supported, 2 to 8 means in progress, 10 means
                                    ' success, and 9, 11 or 12 are errors. The loop continues only
                                    ' while the value is below 9 and no error is set.
                                    i32_ret_val = CType(MB_IntSel_ReadHoldingRegisters(Modbus_Interface, i16_Addr, i32_reg_addr, 1, i32_Buff), Int32)
                                    If i32_ret_val = 0 Then
                                        ConnectionRetries = 0
                                        i32_Step = i32_Buff(0)
                                        If i32_Step < 2 Or i32_Step > 12 Then
                                            ''' ERROR on Web Page Transfer
                                            Pic_Led_WP_Transfer.BackColor = ColorNotPassed
                                            Pic_Led_WP_Transfer.Update()
                                            MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_Transf_NotSupported", "Web Page Transfer Not supported or Additional Flash NOT FOUND !"))
                                            blnCommunicationError = True
                                        ElseIf i32_Step < &H9 Then
                                            ' The same 20-step limit on i32CntSecond as in the
                                            ' erase phase decides the timeout here.
                                            If ProgressBar_WebTransfer.Maximum >= i32CntSecond Then
                                                ProgressBar_WebTransfer.Value = i32CntSecond
                                                ProgressBar_WebTransfer.Refresh()
                                                Elapsed_Time_Update()
                                                System.Threading.Thread.Sleep(500)
                                            Else
                                                ''' ERROR TIMEOUT on Web Page Transfer
                                                Pic_Led_WP_Transfer.BackColor = ColorNotPassed
                                                Pic_Led_WP_Transfer.Update()
                                                MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_TransfTimeout", "Web Page Transfer TIMEOUT !"))
                                                blnCommunicationError = True
                                            End If
                                        ElseIf i32_Step = 10 Then
                                            ''' PROGRAMMING TRANSFER CONCLUDED WITH SUCCESS
                                            blnVal = True
                                            Pic_Led_WP_Transfer.BackColor = ColorPassed
                                            Pic_Led_WP_Transfer.Update()
                                            ProgressBar_WebTransfer.Value = ProgressBar_WebTransfer.Maximum
                                            ProgressBar_WebTransfer.Refresh()
                                        Else
                                            ''' ERROR on Web Page Transfer
                                            Pic_Led_WP_Transfer.BackColor = ColorNotPassed
                                            Pic_Led_WP_Transfer.Update()
                                            MsgBox(MsgRetrieve("frmMain.WebPage_Transfer_TansfErr", "Web Page Transfer Error ! Web Pages are not correctly registered in internal Flash memory."))
                                            blnCommunicationError = True
                                        End If
                                    Else
                                        ' A failed read forces the status to 0 and counts a retry.
                                        ' The fourth consecutive failure sets the error flag.
                                        i32_Step = 0
                                        ConnectionRetries += 1
                                        If ConnectionRetries > 3 Then
                                            Pic_Led_WP_Transfer.BackColor = ColorNotPassed
                                            Pic_Led_WP_Transfer.Update()
                                            blnCommunicationError = True
                                        Else
                                            Thread.Sleep(2000)
                                        End If
                                    End If
                                Loop While i32_Step < &H9 And Not blnCommunicationError And Not blnStopTx
                            End If
                        End If
                    End If
                End If

            End If
            ' The link is closed on every path that reaches this point, successful or not, and
            ' also in the Catch.
            CloseBoardConnection()
            blnConnectionActive = False
        Catch ex As Exception
            ' The log records only the method name. The function then returns blnVal, which stays
            ' False unless status 10 was already read.
            LibErrorLogToDiskNet2.Log("SendFile_WebPage.", True)
            CloseBoardConnection()
            blnConnectionActive = False
        End Try

        Return (blnVal)
    End Function


    Private Sub btTryWeb1_Click(sender As Object, e As EventArgs) Handles btTryWeb1.Click
        ' Parses the product version the same way as the transfer frames and then shows a message;
        ' the parsed values are not used afterwards.
        Dim i16_idx As Int16
        Dim _version(4) As Int16
        Dim versionNumber() As String

        versionNumber = System.Windows.Forms.Application.ProductVersion.Split(".")

        For i16_idx = 0 To 3
            _version(i16_idx) = CShort(versionNumber(i16_idx))
        Next

        MsgBox("trasformato")
        Return

    End Sub
    Private Sub btTryChr_Click(sender As Object, e As EventArgs) Handles btTryChr.Click
        Try
            ' Converts the typed number with ChrW, Convert.ToChar and Chr into three boxes. A
            ' conversion that throws jumps to the Catch, so the boxes filled earlier keep their
            ' new text.
            Dim i32_Num As Integer = CInt(txtTryChr_Num.Text)
            ' txtTryChr1 is cleared first, so if Chr throws that box stays empty instead of
            ' showing an old character.
            txtTryChr1.Text = String.Empty
            txtTryChrW.Text = ChrW(i32_Num)
            txtTryConvertToChar.Text = Convert.ToChar(i32_Num)
            txtTryChr1.Text = Chr(i32_Num)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - btTryChr_Click.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Sends only after the user answers Yes. The Boolean result is ignored, because
    ''' SendFile_WebPage shows its own messages.
    ''' </summary>
    Private Sub bt_SendWebPages_Click(sender As Object, e As EventArgs) Handles bt_SendWebPages.Click
        Try
            If MsgBox("Attenzione ! Le pagine web presenti nel dispositivo verranno sovrascritte." & vbCrLf & "Sei sicuro di voler procedere ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SendFile_WebPage()
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("bt_SendWebPages_Click.", True)
        End Try
    End Sub
    ''' <summary>
    ''' Reads txt_FlashRead_NByte bytes (1 to 128) of the board's flash at txt_FlashRead_Addr with the
    ''' read-back of Firmware_Verify (address command at base + 95, frame at base + 101) on the
    ''' web-page base 62000, and shows them. False on a bad address or count or a Modbus error.
    ''' </summary>
    Private Function ReadWebPagesFromFlashSPI() As Boolean
        Dim i32_Buff(300) As Integer
        Dim i32_NumBytes As Integer
        Dim i64_Addr As Long
        Dim i16_Addr As Short
        Dim strBytes As String = String.Empty

        ' Or evaluates both IsNumeric checks; if either box is not numeric, the method returns
        ' False before any Modbus traffic.
        If Not IsNumeric(txt_FlashRead_NByte.Text) Or Not IsNumeric(txt_FlashRead_Addr.Text) Then Return False
        i32_NumBytes = CInt(txt_FlashRead_NByte.Text)
        i64_Addr = CLng(txt_FlashRead_Addr.Text)
        ' The byte count is limited to 1–128 and the address to a 32-bit value, so each half fits
        ' in one 16-bit word.
        If i32_NumBytes < 1 Or i32_NumBytes > 128 Or i64_Addr < 0 Or i64_Addr > &HFFFFFFFFL Then Return False

        ' Unlike the transfer, this reuses an already open link and leaves it open afterwards.
        If Not blnConnectionActive Then
            blnCommunicationCommitted = True
            blnConnectionActive = OpenBoardConnection()
            If Not blnConnectionActive Then Return False
            Pic_Connection.Image = My.Resources.Connect_50_red
        End If

        ' CShort throws on a non-numeric address; the click handler's Try catches it.
        i16_Addr = CShort(txtMBAddr.Text)
        i32_Buff(0) = 256
        ' The address is sent as two words, low first. For example, &H12345 gives &H2345 in word 1
        ' and 1 in word 2.
        i32_Buff(1) = CInt(i64_Addr And &HFFFF)
        i32_Buff(2) = CInt(i64_Addr >> 16)
        i32_Buff(3) = &HA2
        If MB_IntSel_PresetHoldingRegisters(Modbus_Interface, i16_Addr, 62000 + 95, 4, i32_Buff) <> EnumMessageErrors.R_ERROR_NONE Then Return False
        ' A 100 ms pause separates the request from the read-back.
        Threading.Thread.Sleep(100)
        ' The frame read back is laid out as in Firmware_Verify: 16 header words, then the data
        ' words high byte first, then the end word.
        If MB_IntSel_ReadHoldingRegisters(Modbus_Interface, i16_Addr, 62000 + 101, CShort(16 + (i32_NumBytes + 1) \ 2 + 1), i32_Buff) <> EnumMessageErrors.R_ERROR_NONE Then Return False

        ' Even byte indexes take the high half and odd ones the low half of word 16 + i \ 2. For
        ' example, 3 bytes read word 16 high, word 16 low, then word 17 high.
        For i As Integer = 0 To i32_NumBytes - 1
            If i Mod 2 = 0 Then
                strBytes &= (i32_Buff(16 + i \ 2) >> 8).ToString("X2") & " "
            Else
                strBytes &= (i32_Buff(16 + i \ 2) And &HFF).ToString("X2") & " "
            End If
        Next
        ' Shows the address in hex and the bytes as space-separated two-digit hex values.
        MsgBox("Flash SPI &H" & Hex(i64_Addr) & " :" & vbCrLf & strBytes.Trim, MsgBoxStyle.Information)
        Return True
    End Function

    Private Sub bt_ReadWebPagesFromFlashSPI_Click(sender As Object, e As EventArgs) Handles bt_ReadWebPagesFromFlashSPI.Click
        Try
            ' Every False result, whether from bad input or a Modbus error, shows the same failure
            ' message.
            If Not ReadWebPagesFromFlashSPI() Then
                MsgBox("Lettura non riuscita ", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("bt_ReadWebPagesFromFlashSPI_Click.", True)
        End Try
    End Sub

End Class
