' Looks up board definitions in comma-separated text files and handles several buttons and menu
' items of the main window. ReadFile_RWboards and ReadFile_FW_Compatible each look for their file
' first in strPathBoardsFile and then in the application folder. Each then scans for a board
' section and matches the first field of every data line against a firmware code, returning a byte
' status and filling its ByRef outputs. Verify_FW_Compatibility calls ReadFile_FW_Compatible twice
' and compares the section names found, and bt_Verify_FW_Compatibility_Click drives it from two
' text boxes. The other handlers save interface settings through MyAppSettings.Glob, switch
' language, open a form or link, and step a progress bar.
Imports clsLanguages
Imports clsXmlSettings
Imports RemoteWriter.clsThreadSerial
Imports System.Threading
Imports System.IO

Imports LibErrorLoggerNet2.LibErrorLogToDiskNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Consts"

#End Region

    '   1 = Diagnostic Extended from start of RunCode											

#Region " MenuMain Language"

    ''' <summary>
    ''' Passes the menu's language number together with its language constant to LanguageChange; any
    ''' exception is logged with the current NumLang instead of reaching the menu.
    ''' </summary>
    Private Sub Lang6_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lang6_ToolStripMenuItem.Click
        Try
            LanguageChange(6, STR_LANG_SPA)
        Catch ex As Exception
            Log(ex.Message & "- Lang6_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the item above, for language number 7; the logged NumLang shows which
    ''' language was active when the change failed.
    ''' </summary>
    Private Sub Lang7_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lang7_ToolStripMenuItem.Click
        Try
            LanguageChange(7, STR_LANG_GRE)
        Catch ex As Exception
            Log(ex.Message & "- Lang7_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
        End Try
    End Sub

#End Region

#Region " Menu Help"

    ''' <summary>
    ''' Shows the license form modelessly through its default instance, so the main window stays
    ''' usable while it is open.
    ''' </summary>
    Private Sub LicenseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseToolStripMenuItem.Click
        frmEula.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Steps the progress bar on the calling thread with 500 ms pauses. While blnStopTx is False
    ''' each pass adds 2 and takes 1 s, so from 0 the bar reaches 118 after 59 passes, about 59.5 s
    ''' counting the first pause. The loop pumps no messages, so only code on another thread can
    ''' change blnStopTx while it runs. If blnStopTx is already True, one pass adds 1 and the loop
    ''' ends.
    ''' </summary>
    Private Sub btTry1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btTry1.Click
        ' The exit test stops at 118, so increments of 2 from 0 stay within this maximum of 120.
        ProgressBar_WaitUpdate.Maximum = 120
        ProgressBar_WaitUpdate.Value = 0
        ProgressBar_WaitUpdate.Refresh()
        System.Threading.Thread.Sleep(500)
        Do
            ProgressBar_WaitUpdate.Value += 1
            ProgressBar_WaitUpdate.Refresh()
            System.Threading.Thread.Sleep(500)
            ' The second increment only happens while transmission is not stopped; once blnStopTx
            ' is set, the pass ends after a single step and the loop condition exits.
            If blnStopTx = False Then
                ProgressBar_WaitUpdate.Value += 1
                ProgressBar_WaitUpdate.Refresh()
                System.Threading.Thread.Sleep(500)
            End If

        Loop While Not (ProgressBar_WaitUpdate.Value >= 118 Or blnStopTx)
    End Sub

#Region "Management Files .txt"

    ''' <summary>
    ''' Finds the line for i32FwCode inside the [BOARDS] section whose revision range holds
    ''' i32FwRev, and copies its fields into the ByRef outputs. Each line is laid out as code, min
    ''' rev, max rev, name, update flag, register, C flag, serial time, Ethernet time, then optional
    ''' IP flag, Motx times, Motx rev range and a hex start address. Only the first matching line
    ''' counts, because the loop exits there. An exception while reading leaves the result at 3, and
    ''' outputs may be partly filled.
    ''' </summary>
    Function ReadFile_RWboards(ByVal i32FwCode As Integer, _
                ByVal i32FwRev As Integer, _
                ByRef strBoardName As String, _
                ByRef i32FlagUpdSupport As Integer, _
                ByRef i32HRegUpdStart As Integer, _
                ByRef i32FlagRespC As Integer, _
                ByRef i32WTimeSer As Integer, _
                ByRef i32WTimeEth As Integer, _
                ByRef i32FlagIPChg As Integer, _
                ByRef i32WTimeSerMotx As Integer, _
                ByRef i32WTimeEthMotx As Integer, _
                ByRef blnMotxSupported As Boolean, _
                ByRef ui64MemStartAddr_Cmp As UInt64, _
                ByRef i32MemStartAddr_Low As Integer _
            ) As Byte


        'FileName : name of file with structure RWboards

        'RET BYTE VALUES:
        ' 0 : Found OK. FwRev correspond with file RW_Board definition
        ' 1 : Error file not found
        ' 2 : Board found but no correspondence with fw rev.
        ' 3 : generic error

        Dim strFileName As String
        Dim strFileNameFullPath As String
        Dim FileOpenedOk As Boolean

        Dim strDelimiter As String
        Dim chrDelimiter() As Char
        Dim asplits() As String
        Dim CharPos As Integer
        Dim strValue As String
        Dim intValue As Integer

        ' Both Motx bounds start at 9999 before the scan; a minimum still at 9999 after parsing
        ' means that no Motx range was given, so Motx support stays False.
        Dim intFwRevMin_Motx As Integer
        Dim intFwRevMax_Motx As Integer

        ' Starts as the generic error code, so any exception caught below returns 3 unless the
        ' matching-revision branch has already set 0.
        ReadFile_RWboards = 3
        Try

            ' Every output is reset first, so a caller never sees values from an earlier call,
            ' even when the file is missing or no line matches.
            strBoardName = String.Empty
            FileOpenedOk = True
            i32FlagUpdSupport = 0
            i32HRegUpdStart = 0
            i32FlagRespC = 0
            i32WTimeSer = 0
            i32WTimeEth = 0
            ' 99 marks the IP change flag as not supplied; it stays 99 unless field 9 exists and
            ' is numeric.
            i32FlagIPChg = 99
            i32WTimeSerMotx = 0
            i32WTimeEthMotx = 0
            blnMotxSupported = False
            ui64MemStartAddr_Cmp = 0
            i32MemStartAddr_Low = 0

            strFileName = FILE_RW_BOARDS
            strFileNameFullPath = String.Empty
            'check existence file on path of boards files
            strFileNameFullPath = System.IO.Path.Combine(strPathBoardsFile, strFileName)

            ' The board files folder takes priority; the application folder is tried only when the
            ' file is not found there, and missing from both gives result 1.
            If File.Exists(strFileNameFullPath) = False Then
                'check existence file on path of application
                strFileNameFullPath = System.IO.Path.Combine(Application.StartupPath, strFileName)
                If File.Exists(strFileNameFullPath) = False Then
                    'error file path not found
                    Log("Identification_Board - File <" & strFileNameFullPath & "> Not Found.", False)
                    ReadFile_RWboards = 1
                    FileOpenedOk = False
                End If
            End If

            If FileOpenedOk Then
                Try
                    'file opened correctly, reading file RWBoards
                    strDelimiter = ","
                    chrDelimiter = strDelimiter.ToCharArray()
                    asplits = Nothing

                    ' The Using block disposes the reader even when parsing throws, so the file is
                    ' not left open after an error is logged.
                    Using objReader As New System.IO.StreamReader(strFileNameFullPath)
                    Dim strLine As String
                    Dim FlagIsBoardSection As Boolean
                    Dim FlagIsBoardFound As Boolean
                    Dim i32FwRev_Min As Integer
                    Dim i32FwRev_Max As Integer

                    FlagIsBoardSection = False
                    FlagIsBoardFound = False
                    intFwRevMin_Motx = 9999
                    intFwRevMax_Motx = 9999
                    Do
                        strLine = objReader.ReadLine
                        ' At end of file a board that was never named becomes "Unknown". A code
                        ' match with a revision mismatch still leaves the name from that line.
                        If strLine Is Nothing Then
                            If strBoardName = String.Empty Then
                                strBoardName = "Unknown"
                            End If
                        Else
                            ' Lines under 5 characters are skipped without parsing, and a comment
                            ' is detected only by a semicolon in the very first, untrimmed
                            ' character, so an indented semicolon line is treated as data.
                            If strLine <> "" And strLine.Length >= 5 Then
                                If strLine.Substring(0, 1) <> ";" Then
                                    'is not a comment
                                    If strLine.Trim.StartsWith("[") Then
                                        'new group definition
                                        strValue = strLine.Trim.ToUpper
                                        ' Any other bracketed header switches the section flag
                                        ' off, so data lines after it are ignored until the next
                                        ' [BOARDS] header; the header text is trimmed and
                                        ' uppercased first.
                                        If strValue = "[BOARDS]" Then
                                            FlagIsBoardSection = True
                                        Else
                                            FlagIsBoardSection = False
                                        End If
                                    Else
                                        'is a data inside a group
                                        If FlagIsBoardSection Then
                                            CharPos = strLine.IndexOf(strDelimiter)
                                            ' Requires at least one character before the first
                                            ' comma; a line that starts with a comma or has none
                                            ' is skipped.
                                            If CharPos > 0 Then
                                                strValue = strLine.Substring(0, CharPos)
                                                If IsNumeric(strValue) Then
                                                    intValue = CInt(strValue)
                                                    ' Every line with this code sets FlagIsBoardFound
                                                    ' and overwrites the board name, even if its
                                                    ' revision range then fails, which lets several
                                                    ' lines describe different revision ranges of one
                                                    ' board.
                                                    If i32FwCode = intValue Then
                                                        FlagIsBoardFound = True
                                                        ' Defaults cover every revision from 0 to 9999 when
                                                        ' the min or max field is not numeric, so such a
                                                        ' line matches any revision in that span.
                                                        i32FwRev_Min = 0
                                                        i32FwRev_Max = 9999
                                                        'found board name
                                                        asplits = strLine.Split(chrDelimiter) ' Split line in items
                                                        'value i32FwRevMin
                                                        strValue = asplits(1).Trim
                                                        If IsNumeric(strValue) Then
                                                            i32FwRev_Min = CInt(strValue)
                                                        End If
                                                        'value i32FwRevMax
                                                        strValue = asplits(2).Trim
                                                        If IsNumeric(strValue) Then
                                                            i32FwRev_Max = CInt(strValue)
                                                        End If
                                                        'Board Name
                                                        strBoardName = asplits(3).Trim

                                                        'find a revision related a board
                                                        If i32FwRev >= i32FwRev_Min And i32FwRev <= i32FwRev_Max Then
                                                            'found a revision related a board
                                                            i32FlagUpdSupport = 0
                                                            strValue = asplits(4).Trim
                                                            If IsNumeric(strValue) Then
                                                                i32FlagUpdSupport = CInt(strValue)
                                                            End If

                                                            i32HRegUpdStart = 0
                                                            strValue = asplits(5).Trim
                                                            If IsNumeric(strValue) Then
                                                                i32HRegUpdStart = CInt(strValue)
                                                            End If

                                                            i32FlagRespC = 0
                                                            strValue = asplits(6).Trim
                                                            If IsNumeric(strValue) Then
                                                                i32FlagRespC = CInt(strValue)
                                                            End If

                                                            i32WTimeSer = 0
                                                            strValue = asplits(7).Trim
                                                            If IsNumeric(strValue) Then
                                                                i32WTimeSer = CInt(strValue)
                                                            End If
                                                            ' The Motx serial time defaults to the plain serial
                                                            ' time and is replaced only if field 10 is present
                                                            ' and numeric; the Ethernet time at field 11 follows
                                                            ' the same rule.
                                                            i32WTimeSerMotx = i32WTimeSer

                                                            i32WTimeEth = 0
                                                            strValue = asplits(8).Trim
                                                            If IsNumeric(strValue) Then
                                                                i32WTimeEth = CInt(strValue)
                                                            End If
                                                            i32WTimeEthMotx = i32WTimeEth

                                                            ' Flag Ip Change
                                                            i32FlagIPChg = 99
                                                            ' Fields from index 9 on are optional; GetLength(0)
                                                            ' guards each read so short lines keep the defaults.
                                                            If asplits.GetLength(0) > 9 Then
                                                                strValue = asplits(9).Trim
                                                                If IsNumeric(strValue) Then
                                                                    i32FlagIPChg = CInt(strValue)
                                                                End If
                                                            End If

                                                            If asplits.GetLength(0) > 10 Then
                                                                strValue = asplits(10).Trim
                                                                If IsNumeric(strValue) Then
                                                                    i32WTimeSerMotx = CInt(strValue)
                                                                End If
                                                            End If

                                                            If asplits.GetLength(0) > 11 Then
                                                                strValue = asplits(11).Trim
                                                                If IsNumeric(strValue) Then
                                                                    i32WTimeEthMotx = CInt(strValue)
                                                                End If
                                                            End If

                                                            ' Field Motx Support
                                                            blnMotxSupported = False

                                                            ' Kept in its own Try so that a line without fields
                                                            ' 12 and 13 only logs and leaves Motx unsupported,
                                                            ' instead of aborting the whole lookup.
                                                            Try
                                                                strValue = asplits(12).Trim
                                                                If IsNumeric(strValue) Then
                                                                    intFwRevMin_Motx = CInt(strValue)
                                                                End If

                                                                strValue = asplits(13).Trim
                                                                If IsNumeric(strValue) Then
                                                                    intFwRevMax_Motx = CInt(strValue)
                                                                End If

                                                                ' With min 5 and max 20, revision 10 is supported.
                                                                ' If only the minimum is numeric, the maximum keeps
                                                                ' 9999, so every revision from the minimum upward
                                                                ' counts.
                                                                If intFwRevMin_Motx < 9999 Then
                                                                    If i32FwRev >= intFwRevMin_Motx And i32FwRev <= intFwRevMax_Motx Then
                                                                        blnMotxSupported = True
                                                                    End If
                                                                End If
                                                            Catch ex As Exception
                                                                Log("ReadFile_RWboards. Support of motx files control.", True)
                                                            End Try

                                                            ui64MemStartAddr_Cmp = 0
                                                            i32MemStartAddr_Low = 0
                                                            Try
                                                                If asplits.Count > 14 Then
                                                                    strValue = asplits(14).Trim

                                                                    If strValue.Length > 0 Then
                                                                        ' The field is hex without a prefix; adding "&H"
                                                                        ' lets IsNumeric and CULng parse it as hexadecimal,
                                                                        ' and a non-hex field leaves both addresses at 0.
                                                                        If IsNumeric("&H" & strValue) Then
                                                                            ui64MemStartAddr_Cmp = CULng("&H" & strValue)

                                                                            ' The low part keeps only the last 6 hex digits. For
                                                                            ' 8001A000 the full value is &H8001A000, and the low
                                                                            ' part is &H01A000, which is 106496. Six digits or
                                                                            ' fewer copy the whole value, which then fits in an
                                                                            ' Integer.
                                                                            If strValue.Length > 6 Then
                                                                                strValue = strValue.Substring(strValue.Length - 6, 6)
                                                                                i32MemStartAddr_Low = CInt("&H" & strValue)
                                                                            Else
                                                                                i32MemStartAddr_Low = CInt(ui64MemStartAddr_Cmp)
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            Catch ex As Exception
                                                                Log("ReadFile_RWboards. Start memory address reading.", True)
                                                            End Try

                                                            ' Success is set only here, after every field of the
                                                            ' matching line has been read, and the loop ends so
                                                            ' later lines cannot override it.
                                                            ReadFile_RWboards = 0
                                                            'exit from loop
                                                            Exit Do
                                                        End If 'is a revision of board

                                                    End If 'the board exists

                                                End If
                                            End If

                                        End If 'is a Board Section
                                    End If
                                End If
                            End If
                        End If
                    Loop Until strLine Is Nothing
                    objReader.Close()

                    ' When no revision matched but the code appeared on some line, the result
                    ' still becomes 0, with the update flag and start register cleared and the
                    ' other outputs at their reset values. 2 is returned only if the code never
                    ' appeared in the section.
                    If ReadFile_RWboards <> 0 Then
                        'die errors
                        If FlagIsBoardFound Then
                            ReadFile_RWboards = 0
                            i32FlagUpdSupport = 0
                            i32HRegUpdStart = 0
                        Else
                            'error file RWboards no correspondence
                            ReadFile_RWboards = 2
                        End If
                    End If

                    End Using
                Catch ex As Exception
                    Log("ReadFile_RWboards. Searching in file", True)
                End Try
            End If 'FileOpenedOk
        Catch ex As Exception
            Log("ReadFile_RWboards. Global", True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up i32FwCode in any section whose header begins with BOARDS, returning the board name
    ''' (field 1), the uppercased header of the section it was found in, and an optional firmware
    ''' code to simulate (field 2, 0 when absent). Return values follow the same 0, 1, 2, 3 scheme
    ''' as ReadFile_RWboards.
    ''' </summary>
    Function ReadFile_FW_Compatible(ByVal i32FwCode As Integer, _
                        ByRef strBoardName As String, _
                        ByRef strGroup As String, _
                        ByRef i32FwCodeSim As Integer) As Byte

        Dim strFileName As String
        Dim strFileNameFullPath As String
        Dim FileOpenedOk As Boolean
        Dim strLine As String
        Dim strDelimiter As String
        Dim chrDelimiter() As Char
        Dim asplits() As String
        Dim CharPos As Integer
        Dim strValue As String
        Dim intValue As Integer

        ' The generic error stays as the result if an exception is caught before a match is
        ' recorded.
        ReadFile_FW_Compatible = 3
        Try
            ' Outputs are cleared first. strGroup can still end up holding the last BOARDS header
            ' scanned even when the code is not found.
            strBoardName = String.Empty
            strGroup = String.Empty
            i32FwCodeSim = 0
            FileOpenedOk = True

            strFileName = FILE_FW_COMPATIBLE
            strFileNameFullPath = String.Empty
            'check existence file on path of boards files
            strFileNameFullPath = System.IO.Path.Combine(strPathBoardsFile, strFileName)

            ' The folder order matches ReadFile_RWboards: board files folder first, then the
            ' application folder, else result 1 and no reading.
            If File.Exists(strFileNameFullPath) = False Then
                'check existence file on path of application
                strFileNameFullPath = System.IO.Path.Combine(Application.StartupPath, strFileName)
                If File.Exists(strFileNameFullPath) = False Then
                    'error file path not found
                    Log("FW_Compatible Board - File <" & strFileNameFullPath & "> Not Found.", False)
                    ReadFile_FW_Compatible = 1
                    FileOpenedOk = False
                End If
            End If

            If FileOpenedOk Then
                Try
                    'file opened correctly, reading file RWBoards
                    strDelimiter = ","
                    chrDelimiter = strDelimiter.ToCharArray()
                    asplits = Nothing

                    Using objReader As New System.IO.StreamReader(strFileNameFullPath)
                    Dim FlagIsBoardSection As Boolean
                    Dim FlagIsBoardFound As Boolean
                    Dim strValueSim As String

                    strValueSim = String.Empty
                    FlagIsBoardSection = False
                    FlagIsBoardFound = False
                    Do
                        strLine = objReader.ReadLine
                        If strLine Is Nothing Then
                            If strBoardName = String.Empty Then
                                strBoardName = "Unknown"
                            End If
                        Else
                            If strLine <> "" And strLine.Length >= 5 Then
                                If strLine.Substring(0, 1) <> ";" Then
                                    'is not a comment
                                    If strLine.Trim.StartsWith("[") Then
                                        'new group definition
                                        strValue = strLine.Trim.ToUpper
                                        ' Every header resets the flag; only a trimmed, uppercased
                                        ' header of 7 or more characters with BOARDS right after
                                        ' the bracket, such as [BOARDS] or [BOARDS_X], opens a
                                        ' searchable section, and its full text becomes the group
                                        ' name.
                                        FlagIsBoardSection = False
                                        If strValue.Length >= 7 Then
                                            If strValue.Substring(1, 6) = "BOARDS" Then
                                                FlagIsBoardSection = True
                                                strGroup = strValue
                                            End If
                                        End If

                                    Else
                                        'is a data inside a group
                                        If FlagIsBoardSection Then
                                            CharPos = strLine.IndexOf(strDelimiter)
                                            ' Same code-field rule as in ReadFile_RWboards: the
                                            ' text before the first comma must be non-empty and
                                            ' numeric.
                                            If CharPos > 0 Then
                                                strValue = strLine.Substring(0, CharPos)
                                                If IsNumeric(strValue) Then
                                                    intValue = CInt(strValue)
                                                    If i32FwCode = intValue Then
                                                        FlagIsBoardFound = True
                                                        'found board name
                                                        asplits = strLine.Split(chrDelimiter) ' Split line in items
                                                        'Board Name
                                                        strBoardName = asplits(1).Trim
                                                        ' The simulation code is optional; it stays 0 when
                                                        ' the field is missing or not numeric.
                                                        If asplits.Count > 2 Then
                                                            strValueSim = asplits(2).Trim
                                                            If IsNumeric(strValueSim) Then
                                                                i32FwCodeSim = CInt(strValueSim)
                                                            End If
                                                        End If
                                                        ' The first matching line wins, and its section
                                                        ' header is the group the caller compares.
                                                        ReadFile_FW_Compatible = 0
                                                        'exit from loop
                                                        Exit Do
                                                    End If

                                                End If
                                            End If

                                        End If 'is a Board Section
                                    End If
                                End If
                            End If
                        End If
                    Loop Until strLine Is Nothing
                    objReader.Close()
                    ' The only way past the loop without a 0 result is that no line matched, so in
                    ' practice this gives 2. The branch for a found board mirrors
                    ' ReadFile_RWboards.
                    If ReadFile_FW_Compatible <> 0 Then
                        'die errors
                        If FlagIsBoardFound Then
                            ReadFile_FW_Compatible = 0
                        Else
                            'error file RWboards no correspondence
                            ReadFile_FW_Compatible = 2
                        End If
                    End If

                    End Using
                Catch ex As Exception
                    Log("ReadFile_FW_Compatible. Searching in file", True)
                End Try
            End If 'FileOpenedOk
        Catch ex As Exception
            Log("ReadFile_FW_Compatible. Global", True)
        End Try
    End Function

    ''' <summary>
    ''' Two firmware codes count as compatible only when both are found and sit under the same
    ''' BOARDS header. For example, codes 100 and 101 both under [BOARDS_X] return True, while a
    ''' code under [BOARDS_Y] returns False. The ByRef simulation code comes from the first code's
    ''' line only, and it is set as soon as the first lookup succeeds, so it can be nonzero even
    ''' when the result is False.
    ''' </summary>
    Function Verify_FW_Compatibility(i32_FWCode1 As Integer, i32_FWCode2 As Integer, ByRef i32_FileMot_FW_Code_ToSim As Integer) As Boolean
        Dim blnReturn As Boolean
        Dim intRet As Byte
        Dim strBoardName As String
        Dim strGroup1 As String
        Dim strGroup2 As String
        Dim i32_tmp As Integer

        ' Defaults to False, so any exception or failed lookup reports the codes as not
        ' compatible.
        Verify_FW_Compatibility = False
        Try

            blnReturn = False
            strBoardName = String.Empty
            strGroup1 = String.Empty
            strGroup2 = String.Empty
            i32_tmp = 0
            i32_FileMot_FW_Code_ToSim = 0

            intRet = ReadFile_FW_Compatible(i32_FWCode1, strBoardName, strGroup1, i32_tmp)
            If intRet = 0 Then
                i32_FileMot_FW_Code_ToSim = i32_tmp ' used to check new Professional FW or old Modbus_Only FW

                Dim strBoardName2 As String = String.Empty
                strGroup2 = String.Empty ' used to check new Professional FW or old Modbus_Only FW
                ' The reused temporary receives the second code's simulation value, which is not
                ' passed back; only the first code's value reaches the caller.
                intRet = ReadFile_FW_Compatible(i32_FWCode2, strBoardName2, strGroup2, i32_tmp)
                If intRet = 0 Then
                    ' Both group names come from the same uppercasing in ReadFile_FW_Compatible,
                    ' so headers that differ only in case compare equal.
                    If strGroup1 = strGroup2 Then
                        blnReturn = True
                    End If
                End If
            End If
            Verify_FW_Compatibility = blnReturn

        Catch ex As Exception
            Log("Verify_FW_Compatibility. Global", True)
        End Try
    End Function

    ''' <summary>
    ''' Checks that both text boxes hold numbers before converting them. IsNumeric also accepts
    ''' decimals, and CInt then rounds them, so "12.6" is looked up as 13.
    ''' </summary>
    Private Sub bt_Verify_FW_Compatibility_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Verify_FW_Compatibility.Click
        Dim i32_CodeToSim As Integer
        Try
            ' Using Or evaluates both IsNumeric checks, which is harmless here because neither has
            ' side effects.
            If Not IsNumeric(txt_FW_Compatib_1.Text) Or Not IsNumeric(txt_FW_Compatib_2.Text) Then
                MsgBox("FW Code not valid !", MsgBoxStyle.Exclamation)
            ElseIf Verify_FW_Compatibility(CInt(txt_FW_Compatib_1.Text), CInt(txt_FW_Compatib_2.Text), i32_CodeToSim) Then
                MsgBox("FW Codes compatible. FW Code to simulate : " & i32_CodeToSim.ToString)
            Else
                MsgBox("FW Codes NOT compatible !", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            Log("bt_Verify_FW_Compatibility_Click.", True)
        End Try
    End Sub

#End Region

#Region " Parameters"

    ''' <summary>
    ''' Copies the interface controls into MyAppSettings.Glob and persists them with Save. It also
    ''' updates blnModbusRTU and Modbus_Interface right away, so the form uses the chosen interface
    ''' without reloading settings.
    ''' </summary>
    Private Sub btSaveInterfaceSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSaveInterfaceSettings.Click

        Try
            MyAppSettings.Glob.KeyDev1_IP = txt_IPAddress.Text
            ' A non-numeric port makes CInt throw, which is logged below. Save is then never
            ' reached, though the IP has already been assigned in memory.
            MyAppSettings.Glob.KeyDev1_GatewayTcpPort = CInt(txt_TcpPort.Text)
            MyAppSettings.Glob.KeyDev1_DeviceBusAddress = txtMBAddr.Text

            Dim intInterface As Integer

            ' Tab 0 means the serial interface, stored as 1. Any other tab means Ethernet, stored
            ' as 2, so adding tabs would also map them to Ethernet.
            If TabControlInterface.SelectedIndex = 0 Then
                blnModbusRTU = True
                Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT
                intInterface = 1
            Else
                blnModbusRTU = False
                Modbus_Interface = EnumInterface.INTERFACE_ETHERNET
                intInterface = 2
            End If
            MyAppSettings.Glob.KeyInterface = CShort(intInterface)
            MyAppSettings.Glob.Key_DiagnosticExtended = CShort(FlagDiagnosticExtended)
            MyAppSettings.Glob.KeyDev1_SerialPort_COM = cboCOMPorts.Text
            MyAppSettings.Glob.KeyDev1_SerialPort_Baud = cboBaud.Text
            MyAppSettings.Glob.KeyDev1_SerialPort_Parity_Index = cboParity.SelectedIndex   ' 0 = No Parity
            '   1 = EVEN Parity
            '   2= ODD Parity
            MyAppSettings.Glob.KeyDev1_SerialPort_NBit = cboNBit.Text
            MyAppSettings.Glob.KeyDev1_SerialPort_StopBit_Index = cboStopBit.SelectedIndex  ' 0 = One Stopbit
            '   1 = Two Stopbit
            MyAppSettings.Glob.KeyDev1_SerialPort_HandShake_index = cboHandshake.SelectedIndex  ' 0 = None 
            '1 = Request To send / Clear To Send
            MyAppSettings.Glob.KeyDev1_SerialPort_IsUSB = CInt(ChkUSB.CheckState)

            ' Every value is assigned before this single Save, so a failure in any earlier
            ' conversion skips saving entirely.
            MyAppSettings.Glob.Save()

            ' The message text comes through MsgRetrieve with an English fallback, so it follows
            ' the current language when a translation exists.
            MsgBox(MsgRetrieve("frmMain.CommSettingsSavedOK", "Settings Saved OK !"))
        Catch ex As Exception
            Log("btSaveInterfaceSettings_Click.", True)
        End Try

    End Sub

#Region "Serial Routine"

    ''' <summary>
    ''' A checked USB box disables the baud panel, and unchecking enables it again; nothing else on
    ''' the serial settings is touched.
    ''' </summary>
    Private Sub ChkUSB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUSB.CheckedChanged
        If ChkUSB.Checked Then
            Panel_Serial_Baud.Enabled = False
        Else
            Panel_Serial_Baud.Enabled = True
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Opens the configured web address through the shell with Process.Start. There is no Try here,
    ''' so an empty or invalid address raises its exception in this click handler.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Click
        Process.Start(MyAppSettings.Glob.KeyWeb_ServerWeb)
    End Sub

    ''' <summary>
    ''' Wraps ReadFile_WebPage so that any exception it raises is logged under this handler's name
    ''' instead of reaching the button click.
    ''' </summary>
    Private Sub bt_ReadWebPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_ReadWebPages.Click
        Try
            ReadFile_WebPage()
        Catch ex As Exception
            Log("bt_ReadWebPages_Click. Global", True)
        End Try
    End Sub

End Class
