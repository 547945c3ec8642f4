' Runs a firmware update from the form. It reads a .mot or .motx file, opens the board connection
' over serial, USB or Ethernet, and transfers the firmware. When chosen, it then writes the
' firmware, waits for the device to restart, and reconnects to show the old and new versions.
' Progress shows on coloured LED panels, which Reset_Oval_Check clears, and on progress bars. Long
' waits run on the UI thread with Thread.Sleep and Application.DoEvents, so button events still
' fire. Shared flags tie the steps together: blnConnectionActive tracks the link, blnStopTx or an
' enabled btStart ends the wait loops, and btFWUpd_NewIPOK_Click sets blnNewIpInserted to release
' the IP prompt.
Option Explicit On
Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' FW code definitions
    Private Const FW_CODE_REWIND1_STD As Integer = 200

    ' Connection status flag

    ' Interface variables

    ' Device FW code variables

    ' Encryption level

    ' Form color ovals

    ' Flag new IP inserted Modbus Ethernet

    ' FW global wait times

    Public Function FirmwareUpdate_Start() As Boolean
        ' The result is True only when the restart wait time works out to zero. Every other path
        ' returns False, including a reconnect that completes and reports the new version.
        Dim _blnReturn As Boolean = False
        Try
            '------------------- Var Reset -----------------------------------------------------
            i32_Device_FW_Code = 0
            ' Both device codes are cleared before the run, so values left over from an earlier
            ' update are not read as this device's codes.
            i32_Device_FW_Code_Extended = 0

            ' Reset color Oval Check
            Reset_Oval_Check()
            System.Threading.Thread.Sleep(50)            ' ===================== pausa

            ' =============================================================   ReadFile 
            Dim _blnWaitScroll As Boolean
            Dim _strFileMot As String
            Dim _strFileName As String

            ' Stays True unless the USB power-cycle prompt below replaces the timed wait. In that
            ' case the progress-bar wait is skipped and reconnection starts right after the
            ' prompt.
            _blnWaitScroll = True

            ' The trimmed text is used to read and store the file. The untrimmed text is read
            ' again below only for its file name.
            _strFileMot = txtFWUpd_FileName.Text.Trim

            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: File=[" & _strFileMot & "]")
            End If

            ' An empty name stops here with the default False result. No connection is opened and
            ' no LED changes.
            If _strFileMot = String.Empty Then
                MsgBox(MsgRetrieve("frmMain.ReadFileMot_FileNameNotInserted", "Please insert File Name !"), MsgBoxStyle.Exclamation)
                If FlagDiagnosticExtended >= 2 Then
                    LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: MsgBox File Name Not inserted !")
                End If
                Exit Function
            End If

            ' A failed read marks only the ReadFile LED as failed and ends the update before any
            ' connection is made.
            If Not ReadFileMOT(_strFileMot) Then
                Pic_Led_ReadFile.BackColor = ColorNotPassed
                MsgBox("Lettura del file .mot o .motx non riuscita !", MsgBoxStyle.Critical)
                If FlagDiagnosticExtended >= 2 Then
                    LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Error reading file [" & _strFileMot & "]")
                End If
                Exit Function
            End If

            Pic_Led_ReadFile.BackColor = ColorPassed
            Pic_Led_ReadFile.Update()

            ' The path is saved only when it differs from the stored one. A save failure is logged
            ' but does not stop the update.
            Try
                ' salvataggio path corrente ed estensione in MyAppSettings
                If _strFileMot <> MyAppSettings.Glob.Key_FileToRead Then
                    MyAppSettings.Glob.Key_FileToRead = _strFileMot
                    MyAppSettings.Glob.Save()
                End If

            Catch ex As Exception
                LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start. Saving file name in MyAppSettings.", True)
            End Try


            ' Interface details are logged only at diagnostic level 2 or higher. The empty catch
            ' keeps a logging error from stopping the update.
            If FlagDiagnosticExtended >= 2 Then
                Dim strInterface As String
                Try
                    ' Tab index 0 means the serial page. USB logs only the port and address, while
                    ' plain serial also logs baud, parity, data bits and stop bits.
                    If TabControlInterface.SelectedIndex = 0 Then
                        If ChkUSB.Checked Then
                            strInterface = "SerialPort - USB"
                            ' Log Serial Port Settings
                            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Interface=[" & strInterface & "]  Port=[" & cboCOMPorts.Text & "]  Settings=[]  MB Addr=[" & txtMBAddr.Text & "]")

                        Else
                            strInterface = "SerialPort"
                            ' Log Serial Port Settings
                            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Interface=[" & strInterface & "]  Port=[" & cboCOMPorts.Text & "]  Settings=[" & cboBaud.Text & "," & cboParity.Text & "," & cboNBit.Text & "," & cboStopBit.Text & "]  MB Addr=[" & txtMBAddr.Text & "]")

                        End If
                    Else
                        strInterface = "Ethernet"
                        LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Interface=[" & strInterface & "]  IP=[" & txt_IPAddress.Text & "]  TCP Port=[" & txt_TcpPort.Text & "]  MB Addr=[" & txtMBAddr.Text & "]")
                    End If

                Catch ex As Exception
                End Try
            End If

            '========================================== Open first connection ===========


            CloseBoardConnection()             ' Chiusura a precauzione
            ' Clearing the flag after the precautionary close makes the open step below always
            ' open a fresh connection.
            blnConnectionActive = False
            System.Threading.Thread.Sleep(50)            ' pausa

            '==================================================================================
            _strFileName = txtFWUpd_FileName.Text
            If _strFileName.Length > 1 Then
                _strFileName = IO.Path.GetFileName(_strFileName)
            End If

            '====================================================================== Open connection

            If Not blnConnectionActive Then

                '-------------------------------------------------------- First Connection (Modbus open interface)
                blnCommunicationCommitted = True
                ' If the open fails, the flag stays False and control goes to the connection-error
                ' branch. That branch only marks the Connect LED, so the Start and Stop buttons
                ' and blnStopTx keep their current states.
                blnConnectionActive = OpenBoardConnection()

                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                End If
            End If

            If blnConnectionActive Then
                '=======================================================================================

                Pic_Led_Connect.BackColor = ColorPassed
                Pic_Led_Connect.Update()

                ' vista panel Device Connected Name
                txtDevConn_ID.Text = txtIdCode.Text
                ' The connected-device panel shows the ID code typed on the form, not a value read
                ' from the board.
                PanelDevConnected.Visible = True

                System.Threading.Thread.Sleep(20)            ' attesa comunicazione modbus

                ' =============================================================   Firmware Transfer 
                If Firmware_Transfer() Then

                    ' The firmware is written to the device only when auto-write is checked or the
                    ' lite version flag is set. Otherwise the branch below closes the link and
                    ' stops both timers after the transfer.
                    If chkAutoFirmwareWrite.Checked Or blnGlbLiteVersion Then
                        ' =======================================================   Firmware Change 

                        If FlagDiagnosticExtended >= 2 Then
                            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Firmware_Change")
                        End If

                        If Firmware_Change(False) Then
                            Pic_Led_FirmwareWrite.BackColor = ColorPassed
                            Pic_Led_FirmwareWrite.Update()

                            ' The link is closed and both timers are stopped before the restart
                            ' wait. Otherwise timer ticks, which can run during
                            ' Application.DoEvents, could touch the device while it is still busy.
                            If blnConnectionActive Then
                                ' Chiusura della connessione attiva
                                ' e inserimento condizioni wait per modalita seriale
                                CloseBoardConnection()
                                Pic_Connection.Image = My.Resources.Connect_50_high_green
                            End If
                            TimerBoardInterrogation.Enabled = False
                            TimerSerialPort.Enabled = False

                            ' Serial uses the serial wait time, or the .motx one for the encrypted
                            ' format. Waits over 900 are then handled two ways. Over USB the user
                            ' is asked to power-cycle the device instead of waiting; Cancel sets
                            ' the wait to 0. Plain serial subtracts 900, so 1000 becomes 100.
                            If Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT Then
                                i32GlbWTime = i32GlbWTimSer

                                If Crypto_Format Then
                                    i32GlbWTime = i32GlbWTimSerMotx
                                End If
                                If i32GlbWTime > (10 * 90) Then
                                    If ChkUSB.Checked Then
                                        _blnWaitScroll = False

                                        ' OK marks the Reconnect LED as passed before any
                                        ' reconnection is tried. Cancel sets the wait to 0, which
                                        ' returns True without reconnecting.
                                        If MsgBox(MsgRetrieve("frmMain.FWUpdate_SwitchOffDevice", "Please switch off and switch on the device !" & vbCrLf & "Press OK to start firmware verification."), MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
                                            Pic_Led_Reconnect.BackColor = ColorNotPassed
                                            i32GlbWTime = 0
                                        Else
                                            Pic_Led_Reconnect.BackColor = ColorPassed
                                        End If

                                    Else
                                        i32GlbWTime -= (10 * 90)
                                    End If
                                End If
                            Else
                                ' Ethernet uses its own wait time, again replaced by the .motx
                                ' value when the encrypted format is in use, with no 900
                                ' threshold.
                                i32GlbWTime = i32GlbWTimETH
                                If Crypto_Format Then
                                    i32GlbWTime = i32GlbWTimETHMotx
                                End If

                            End If

                            If FlagDiagnosticExtended >= 2 Then
                                LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Wait Time [" & i32GlbWTime.ToString & "]")
                            End If
                            ' A zero wait skips the restart wait and the reconnection entirely.
                            If i32GlbWTime = 0 Then
                                _blnReturn = True
                            Else

                                ' attesa riavvio
                                If _blnWaitScroll Then
                                    ' The bar counts half-second steps, so its maximum is twice
                                    ' the wait in seconds. For example, a wait of 30 gives a
                                    ' maximum of 60.
                                    lblWaitTime.Text = i32GlbWTime.ToString & " sec"
                                    lblWaitTime.Visible = True

                                    ProgressBar_WaitUpdate.Maximum = i32GlbWTime * 2
                                    ProgressBar_WaitUpdate.Value = 0
                                    ProgressBar_WaitUpdate.Refresh()
                                    System.Threading.Thread.Sleep(500)
                                    Application.DoEvents()

                                    ' Each pass adds 2 over about one second. The second step is
                                    ' skipped once stop is requested. The loop exits at maximum
                                    ' minus 2, so for a maximum of 60 it ends at 58, and the bar
                                    ' is then filled to 60 below. It also exits as soon as
                                    ' blnStopTx is set.
                                    Do
                                        ProgressBar_WaitUpdate.Value += 1
                                        ProgressBar_WaitUpdate.Refresh()
                                        System.Threading.Thread.Sleep(500)
                                        Application.DoEvents()

                                        If Not blnStopTx Then
                                            ProgressBar_WaitUpdate.Value += 1
                                            ProgressBar_WaitUpdate.Refresh()
                                            System.Threading.Thread.Sleep(500)
                                        End If
                                        Application.DoEvents()

                                    Loop Until ProgressBar_WaitUpdate.Value >= (ProgressBar_WaitUpdate.Maximum - 2) Or blnStopTx
                                Else
                                    ProgressBar_WaitUpdate.Visible = False
                                End If

                                ' =======================================================   Fine attesa
                                If Not blnStopTx Then

                                    ' The bar is filled only when it was shown. In the USB
                                    ' power-cycle case it was hidden and never advanced.
                                    If _blnWaitScroll Then
                                        ProgressBar_WaitUpdate.Value = ProgressBar_WaitUpdate.Maximum
                                    End If

                                    Pic_Led_MicroUpdate.BackColor = ColorPassed
                                    Pic_Led_MicroUpdate.Refresh()

                                    ' ========================================  Riconnessione

                                    If FlagDiagnosticExtended >= 2 Then
                                        LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Reconnect. i32_Device_FW_Code = [" & i32_Device_FW_Code.ToString & "]")
                                    End If

                                    ' Only Ethernet may need a new IP, since the device can
                                    ' restart at a different address. Serial goes straight to the
                                    ' reconnect attempt.
                                    If Modbus_Interface = EnumInterface.INTERFACE_ETHERNET Then
                                        ' focus immissione nuovo IP Modbus Ethernet
                                        Dim _blnNewIpBoxSkip As Boolean = False
                                        ' When the flag is 99, the three listed firmware codes
                                        ' reuse the current IP automatically. Any other code, and
                                        ' any flag other than 0 or 99, shows the panel and waits
                                        ' for the user to confirm an address. A flag of 0 also
                                        ' reuses the current IP.
                                        If i32GlbFlagIPChg = 99 Then
                                            ' La variazione dell'IP è facoltativa
                                            If i32_Device_FW_Code = FW_CODE_DANCE Or i32_Device_FW_Code = FW_CODE_ETH_EXP Or i32_Device_FW_Code = FW_CODE_GC315 Then
                                                _blnNewIpBoxSkip = False
                                            Else
                                                _blnNewIpBoxSkip = True
                                            End If
                                        ElseIf i32GlbFlagIPChg = 0 Then
                                            ' L'IP Address non è previsto solo USB
                                            _blnNewIpBoxSkip = False
                                        Else
                                            _blnNewIpBoxSkip = True
                                        End If

                                        ' In this path the current IP is copied into the new-IP
                                        ' box and blnNewIpInserted is set at once, so the wait
                                        ' loop below exits on its first pass.
                                        If Not _blnNewIpBoxSkip Then
                                            txtFWUpd_NewIP.Text = txt_IPAddress.Text
                                            Application.DoEvents()
                                            blnNewIpInserted = True
                                            System.Threading.Thread.Sleep(200)     ' attesa riconnessione
                                        Else
                                            ' La variazione dell'IP è obbligatoria
                                            Panel_FWUpd_InsertNewIp.Visible = True
                                            txtFWUpd_NewIP.BackColor = Color.Khaki
                                            lblFWUpd_NewIP.ForeColor = Color.Red
                                            btFWUpd_NewIPOK.Enabled = True

                                            Panel_FWUpd_InsertNewIp.Refresh()
                                            Application.DoEvents()

                                            ' The flag is cleared before the wait. Only
                                            ' btFWUpd_NewIPOK_Click sets it again, so only the
                                            ' user's OK, a stop, or an enabled Start ends the
                                            ' loop.
                                            blnNewIpInserted = False
                                            System.Threading.Thread.Sleep(200)  ' attesa riconnessione
                                        End If
                                        Do
                                            System.Threading.Thread.Sleep(20)
                                            Application.DoEvents()
                                        Loop Until blnNewIpInserted Or blnStopTx Or btStart.Enabled
                                    End If

                                    ' An enabled btStart counts as an abort, just like blnStopTx.
                                    ' When either holds, no reconnection is tried.
                                    If Not blnStopTx And Not btStart.Enabled Then

                                        Dim blnTestConnected As Boolean = False

                                        Do
                                            ' Copying the new address into the main IP box happens
                                            ' on every retry, so an address typed after a failed
                                            ' attempt is the one used for the next
                                            ' OpenBoardConnection.
                                            txt_IPAddress.Text = txtFWUpd_NewIP.Text    ' update event Text changed --> reset Ethernet modbus connection if exists
                                            txtFWUpd_NewIP.BackColor = Color.White
                                            lblFWUpd_NewIP.ForeColor = Color.Black
                                            Application.DoEvents()

                                            System.Threading.Thread.Sleep(50)

                                            ' The revisions held before reconnecting are kept so
                                            ' they can be shown as the previous firmware once the
                                            ' connection has been reopened.
                                            Dim i32Bck_Old_Rev As Integer = i32_Device_FW_Rev
                                            Dim i32Bck_Old_Rev_Ext As Integer = i32_Device_FW_Rev_Extended

                                            blnConnectionActive = OpenBoardConnection()

                                            If blnConnectionActive Then


                                                blnTestConnected = True

                                                Pic_Led_Reconnect.BackColor = ColorPassed
                                                Panel_FW_Updated.Visible = True
                                                lbl_FWUpdated_FWCode.Text = i32_Update_Fw_Code.ToString
                                                ' With extended firmware, the extended code is
                                                ' checked. If it is 0 or equal to the basic code,
                                                ' the new version cannot be confirmed, and only the
                                                ' old one is reported.
                                                If bln_Update_Extended Then
                                                    lbl_FWUpdated_extended.Visible = True
                                                    Dim strPrevVer As String = MyFormatVer(i32Bck_Old_Rev_Ext)
                                                    lbl_FWUpdated_PrevVer.Text = strPrevVer
                                                    If i32_Device_FW_Code_Extended = 0 Or i32_Device_FW_Code_Extended = i32_Device_FW_Code Then
                                                        MsgBox("Completed but verification not possible. Extended code not received !" & vbCrLf & "  Old FW : " & strPrevVer & vbCrLf & "  New FW: not available.", MsgBoxStyle.OkOnly)
                                                    Else
                                                        Dim strNewVer As String = MyFormatVer(i32_Device_FW_Rev_Extended)
                                                        lbl_FWUpdated_NewVer.Text = strNewVer
                                                        MsgBox("OK, completed successfully (Extended Code) !" & vbCrLf & "  Old FW : " & strPrevVer & vbCrLf & "  New FW: " & strNewVer & ".", MsgBoxStyle.OkOnly)
                                                        If FlagDiagnosticExtended >= 1 Then
                                                            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: OK, completed successfully (Extended Code). Old FW : = [" & i32Bck_Old_Rev_Ext.ToString & "]  New FW: [" & i32_Device_FW_Rev_Extended.ToString & "]")
                                                        End If
                                                    End If

                                                Else
                                                    lbl_FWUpdated_extended.Visible = False
                                                    Dim strPrevVer As String = MyFormatVer(i32Bck_Old_Rev)
                                                    lbl_FWUpdated_PrevVer.Text = strPrevVer

                                                    Dim strNewVer As String = MyFormatVer(i32_Device_FW_Rev)
                                                    lbl_FWUpdated_NewVer.Text = strNewVer
                                                    MsgBox("OK, completed successfully !" & vbCrLf & "  Old FW : " & strPrevVer & vbCrLf & "  New FW: " & strNewVer & ".", MsgBoxStyle.OkOnly)
                                                    If FlagDiagnosticExtended >= 1 Then
                                                        LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: OK, completed successfully. Old FW : = [" & i32Bck_Old_Rev.ToString & "]  New FW: [" & i32_Device_FW_Rev.ToString & "]")
                                                    End If

                                                End If
                                            Else        ' modbus socket not open
                                                ' On Ethernet a failed open shows the IP panel again
                                                ' and waits for a new address, then the outer loop
                                                ' retries. On serial the loop ends at once with the
                                                ' error logged, since blnTestConnected is set even
                                                ' though no connection exists.
                                                Pic_Led_Reconnect.BackColor = ColorNotPassed

                                                If Modbus_Interface = EnumInterface.INTERFACE_ETHERNET Then
                                                    Panel_FWUpd_InsertNewIp.Visible = True
                                                    txtFWUpd_NewIP.BackColor = Color.Khaki
                                                    lblFWUpd_NewIP.ForeColor = Color.Red
                                                    btFWUpd_NewIPOK.Enabled = True

                                                    Panel_FWUpd_InsertNewIp.Refresh()
                                                    Application.DoEvents()

                                                    blnNewIpInserted = False
                                                    System.Threading.Thread.Sleep(200)  ' attesa riconnessione
                                                    Do
                                                        System.Threading.Thread.Sleep(20)
                                                        Application.DoEvents()
                                                    Loop Until blnNewIpInserted Or blnStopTx Or btStart.Enabled
                                                Else
                                                    blnTestConnected = True

                                                    Pic_Led_Reconnect.BackColor = ColorNotPassed
                                                    If FlagDiagnosticExtended >= 1 Then
                                                        LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Reconnection Error !")
                                                    End If
                                                End If
                                            End If
                                        Loop Until blnTestConnected Or blnStopTx Or btStart.Enabled
                                    Else
                                        Pic_Led_Reconnect.BackColor = ColorNotPassed
                                        If FlagDiagnosticExtended >= 1 Then
                                            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Reconnection Aborted !")
                                        End If
                                    End If
                                Else
                                    Pic_Led_MicroUpdate.BackColor = ColorNotPassed
                                    If FlagDiagnosticExtended >= 1 Then
                                        LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Reconnection not completed !")
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If blnConnectionActive Then
                            CloseBoardConnection()
                            blnConnectionActive = False
                            Pic_Connection.Image = My.Resources.Connect_50_high_green
                        End If
                        TimerBoardInterrogation.Enabled = False
                        TimerSerialPort.Enabled = False
                    End If
                End If

                ' This cleanup runs after every outcome that got a connection: a failed transfer,
                ' a skipped write, or a finished reconnect. It closes the link, stops the timers
                ' and returns the buttons and blnStopTx to their idle states.
                If blnConnectionActive Then
                    CloseBoardConnection()
                    blnConnectionActive = False
                    Pic_Connection.Image = My.Resources.Connect_50_high_green
                End If
                TimerBoardInterrogation.Enabled = False
                TimerSerialPort.Enabled = False

                btStart.Enabled = True
                btStop.Enabled = False
                blnStopTx = False

            Else        ' errore connessione --------------------------------------------------------

                Pic_Led_Connect.BackColor = ColorNotPassed
                If FlagDiagnosticExtended >= 2 Then
                    LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start: Connection Failed")
                End If
            End If

            '================================================================================================================================
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Start. general.", True)
        End Try

        Return _blnReturn
    End Function
    ''' <summary>
    ''' Treats the revision as hundredths and formats it with two decimals. For example, 123 gives
    ''' "1.23" and 5 gives "0.05". The comma replace turns a culture-specific decimal comma into a
    ''' dot. If an exception occurs, an empty string is returned.
    ''' </summary>
    Private Function MyFormatVer(ByVal i32Ver As Integer) As String

        Dim _strVer As String = String.Empty
        Try
            Dim dblVer As Double = i32Ver / 100
            Dim strVer As String = dblVer.ToString("0.00")
            If strVer.Contains(",") Then
                strVer = strVer.Replace(",", ".")
            End If
            _strVer = strVer

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("MyFormatVer.", True)
        End Try
        Return _strVer
    End Function

    ''' <summary>
    ''' Releases the wait loops in FirmwareUpdate_Start that poll blnNewIpInserted while the IP
    ''' panel is shown.
    ''' </summary>
    Private Sub btFWUpd_NewIPOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFWUpd_NewIPOK.Click

        blnNewIpInserted = True

    End Sub

    ''' <summary>
    ''' Returns True when there was no connection or the close did not throw. It changes neither the
    ''' buttons nor blnStopTx.
    ''' </summary>
    Public Function FirmwareUpdate_Stop() As Boolean
        Dim _blnReturn As Boolean = False
        Try
            If blnConnectionActive Then
                CloseBoardConnection()     ' Chiusura della connessione attiva
                blnConnectionActive = False
                Pic_Connection.Image = My.Resources.Connect_50_high_green
            End If
            _blnReturn = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("FirmwareUpdate_Stop.", True)
            _blnReturn = False
        End Try
        Return _blnReturn
    End Function
    ''' <summary>
    ''' Returns every LED to the not-executed colour, zeroes the three progress bars, and hides the
    ''' new-IP panel, the result panel and the wait label. FirmwareUpdate_Start calls it first, so
    ''' each run starts from a clean display.
    ''' </summary>
    Public Sub Reset_Oval_Check()
        Try
            Pic_Led_ReadFile.BackColor = ColorNotExecuted
            Pic_Led_Connect.BackColor = ColorNotExecuted
            Pic_Led_EraseFlash.BackColor = ColorNotExecuted
            Pic_Led_Transfer.BackColor = ColorNotExecuted
            Pic_Led_MicroUpdate.BackColor = ColorNotExecuted
            Pic_Led_FirmwareWrite.BackColor = ColorNotExecuted
            Pic_Led_Reconnect.BackColor = ColorNotExecuted
            ProgressBarTransfer.Value = 0
            ProgressBar_FlashErase.Value = 0
            ProgressBar_WaitUpdate.Value = 0
            Panel_FWUpd_InsertNewIp.Visible = False

            Panel_FW_Updated.Visible = False
            lblWaitTime.Visible = False
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("Reset_Oval_Check.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the form back to its idle state after a run. It clears the indicators, enables only
    ''' Start, clears blnStopTx, closes any open link, hides the connected-device panel and stops
    ''' both timers.
    ''' </summary>
    Private Sub btReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReset.Click

        Try
            Reset_Oval_Check()

            btStart.Enabled = True
            btReset.Enabled = False
            btStop.Enabled = False
            blnStopTx = False
            If blnConnectionActive Then
                CloseBoardConnection()
                blnConnectionActive = False
                Pic_Connection.Image = My.Resources.Connect_50_high_green
            End If
            PanelDevConnected.Visible = False
            TimerBoardInterrogation.Enabled = False
            TimerSerialPort.Enabled = False

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log("btReset_Click.", True)
        End Try
    End Sub
End Class
