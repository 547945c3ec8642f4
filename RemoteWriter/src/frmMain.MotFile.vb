Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses a .mot or .motx firmware file into 128-byte blocks in MemFwBlock. Returns True only
    ''' when every row passes. Any rejected row, bad file name or unlisted board code shows a
    ''' message box and ends the read with False.
    ''' </summary>
    Public Function ReadFileMOT(ByVal strFileName As String) As Boolean

        Dim retVal As Boolean

        Dim i32FWCode As Integer
        Dim i32FWRev As Integer
        Dim i32Micro As Integer
        Dim i32PA As Integer
        Dim i32Att As Integer
        Dim i32Alarm As Integer
        Dim i32Tx As Integer
        Dim i32Rx As Integer
        Dim blnRSSI As Boolean
        Dim i32Temp As Integer

        retVal = False

        Crypto_Format = 0
        Crypto_Algorithm = 0
        Crypto_ID = ""
        ' Writes indexes 0 to 15, so Crypto_MD5 and Crypto_AES_First must already hold at least 16
        ' bytes. This reset also runs for plain .mot files, which therefore keep zeroed crypto
        ' fields.
        For i32Temp = 0 To 15
            Crypto_MD5(i32Temp) = 0
            Crypto_AES_First(i32Temp) = 0
        Next i32Temp

        Try
            Dim strFileData() As String
            Dim RigaFile As String
            Dim TotRow As Integer
            Dim index As Integer
            Dim indexB As Integer
            Dim indexC As Integer
            Dim indexD As Integer

            Dim valore8bit As Byte
            Dim RigaAddrDecMemNoCmp As UInt64
            Dim index2 As Integer
            Dim TotalBytesRowLength As Integer
            Dim TotalByteSumValue As Integer
            Dim ValoreEsadecimale As String
            Dim ValoreIntero As Integer
            Dim MOTLen As Integer

            Dim FileNameOnly As String
            Dim BlockOK As Boolean
            Dim RowHeader_byte_count As Integer

            Dim flgHeader As Boolean
            Dim flgFinishHeader As Boolean
            Dim flgFinishData As Boolean
            Dim u64Temp As UInt64
            Dim u32Temp As UInt32
            Dim Crypto_String As String

            Dim RowDataMot As String
            Dim RowDataMotStrings As String
            Dim Mot2_Row_char_01 As String
            Dim byCRC As Byte

            Dim fileName As String

            Dim exeOk1 As Boolean

            ' stringa locale per nome File
            fileName = strFileName

            ' Cleared before any early exit so a failed read never reports blocks from a previous
            ' file. MemFwBlock itself is not cleared, so readers must stop at i32NumMemBlocks.
            i32NumMemBlocks = 0

            If strFileName.Length = 0 Then
                MsgBox(MsgRetrieve("frmMain.ReadFileMot_FileNameNotValid", "Please insert File Name !"), MsgBoxStyle.Exclamation)
                Exit Try
            End If

            exeOk1 = False
            ' A name that does not exist as given is checked first against the current directory,
            ' then retried under the application folder.
            If Not IO.File.Exists(fileName) Then
                fileName = IO.Path.Combine(Application.StartupPath, strFileName)
                If Not IO.File.Exists(fileName) Then
                    MsgBox("File " & fileName & " don't exists.", MsgBoxStyle.Exclamation)
                    Exit Try
                End If
                exeOk1 = True
            Else
                exeOk1 = True
            End If

            If exeOk1 Then
                Try
                    strFileData = IO.File.ReadAllLines(fileName)
                Catch ex As Exception
                    MsgBox("Read error in file !", MsgBoxStyle.OkOnly)
                    LibErrorLogToDiskNet2.Log("ReadFileMOT - ReadAllLines.", True)
                    Return retVal
                End Try

                ' A file with fewer than three lines is rejected before any record is checked.
                TotRow = strFileData.GetLength(0)

                '' se la prima riga è corretta
                If TotRow < 3 Then
                    MsgBox("File not valid (row < 3) !", MsgBoxStyle.OkOnly)
                    Exit Try
                End If

                i32_FileMot_FW_Code = 0
                i32_FileMot_FW_Rev = 0
                i32_FileMot_Micro_Code = 0

                '' individuo il nome del file senza extension da usare per calcolare il
                '' Codice firmware 
                '' Lunghezza sempre uguale = 13 char
                Try
                    ' Only the text before the first underscore is kept, and only when that
                    ' underscore is past index 2. A suffix such as "_V10" is dropped, but a very
                    ' early underscore is left in place.
                    FileNameOnly = IO.Path.GetFileNameWithoutExtension(fileName)
                    If FileNameOnly.Contains("_") Then
                        index = FileNameOnly.IndexOf("_")
                        If index > 2 Then
                            FileNameOnly = FileNameOnly.Substring(0, index)
                        End If
                    End If
                    '' se il nome File non contiene in ultimo nessuna modifica (aggiunta es. _V10 etc.
                    '' si estrae la versione dal nome del File
                    If FileNameOnly.Length > 12 Then
                        ' Needs more than 12 characters. Characters 2-4 give the
                        ' micro code, 5-8 the firmware code and 9-12 the revision, so
                        ' "AB1234567890123" yields micro 123, code 4567 and revision 8901.
                        ' Non-numeric fields stay 0, and exceptions here are swallowed.
                        RowDataMot = FileNameOnly.Substring(5, 4)
                        If IsNumeric(RowDataMot) Then
                            i32_FileMot_FW_Code = CInt(RowDataMot)
                        End If

                        RowDataMot = FileNameOnly.Substring(9, 4)
                        If IsNumeric(RowDataMot) Then
                            i32_FileMot_FW_Rev = CInt(RowDataMot)
                        End If

                        RowDataMot = FileNameOnly.Substring(2, 3)
                        If IsNumeric(RowDataMot) Then
                            i32_FileMot_Micro_Code = CInt(RowDataMot)
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Micro code and firmware code must both be non-zero; a revision of 0 is accepted.
                If i32_FileMot_Micro_Code = 0 Then
                    MsgBox("FileName not valid ! Micro Code not retrieved.", MsgBoxStyle.OkOnly)
                    Exit Try
                End If

                If i32_FileMot_FW_Code = 0 Then
                    MsgBox("FileName not valid ! FWCode = 0", MsgBoxStyle.OkOnly)
                    Exit Try
                End If

                RowDataMot = String.Empty
                byCRC = ReadFile_RWboards(i32_FileMot_FW_Code, i32_FileMot_FW_Rev, RowDataMot, i32FWCode, i32FWRev, i32Micro, i32PA, i32Att, i32Alarm, i32Tx, i32Rx, blnRSSI, ui64_Glb_MemStartAddr_Cmp, i32_Glb_MemStartAddr_Low)

                ' Any non-zero result aborts the read. 1 means RWboards.txt is missing, 2 means
                ' the firmware code is not listed, and any other value is a generic read error.
                If byCRC > 0 Then
                    If byCRC = 1 Then
                        MsgBox("File RWboards.txt not Found !", MsgBoxStyle.Exclamation)
                    ElseIf byCRC = 2 Then
                        MsgBox("Fw Code " & i32_FileMot_FW_Code & " not Managed ! Impossible to update.", MsgBoxStyle.Exclamation)
                    Else
                        MsgBox("Generic error reading file RWboards.txt !", MsgBoxStyle.Exclamation)
                    End If
                    Exit Try
                End If

                '' reset dello spazio di allocazione completo al valore altrimenti ottenuto per
                '' le posizioni di memoria non indirizzate effettivamente nel file Mot
                For i32Temp = 0 To 8388607
                    ' Every byte of the 8 MB image (8388608 bytes, so byMem8MB must be at least
                    ' that long) starts at 0xFF. The block scan below skips blocks that are all
                    ' 0xFF, so bytes no record addresses are not sent. A whole block of real 0xFF
                    ' data is skipped the same way.
                    byMem8MB(i32Temp) = 255
                Next i32Temp

                '' MOTX
                flgHeader = False

                flgFinishHeader = False
                flgFinishData = False
                ' Matches ".MOTX" anywhere in the upper-cased path, not only as the extension.
                If fileName.Trim.ToUpper.LastIndexOf(".MOTX") >= 0 Then
                    flgHeader = True
                End If

                '' inizio al lettura del contenuto delle linee del file specificato
                For index = 0 To (TotRow - 1)

                    ' For .motx files, lines before [HEADER] are ignored and lines between
                    ' [HEADER] and [DATA] are read as KEY=value pairs. Only lines after [DATA] are
                    ' parsed as S-records. A .motx file without [DATA] therefore has no records
                    ' but still succeeds.
                    RigaFile = strFileData(index)

                    MOTLen = RigaFile.Length
                    '' MOTX
                    If flgHeader And Not flgFinishData Then
                        RigaFile = RigaFile.Trim.ToUpper

                        If Not flgFinishHeader Then
                            If RigaFile.Equals(CRIPTO_SECT_HEADER) Then
                                flgFinishHeader = True
                            End If
                        ElseIf RigaFile.Equals(CRIPTO_SECT_DATA) Then
                            flgFinishData = True
                        Else
                            ' Header lines are trimmed and upper-cased first, so keys match in any
                            ' case and Crypto_ID is stored upper-case. A value that fails to
                            ' convert is ignored and keeps its earlier value.
                            If (RigaFile.IndexOf(CRIPTO_KEY_FORMAT) = 0) Then
                                Try
                                    Crypto_Format = Convert.ToByte(RigaFile.Substring(CRIPTO_KEY_FORMAT.Length))
                                Catch ex As Exception

                                End Try
                            ElseIf (RigaFile.IndexOf(CRIPTO_KEY_ALGORITHM) = 0) Then
                                Try
                                    Crypto_Algorithm = Convert.ToByte(RigaFile.Substring(CRIPTO_KEY_ALGORITHM.Length))
                                Catch ex As Exception

                                End Try
                            ElseIf (RigaFile.IndexOf(CRIPTO_KEY_ID) = 0) Then
                                Try
                                    Crypto_ID = RigaFile.Substring(CRIPTO_KEY_ID.Length).Trim
                                Catch ex As Exception

                                End Try
                            ElseIf (RigaFile.IndexOf(CRIPTO_KEY_RESULT) = 0) Then
                                Try
                                    Crypto_String = RigaFile.Substring(CRIPTO_KEY_RESULT.Length).Trim
                                    ' RESULT needs at least 32 hex digits. A shorter or malformed
                                    ' value throws part way, so only the bytes already converted
                                    ' are changed.
                                    For i32Temp = 0 To 15
                                        Crypto_MD5(i32Temp) = Convert.ToByte(Crypto_String.Substring(i32Temp * 2, 2), 16)
                                    Next i32Temp
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Else
                        ' The length uses the untrimmed line. Trailing spaces, or an empty line
                        ' anywhere in the data section, reject the whole file. Accepted rows are 6
                        ' to 499 characters long.
                        If (MOTLen >= (6) And MOTLen < (500)) Then
                            '' stringa minima di 6 caratteri => 3 Bytes:
                            ''       - Byte1 : Codice Stringa [S_]
                            Mot2_Row_char_01 = RigaFile.Substring(0, 1)
                            If Mot2_Row_char_01 = "S" Then
                                '' [S_] + 2 byte under check :
                                ''       - Byte1-2 : Byte count : Number of bytes after check sum
                                ''                               : CHECKSUM
                                ''                               : Length_Value_Format * 2 + 2
                                RowDataMotStrings = RigaFile.Substring(2, 2)
                                ' The "&h" string is converted implicitly. A non-hex count falls
                                ' back to 0, which never passes the length check below because
                                ' rows are at least 6 characters.
                                Try
                                    RowHeader_byte_count = "&h" & RowDataMotStrings
                                Catch ex As Exception
                                    RowHeader_byte_count = 0
                                End Try
                                ' The row must hold exactly 'S', the type, two count digits and
                                ' two digits per counted byte. A count of 0x15 (21) needs (21 + 2)
                                ' * 2 = 46 characters.
                                If (((RowHeader_byte_count + 2) * 2) = MOTLen) Then
                                    '' OK numero di Byte validi, ora controllo il checksum
                                    '' 1 Byte complement_sum_value :
                                    ''       - Byte1-2 : Bits 0-7 of the Check sum
                                    ''                   of the byte count and the
                                    ''                   address and record data
                                    '' check value between 0x00 and 0xff

                                    TotalBytesRowLength = 0
                                    ' Sums the count byte, the address and the data: character
                                    ' pairs from position 2 up to, but not including, the
                                    ' checksum.
                                    For index2 = 1 To RowHeader_byte_count
                                        ValoreEsadecimale = RigaFile.Substring(index2 * 2, 2)
                                        ValoreIntero = "&h" & ValoreEsadecimale
                                        TotalBytesRowLength = TotalBytesRowLength + ValoreIntero
                                    Next index2
                                    TotalBytesRowLength = -TotalBytesRowLength
                                    ' -sum - 1 masked to 8 bits is the ones' complement of the low
                                    ' byte of the sum. A sum of 0x1234 gives 0xCB.
                                    TotalBytesRowLength = ((TotalBytesRowLength + -1) And &HFF)

                                    ValoreEsadecimale = RigaFile.Substring((RowHeader_byte_count + 1) * 2, 2)
                                    TotalByteSumValue = "&h" & ValoreEsadecimale

                                    If TotalBytesRowLength = TotalByteSumValue Then
                                        '' OK checksum uguale a quello calcolato
                                        Mot2_Row_char_01 = RigaFile.Substring(1, 1)
                                        ' The record type is checked only after length and
                                        ' checksum pass. Types 4, 6 and any non-numeric type end
                                        ' the read as a format error.
                                        Select Case Mot2_Row_char_01
                                            Case "0"
                                                '' 0 : Header Block (Max 80 char) / Disallowed
                                                ''     Format: Text with meaningful vendor-specific information

                                                Try
                                                    ' Only .motx files use the S0 record. Characters
                                                    ' 8-39 (the first 16 data bytes after the 4-digit
                                                    ' address) become Crypto_AES_First. An S0 row too
                                                    ' short for that is ignored.
                                                    If flgHeader Then
                                                        ' recupero valore come stringa esadecimale di 32 valori = 16 Byte
                                                        ' questo campo è (8 * 2) 
                                                        Crypto_String = RigaFile.Trim.ToUpper.Substring(8, 32)
                                                        ' trasformo la stringa in un vettore di 16 bytes
                                                        For i32Temp = 0 To 15
                                                            Crypto_AES_First(i32Temp) = Convert.ToByte(Crypto_String.Substring(i32Temp * 2, 2), 16)
                                                        Next i32Temp
                                                    End If
                                                Catch ex As Exception

                                                End Try

                                            Case "1", "2", "3"
                                                If Mot2_Row_char_01 = "1" Then
                                                    ''IO data address: Address: bytes 2-3 : 4 hexadecimal characters
                                                    ''                 Length: 2*(BC-3)
                                                    ''                 Data:   4 characters
                                                    ''                         First paired bytes = Most Sign. Byte
                                                    ''                         Second paired bytes = Less Sign. Byte
                                                    '' Address max 0xffff
                                                    RowDataMotStrings = RigaFile.Substring(4, 4)
                                                    RigaAddrDecMemNoCmp = "&H" + RowDataMotStrings
                                                    index2 = 2
                                                ElseIf Mot2_Row_char_01 = "2" Then
                                                    ''IO data address: Address: bytes 2-3-4 : 6 hexadecimal characters
                                                    ''                 Length: 2*(BC-4)
                                                    ''                 Data:    characters
                                                    ''                 First paired bytes = Most Sign. Byte
                                                    ''                 Second paired bytes = Less Sign. Byte
                                                    '' Address max 0xffffff
                                                    RowDataMotStrings = RigaFile.Substring(4, 6)
                                                    RigaAddrDecMemNoCmp = "&H" + RowDataMotStrings
                                                    index2 = 3
                                                Else
                                                    ''IO data address: Address: bytes 2-3-4-5 : 8 hexadecimal characters
                                                    ''                 Length: 2*(BC-5)
                                                    ''                 Data:    characters
                                                    ''                 First paired bytes = Most Sign. Byte
                                                    ''                 Second paired bytes = less Sign. Byte
                                                    '' Address max 0xffffffff
                                                    RowDataMotStrings = RigaFile.Substring(4, 8)
                                                    RigaAddrDecMemNoCmp = "&H" + RowDataMotStrings
                                                    ' index2 is the address size in bytes. The data loop
                                                    ' uses it to leave address and checksum out of the
                                                    ' byte count.
                                                    index2 = 4
                                                End If
                                                ' Only the low 24 bits of the address become the
                                                ' offset into byMem8MB. The top byte of an S3
                                                ' address is dropped, so records differing only in
                                                ' that byte land on the same bytes and the later row
                                                ' wins.
                                                i32Mem1MB_Addr = CInt(RigaAddrDecMemNoCmp And &HFFFFFFUL)

                                                ' Offsets are relative to i32_Glb_MemStartAddr_Low.
                                                ' Address 0x00345678 with a low start of 0x340000
                                                ' lands at offset 0x5678.
                                                If i32_Glb_MemStartAddr_Low > 0 Then
                                                    i32Mem1MB_Addr -= i32_Glb_MemStartAddr_Low
                                                End If

                                                ' There are count - 1 - index2 data bytes, so an S3
                                                ' count of 0x15 gives 16 bytes. Data starts after
                                                ' the type, two count digits and the address digits:
                                                ' at character 12 for S3.
                                                For indexB = 1 To (RowHeader_byte_count - 1 - index2)
                                                    Try
                                                        RowDataMotStrings = RigaFile.Substring((indexB + index2 + 1) * 2, 2)
                                                        valore8bit = "&h" + RowDataMotStrings
                                                    Catch ex As Exception
                                                        MsgBox("File Format File not valid (Conversion Error)!", MsgBoxStyle.OkOnly)
                                                        Return retVal
                                                    End Try

                                                    Try
                                                        ' An offset below 0 or past the end of the buffer
                                                        ' aborts the whole read with False and logs the
                                                        ' offset.
                                                        byMem8MB(i32Mem1MB_Addr) = valore8bit
                                                        i32Mem1MB_Addr += 1
                                                    Catch ex As Exception
                                                        MsgBox("Format File not valid (Memory address Error)!", MsgBoxStyle.OkOnly)
                                                        LibErrorLogToDiskNet2.Log("ReadFileMOT. Memory address error. i32Mem1MB_Addr = [0x" & i32Mem1MB_Addr.ToString("X8") & "]", True)
                                                        Return retVal
                                                    End Try
                                                Next indexB
                                            ' These types carry no image data and are accepted as
                                            ' they are.
                                            Case "5", "7", "8", "9"
                                                '' record di conteggio / fine blocco: nessun dato da memorizzare
                                            Case Else
                                                MsgBox("File Format not valid (row format descriptor error)!", MsgBoxStyle.OkOnly)
                                                Exit Try
                                        End Select
                                    Else
                                        MsgBox("File Format not valid (checksum error)!", MsgBoxStyle.OkOnly)
                                        Exit Try
                                    End If
                                Else
                                    MsgBox("File Format not valid (row length error)!", MsgBoxStyle.OkOnly)
                                    Exit Try
                                End If
                            Else
                                MsgBox("File Format not valid (first char error)!", MsgBoxStyle.OkOnly)
                                Exit Try
                            End If
                        Else
                            MsgBox("File Format not valid (row length not correct)!", MsgBoxStyle.OkOnly)
                            Exit Try
                        End If
                    End If
                Next index

                '' a questo punto abbiamo l'area dati per memoria piena
                '' devo estrarre i blocchi veri e propri
                '' ogni blocco è di 128 Bytes e viene preso solo
                '' se ciascuno di essi è diverso dal valore di intializzazione
                '' a 0xff. In tal caso si compone una stringa con validità iniziale
                '' pari al numero di Byte ricevuto
                i32Mem1MB_TotBlocks = 65536         ' 128 * 65536 = 8388608
                ' 65536 blocks of 128 bytes cover the whole buffer. indexC << 7 is the block's
                ' first offset, so block 3 starts at 384.
                i32NumMemBlocks = 0
                For indexC = 0 To (i32Mem1MB_TotBlocks - 1)
                    '' a che indice del vettore Memoria corrisponde l'inizio del Blocco
                    indexD = indexC << 7

                    BlockOK = True
                    '' ogni blocco è di 128 Byte
                    For indexB = 0 To 127
                        ' BlockOK stays True only for an all-0xFF block, and those blocks are
                        ' skipped.
                        If byMem8MB(indexD + indexB) <> 255 Then
                            BlockOK = False
                            Exit For
                        End If
                    Next indexB

                    '' se il Blocco è maggiore di quello di inizializzazione
                    '' allora deve essere scritto e viene dimensionata la stringa
                    '' dei comandi String in modo dimensionale
                    If Not BlockOK Then
                        ' The array grows by one for each kept block, in ascending address order.
                        ' A file with no data records still returns True with zero blocks.
                        ReDim Preserve MemFwBlock(i32NumMemBlocks)
                        MemFwBlock(i32NumMemBlocks) = New clsBlockFW

                        ' The start address is rebuilt from ui64_Glb_MemStartAddr_Cmp plus the
                        ' buffer offset, but offsets were reduced by i32_Glb_MemStartAddr_Low.
                        ' Both values must describe the same origin for block addresses to match
                        ' the record addresses. With base 0x10000000, block 3 spans 0x10000180 to
                        ' 0x100001FF.
                        u64Temp = ui64_Glb_MemStartAddr_Cmp
                        u32Temp = indexD
                        u64Temp += u32Temp
                        MemFwBlock(i32NumMemBlocks).ui64MemStartAddr = u64Temp
                        u64Temp += 127
                        MemFwBlock(i32NumMemBlocks).ui64MemEndAddr = u64Temp
                        MemFwBlock(i32NumMemBlocks).ui32NumBytes = 128

                        ' Copies exactly 128 bytes, so byMemVal must hold at least 128 elements.
                        For indexB = 0 To 127
                            MemFwBlock(i32NumMemBlocks).byMemVal(indexB) = byMem8MB(indexD + indexB)
                        Next indexB

                        i32NumMemBlocks += 1
                    End If
                Next indexC

                retVal = True
            End If

        Catch ex As Exception
            ' Any unexpected exception is logged and the read returns False.
            LibErrorLogToDiskNet2.Log("ReadFileMOT.", True)
        End Try

        Return retVal
    End Function

    Private Sub btSelectFile_Click(sender As Object, e As EventArgs) Handles btSelectFile.Click

        Try
            Dim ofd As New OpenFileDialog
            ofd.InitialDirectory = Application.StartupPath
            ' FilterIndex 1 opens on the .mot/.motx filter. RestoreDirectory keeps the process's
            ' current directory unchanged, and ReadFileMOT checks relative names against that
            ' directory first.
            ofd.Filter = "firmware file (*.mot;*.motx)|*.mot;*.motx|All Files (*.*)|*.*"
            ofd.FilterIndex = 1
            ofd.RestoreDirectory = True

            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtFileName.Text = ofd.FileName
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btSelectFile_Click.", True)
        End Try

    End Sub

    Private Sub btStart_Click(sender As Object, e As EventArgs) Handles btStart.Click

        Try
            btStop.Enabled = True
            btReset.Enabled = True
            btStart.Enabled = False

            blnStopTx = False
            PanelDevConnected.Visible = False
            Panel_FW_Updated.Visible = False
            lblWaitTime.Visible = False
            Blank_Modem_Fields()

            ' If the update cannot start, Start is re-enabled and Stop disabled, and
            ' FirmwareUpdate_Stop is still called. btReset stays enabled.
            If Not FirmwareUpdate_Start() Then
                btStop.Enabled = False
                btStart.Enabled = True
                FirmwareUpdate_Stop()
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btStart_Click.", True)
        End Try

    End Sub

    Private Sub btStop_Click(sender As Object, e As EventArgs) Handles btStop.Click

        Try
            btStop.Enabled = False

            FirmwareUpdate_Stop()

            btStart.Enabled = True
            blnStopTx = True
            ProgressBarTransfer.Enabled = False

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btStop_Click.", True)
        End Try

    End Sub

End Class
