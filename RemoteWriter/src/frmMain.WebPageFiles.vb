' Packs every file of a chosen folder into one binary image for the device and builds a matching
' file allocation table in memory. The folder button puts a path into txt_WebPage_Dir, and
' ReadFile_WebPage lists that folder. It writes each file into FILE_WEB_PAGE_TO_SEND beside the
' executable as a "/name" string, a zero terminator, the file data and two closing zeros, all as
' byte-swapped 16-bit words. Name and data addresses, counted from WEB_DAT_ADDR_IN_FLASH, are
' gathered in clsWebFile entries while writing. They are then split into low and high words in
' i32WebFile_FAT. Results reach the rest of the form through i32GlbWebFiles, i32GlbFileDim,
' i32WebFile_FAT, the LED colour and the saved folder setting.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Colori"
#End Region

#Region "Final Web Pages"
    ''' <summary>
    ''' Returns True only when both the image and the FAT were built. A No at the file-count prompt,
    ''' an empty folder, a read failure or an unexpected exception leaves it False; the outer Catch
    ''' falls through to the Function's default Boolean.
    ''' </summary>
    Private Function ReadFile_WebPage() As Boolean

        Try

            Dim function_return As Boolean = False

            Dim i As Integer
            Dim i32Out As Integer

            Dim bError As Boolean = False
            Dim bErrorLimit As Boolean = False

            '--- Init
            Pic_Led_WP_ReadFiles.BackColor = ColorNotExecuted
            ' The list order set here is the order of entries in the image and in the FAT.
            ListBox_WebFiles.Items.Clear()

            If txt_WebPage_Dir.Text.Trim = String.Empty Then
                MsgBox("Nessuna Cartella selezionata !", MsgBoxStyle.Exclamation)
            Else
                Dim dirInfo As New System.IO.DirectoryInfo(txt_WebPage_Dir.Text)
                Dim dirFiles As IO.FileInfo()

                dirFiles = dirInfo.GetFiles()
                For Each dirFile In dirFiles
                    ' Files of three bytes or fewer are skipped, which also guarantees that
                    ' tiByte(0) exists when the first data byte is written after an even-length
                    ' name.
                    If dirFile.Length > 3 Then
                        ListBox_WebFiles.Items.Add(dirFile.Name)

                    End If
                Next

                i32Out = ListBox_WebFiles.Items.Count
                lbl_WP_NumFiles.Text = "N. File = " + i32Out.ToString()
                lbl_WP_NumFiles.Visible = True

                ' The global keeps the full count found, even when the prompt below lets
                ' processing continue with fewer files.
                i32GlbWebFiles = i32Out

                ' Over the limit, Yes continues with the first WEB_MAX_FILES list entries and ends
                ' with a yellow LED; No stops with the not-passed colour and a False result.
                If i32Out > WEB_MAX_FILES Then
                    bErrorLimit = True
                    If MsgBox("Attenzione ! Sono presenti " & i32Out.ToString & " file. Il numero massimo di file gestiti è " & WEB_MAX_FILES.ToString & "." & vbCrLf & _
                              "Vuoi continuare ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Pic_Led_WP_ReadFiles.BackColor = ColorNotPassed
                        bError = True
                    End If
                    i32Out = WEB_MAX_FILES
                End If

                If Not bError Then
                    If i32Out > 0 Then

                        Dim FileName As String
                        Dim tiByte() As Byte
                        Dim iFile As Integer

                        '--- CREAZIONE FILE BINARIO
                        Dim FileToSave As String = System.IO.Path.Combine(Application.StartupPath, FILE_WEB_PAGE_TO_SEND)

                        Try
                            ' Any previous image is removed first; a failure here is only logged
                            ' and processing goes on.
                            If System.IO.File.Exists(FileToSave) = True Then
                                System.IO.File.Delete(FileToSave)
                            End If

                        Catch ex As Exception
                            LibErrorLoggerNet2.LibErrorLogToDiskNet2.Log("ReadFile_WebPage - Delete output file.", True)

                        End Try


                        Dim OutFile = System.IO.File.OpenWrite(FileToSave)

                        ' VB sizes the array by its upper bound, so it holds WEB_MAX_FILES + 1
                        ' entries; only the first WEB_MAX_FILES are created and used.
                        Dim tiWebFilesInfo(WEB_MAX_FILES) As clsWebFile

                        For i = 0 To WEB_MAX_FILES - 1
                            tiWebFilesInfo(i) = New clsWebFile

                        Next

                        '--- Init
                        For iFile = 0 To WEB_MAX_FILES - 1
                            i32GlbFileDim(iFile) = 0

                            tiWebFilesInfo(iFile).i64_AddrFName = 0
                            tiWebFilesInfo(iFile).i64_AddrFData = 0
                            tiWebFilesInfo(iFile).strFileName = String.Empty
                            tiWebFilesInfo(iFile).ui32NumDataBytes = 0
                            tiWebFilesInfo(iFile).ui32NumTotBytes = 0

                        Next

                        '--- Init
                        Dim cByteW As Byte
                        Dim str256Current_FileName As String

                        Dim bSlash As Boolean
                        Dim i32UpperBoundX2 As Integer
                        Dim k As Integer, j As Integer
                        Dim i32Start As Integer

                        ' Running device address of the next entry; logically each entry is
                        ' "/name", one zero, the data, then two zeros.
                        Dim i64CurrentFAddr As Long = WEB_DAT_ADDR_IN_FLASH

                        For iFile = 0 To i32Out - 1
                            Try
                                FileName = ListBox_WebFiles.Items.Item(iFile).ToString

                                tiByte = System.IO.File.ReadAllBytes(Path.Combine(txt_WebPage_Dir.Text, FileName))

                                i32GlbFileDim(iFile) = tiByte.Length

                                ' += rather than = keeps the +1 already added to this entry by
                                ' earlier files whose data needed a pad byte.
                                tiWebFilesInfo(iFile).i64_AddrFName += i64CurrentFAddr
                                ' Data starts after the slash, the name and one zero, so
                                ' FileName.Length + 2 bytes past the name address; "index.htm" at
                                ' &H1000 gives data at &H100B.
                                Dim i64CurrentFDataAddr As Long = i64CurrentFAddr + FileName.Length + 2
                                tiWebFilesInfo(iFile).i64_AddrFData += i64CurrentFDataAddr

                                Dim i32CurrentFileLen As Integer

                                i32CurrentFileLen = tiByte.Length
                                tiWebFilesInfo(iFile).ui32NumDataBytes = i32CurrentFileLen

                                i32CurrentFileLen += FileName.Length + 2    ' Aggiunge 2 per il Null iniziale. Ogni file va a cominicare su doppia word a ZERO
                                tiWebFilesInfo(iFile).ui32NumTotBytes = i32CurrentFileLen

                                i32CurrentFileLen += 2                      ' Aggiunge 2 per l'aggiunta alla fine di due Zero

                                ' The running address advances by name, terminator, data and the
                                ' two closing zeros. Odd-length padding is added to later entries
                                ' in the data loop.
                                i64CurrentFAddr += i32CurrentFileLen
                                tiWebFilesInfo(iFile).strFileName = FileName

                            Catch ex As Exception
                                ' A read failure closes the image and returns False, so no FAT is
                                ' built for this run.
                                Pic_Led_WP_ReadFiles.BackColor = ColorNotPassed
                                MsgBox("Read error in file !")
                                LibErrorLoggerNet2.LibErrorLogToDiskNet2.Log("ReadFile_WebPage - ReadAllBytes.", True)
                                OutFile.Close()
                                Return function_return
                            End Try

                            ' The stored name carries a leading slash, one character longer than
                            ' FileName.
                            str256Current_FileName = "/" & FileName

                            bSlash = False

                            i32UpperBoundX2 = str256Current_FileName.Length

                            ' Characters go out in pairs, second byte first, so each 16-bit word
                            ' is little-endian. "/ab" becomes 'a','/' then 0,'b'. With an odd
                            ' length the last word's zero doubles as the name terminator (bSlash).
                            For k = 0 To i32UpperBoundX2 - 1 Step 2
                                If (k = i32UpperBoundX2 - 1) Then
                                    '--- Se la Stringa ha dimensione dispari aggiunge uno Zero
                                    cByteW = 0
                                    bSlash = True
                                Else
                                    cByteW = Asc(str256Current_FileName.Substring(k + 1, 1))
                                End If
                                OutFile.WriteByte(cByteW)

                                cByteW = Asc(str256Current_FileName.Substring(k, 1))
                                OutFile.WriteByte(cByteW)

                            Next

                            ' With an even-length name the terminator has no room in the name
                            ' words, so it shares a word with the first data byte, and the data
                            ' loop starts at index 1.
                            If Not bSlash Then
                                OutFile.WriteByte(tiByte(0))     ' Il primo byte del file non è Zero e deve essere messo a posto

                                OutFile.WriteByte(0)     ' Il primo byte del file non è Zero e deve essere messo a posto

                                i32Start = 1
                            Else
                                i32Start = 0
                            End If

                            Dim i32UpperBound As Integer
                            i32UpperBound = tiByte.GetUpperBound(0)

                            ' The remaining data bytes are swapped in pairs; an odd count leaves
                            ' one last byte, written as a zero and then the byte.
                            For k = i32Start To i32UpperBound Step 2      '--- Scrive le parole da 16 bit in formato intel

                                If k = i32UpperBound Then
                                    OutFile.WriteByte(0)

                                    ' The pad byte makes this entry one byte longer than the
                                    ' running address assumed. "/a.htm" with 10 data bytes writes
                                    ' 6 + 2 + 10 + 2 = 20 bytes, while the address grew by 5 + 2 +
                                    ' 10 + 2 = 19. Every later entry is therefore shifted by 1.
                                    If iFile < (i32Out - 1) Then
                                        For i = iFile + 1 To i32Out - 1
                                            tiWebFilesInfo(i).i64_AddrFName += 1
                                            tiWebFilesInfo(i).i64_AddrFData += 1
                                        Next
                                    End If
                                Else
                                    OutFile.WriteByte(tiByte(k + 1))
                                End If

                                OutFile.WriteByte(tiByte(k))
                            Next

                            ' These are the two closing zeros that the running address already
                            ' counts.
                            OutFile.WriteByte(0)

                            OutFile.WriteByte(0)

                        Next   '--- next file

                        ' The image is complete here; the FAT below is built only in memory from
                        ' tiWebFilesInfo.
                        OutFile.Close()


                        '--------------------------------------------------------
                        ' File Allocation Table
                        '--------------------------------------------------------

                        '--- Init
                        For iFile = 0 To 255
                            ' Clears 256 words, enough for 32 eight-word FAT entries.
                            i32WebFile_FAT(iFile) = 0
                        Next


                        Dim i64AppAddr As Long

                        Dim i32Pos As Long
                        Dim i32FatPos As Integer

                        ' Each FAT entry is eight 16-bit words (16 bytes): next-entry address low
                        ' and high, name address low and high, data address low and high, data
                        ' byte count, and a zero.
                        i64AppAddr = WEB_FAT_ADDR_IN_FLASH

                        For iFile = 0 To WEB_MAX_FILES - 1

                            i32FatPos = iFile * 8

                            ' The last listed file and every unused slot get a zero next-address,
                            ' ending the chain. Otherwise entry n points to WEB_FAT_ADDR_IN_FLASH
                            ' + 16 * (n + 1), so the first entry points to +16.
                            If iFile >= i32Out - 1 Then
                                i32WebFile_FAT(i32FatPos + 0) = 0
                                i32WebFile_FAT(i32FatPos + 1) = 0
                            Else

                                i64AppAddr += &H10    ' add 16 byte per FAT position

                                i32Pos = i64AppAddr

                                i32WebFile_FAT(i32FatPos + 0) = i32Pos And &HFFFF  ' Strong Low word

                                i32Pos = i32Pos >> 16

                                i32WebFile_FAT(i32FatPos + 1) = i32Pos And &HFFFF  ' Strong high word

                            End If

                            ' Unused slots also pass through here and get zero addresses and
                            ' counts from the initialised tiWebFilesInfo.
                            i32Pos = tiWebFilesInfo(iFile).i64_AddrFName

                            i32WebFile_FAT(i32FatPos + 2) = i32Pos And &HFFFF  ' Strong Low word
                            i32Pos = i32Pos >> 16
                            i32WebFile_FAT(i32FatPos + 3) = i32Pos And &HFFFF  ' Strong high word

                            i32Pos = tiWebFilesInfo(iFile).i64_AddrFData

                            i32WebFile_FAT(i32FatPos + 4) = i32Pos And &HFFFF  ' Strong Low word
                            i32Pos = i32Pos >> 16
                            i32WebFile_FAT(i32FatPos + 5) = i32Pos And &HFFFF  ' Strong high word

                            ' Only the data length is stored; name and terminator bytes are not
                            ' counted.
                            i32WebFile_FAT(i32FatPos + 6) = tiWebFilesInfo(iFile).ui32NumDataBytes    ' pagine Web
                            i32WebFile_FAT(i32FatPos + 7) = 0

                        Next

                        ' Yellow marks a run that completed but dropped the files above
                        ' WEB_MAX_FILES.
                        If Not bErrorLimit Then
                            Pic_Led_WP_ReadFiles.BackColor = ColorPassed
                        Else
                            Pic_Led_WP_ReadFiles.BackColor = Color.Yellow
                        End If

                        function_return = True

                        Try
                            ' The folder is saved to settings only after a successful build and
                            ' only when it changed; a save failure is logged and the result stays
                            ' True.
                            If txt_WebPage_Dir.Text.Trim <> MyAppSettings.Glob.Key_Dir_WebPage Then
                                MyAppSettings.Glob.Key_Dir_WebPage = txt_WebPage_Dir.Text.Trim
                                MyAppSettings.Glob.Save()
                            End If
                        Catch ex As Exception
                            LibErrorLoggerNet2.LibErrorLogToDiskNet2.Log("ReadFile_WebPage. Saving Folder name in MyAppSettings.", True)
                        End Try
                    Else
                        Pic_Led_WP_ReadFiles.BackColor = ColorNotPassed
                        MsgBox("Nessun file presente !")
                    End If
                End If
            End If

            Return function_return

        Catch ex As Exception
            Pic_Led_WP_ReadFiles.BackColor = ColorNotPassed
            LibErrorLoggerNet2.LibErrorLogToDiskNet2.Log("ReadFile_WebPage. Global", True)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Only fills txt_WebPage_Dir, which ReadFile_WebPage reads when it runs; cancelling keeps the
    ''' previous path.
    ''' </summary>
    Private Sub btWebPage_SelectDir_Click(sender As Object, e As EventArgs) Handles btWebPage_SelectDir.Click
        Try
            '--- Get a folder
            Dim dlg = New FolderBrowserDialog
            dlg.Description = "Select the directory containing web pages to send to the device."

            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                txt_WebPage_Dir.Text = dlg.SelectedPath

            End If

        Catch ex As Exception
            LibErrorLoggerNet2.LibErrorLogToDiskNet2.Log("btWebPage_SelectDir_Click.", True)
        End Try

    End Sub

End Class
