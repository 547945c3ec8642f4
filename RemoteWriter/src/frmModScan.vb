' Polls a Modbus device for holding or input registers at a set rate and shows each value in a
' grid as hex and decimal, over TCP through LibModbusTCP or over a serial line with RTU frames
' built here. Connect runs Open_Connection, which opens the transport and starts
' TimerBoardInterrogation, whose ticks call Modbus_Interrogation. On the RTU path a Make function
' builds the frame and sets MBfunRequested, MB_RTU_SendRequestModbus writes it and pumps the
' message loop while TimerSerialPort_Tick assembles the reply, checks its CRC and reports through
' ModbusRTU_Status, then an Elab function parses it. Stop clears blnCommunicationCommitted, which
' also ends a pending RTU wait.
Imports System.IO.Ports
Imports System.Text
Imports LibErrorLoggerNet2

''' <summary>
''' The form is both the user interface and the Modbus master. Every RTU exchange runs on the UI
''' thread: the sender waits by calling Application.DoEvents, and the reply is gathered by a timer
''' tick on that same thread. The fields below therefore pass state between methods that interleave,
''' not between threads.
''' </summary>
Public Class frmModScan

    ''' <summary>
    ''' Received bytes are not taken from an event here. TimerSerialPort_Tick pulls them by reading
    ''' BytesToRead and then calling ReadByte once per available byte.
    ''' </summary>
    Private WithEvents serialPort As New SerialPort

    ''' <summary>
    ''' TimerSerialPort_Tick compares iSerialTimeOut with this value before it increments. Ticks 1
    ''' to 40 raise the counter from 0 to 40, and the 41st tick with no complete frame sets
    ''' R_ERROR_TIMEOUT. The counter is reset only once per transmission, so the whole reply must
    ''' arrive within that window.
    ''' </summary>
    Private Const SERIAL_TIMEOUT As Integer = 40    ' 40 * 50 msec ( TIMER = 50)
    ''' <summary>
    ''' This is the reflected CRC-16/MODBUS polynomial. After each right shift in which the dropped
    ''' low bit was 1, CalcCRC16 and CalcCRC16_in_byte XOR it into the register.
    ''' </summary>
    Private Const CRCCONST As Integer = &HA001      ' costante di calcolo  ModBus CRC
    ''' <summary>
    ''' Modbus_Interrogation and btTryGrid_Click clamp the register count to this value. At 120
    ''' registers a Preset Multiple request is 249 bytes and a read reply is 3 + 240 + 2 = 245
    ''' bytes, so both fit the 301-byte transmit and receive buffers.
    ''' </summary>
    Private Const MAX_REGS As Short = 120           ' numero massimo di registri letti/scritti in un messaggio Modbus RTU

    ''' <summary>
    ''' The three counters are zeroed by Open_Connection and btClearCnt_Click and shown by
    ''' UpdateRxCounterDisplay. Modbus_Interrogation increments Ok for a read that returns
    ''' R_ERROR_NONE and Er for any other result. The tick handler increments Poll once for each
    ''' poll it starts.
    ''' </summary>
    Private i32RxOk As Integer                      ' MBI counter - Rx Ok  
    Private i32RxEr As Integer                      ' MBI counter - Rx Error
    Private i32RxPoll As Integer                    ' MBI counter - Interrogation Cycles

    ''' <summary>
    ''' Open_Connection sets this from the selected tab, and every Modbus_Interrogation sets it
    ''' again. CloseConnection relies on it to decide whether to close the serial port or dispose
    ''' the TCP object, so it reflects the tab at the most recent poll.
    ''' </summary>
    Private blnModbusRTU As Boolean                 ' TRUE: sto trasmettendo Modbus RTU    FALSE: sto trasmettendo Modbus TCP

    ''' <summary>
    ''' TimerSerialPort_Tick writes both values when it finds a frame whose CRC matches. Start is
    ''' the index of the slave address byte inside bySerialRxMsg, and the length includes the two
    ''' CRC bytes. MB_RTU_SendRequestModbus copies exactly that slice, so every Elab parser sees the
    ''' address at index 0.
    ''' </summary>
    Private iMB_StartMessage As Integer             ' Modbus RTU: start of Message
    Private iMB_LenMessage As Integer               ' Modbus RTU: message length

    ''' <summary>
    ''' Load sets both flags to 0. When FlagDiagnosticExtended is above 0, both WriteWithLogin
    ''' variants log their arguments and result.
    ''' </summary>
    Private FlagDiagnostic As Integer               ' >0 --> mostro messaggi diagnostici 
    Private FlagDiagnosticExtended As Integer       ' >0 --> mostro messaggi diagnostica estesa

    ''' <summary>
    ''' This is the handshake between MB_RTU_SendRequestModbus and TimerSerialPort_Tick. The sender
    ''' sets R_STATUS_WORKING and spins until the tick replaces it with OK, an exception, a checksum
    ''' or function error, or a timeout. The sender then acts on whichever value it finds.
    ''' </summary>
    Private ModbusRTU_Status As EnumModbusStatus
    ''' <summary>
    ''' Open_Connection replaces this object on every connect, in serial mode as well.
    ''' Modbus_Interrogation uses it for TCP reads, and CloseConnection disposes it only when the
    ''' last mode was TCP.
    ''' </summary>
    Private PublicModbusTcpSock As LibModbusTCP
    ''' <summary>
    ''' Each Make function sets this field as a side effect. TimerSerialPort_Tick accepts only a
    ''' reply whose function byte equals it, and that byte also decides how the frame length is
    ''' computed. The request must therefore be built before its reply is scanned, and no other
    ''' frame may be built while a reply is awaited.
    ''' </summary>
    Private MBfunRequested As EnumModbusOpcodes
    ''' <summary>
    ''' MB_RTU_SendRequestModbus sets this before each send. The tick treats the first received byte
    ''' equal to it as the start of the reply, so any earlier bytes, such as line noise, are
    ''' skipped.
    ''' </summary>
    Private byModbus_Address As Byte

    '----------------------------------------------------------------------
    ' Serial Port: 
    'i serial port gestiscono i messaggi in questo modo: 
    '   SERIAL_TIMEOUT: numero massimo di timer X 50 msec -> 40 * 50 = 2 secondi
    '   RXBUF_MAXBYTES: lunghezza massima del buffer

    Private Const RXBUF_MAXBYTES As Integer = 300   '  lunghezza massima accettata per i messaggi seriali
    ''' <summary>
    ''' MB_RTU_SendRequestModbus sets this to empty before each wait, and the tick empties it again
    ''' on timeout.
    ''' </summary>
    Private strSerialRx As String                   ' questo buffer viene svuotato appena il messaggio viene utilizzato
    ''' <summary>
    ''' The buffer has indexes 0 to 300. The tick stores a byte only while iSerialRxCnt is below
    ''' 300, so index 300 is never filled. On overflow the count goes back to 0 and reception
    ''' restarts from the beginning of the buffer.
    ''' </summary>
    Private bySerialRxMsg(RXBUF_MAXBYTES) As Byte   ' buffer in cui viene assemblato il messaggio           
    ''' <summary>
    ''' This counts the bytes stored so far and is also the next write index. It is reset to 0
    ''' before every transmission attempt, together with zeroing the buffer.
    ''' </summary>
    Private iSerialRxCnt As Integer                 ' indice successivo al dato salvato in bySerialRx
    ''' <summary>
    ''' This counts ticks since the last send. It is compared with SERIAL_TIMEOUT.
    ''' </summary>
    Private iSerialTimeOut As Integer               ' timer anti-failure
    ''' <summary>
    ''' The tick sets this when the byte after the address is above 128. A frame with a valid CRC is
    ''' then reported as R_ERROR_EXCEPTION instead of OK. The flag is cleared before each send.
    ''' </summary>
    Private blnExceptionReceived As Boolean

    '----------------------------------------------------------------------
    ' Ulteriori Flag di stato:
    Private blnConnectionActive As Boolean          ' TRUE se è attiva la comunicazione seriale o di rete
    ''' <summary>
    ''' Open_Connection sets this only after the transport is open, and CloseConnection clears it.
    ''' The wait loop in MB_RTU_SendRequestModbus checks it after every DoEvents, so pressing Stop
    ''' during an RTU exchange makes that call return at once with R_ERROR_NO_RESPONSE_DEVICE.
    ''' </summary>
    Public blnCommunicationCommitted As Boolean     ' TRUE se sono stati avviati timer e comunicazioni

    ''' <summary>
    ''' This is a re-entrancy guard for the polling timer. A poll pumps messages through DoEvents,
    ''' so further TimerBoardInterrogation ticks can be dispatched while it runs. Those nested ticks
    ''' see the flag and return without starting a second exchange on the same port.
    ''' </summary>
    Private blnWaitingResponse As Boolean           ' TRUE se attivato il timer della board interrogation
    ''' <summary>
    ''' Connect, the function combo and the register and length boxes all set this. The next
    ''' successful poll then rebuilds the grid rows before filling them. MB_Grid_Prepare clears it
    ''' only when the rebuild completes.
    ''' </summary>
    Private blnGridPrepare As Boolean               ' TRUE: è necessario azzerare/disegnare nuovamente la Grid

    ''' <summary>
    ''' These hold the register and length text from the last successful poll. Modbus_Interrogation
    ''' compares them with the current text so that it rebuilds the grid whenever either value has
    ''' changed.
    ''' </summary>
    Private strOldRegaddr As String                 ' reg  address
    Private strOldNumRegs As String                 ' numero di registri

    ''' <summary>
    ''' The handler resets the flags, lists the serial ports the system reports and preselects the
    ''' first one. It then opens tab 1, which Open_Connection and Modbus_Interrogation treat as the
    ''' TCP transport because only index 0 selects RTU.
    ''' </summary>
    Private Sub frmModScan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FlagDiagnostic = 0
            FlagDiagnosticExtended = 0

            '   Definisco se sono in ModBus RTU: questo solo all'inizio
            blnModbusRTU = False

            blnWaitingResponse = False
            blnCommunicationCommitted = False

            ' --------------------------------------------------------------
            ' Popolo il controllo combo COM
            '   controllo se sul run-time è presente il serverio delle porte seriali
            Dim numberOfPortsFound As Integer = 0

            ' numberOfPortsFound always equals the number of names added. With no ports the combo
            ' text stays empty, so a serial connect fails inside Open_Serial_Port, which returns
            ' False and leaves Connect enabled.
            For i As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                cboCOMPorts.Items.Add(My.Computer.Ports.SerialPortNames(i))
                numberOfPortsFound += 1
            Next

            If numberOfPortsFound > 0 Then
                cboCOMPorts.Text = CType(cboCOMPorts.Items(0), String)
            End If

            ' Selecting tab 1 makes TCP the mode in effect until the user switches to tab 0.
            TabControlInterface.SelectTab(1)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message + " - frmModScan_Load", True)
        End Try

    End Sub

    ''' <summary>
    ''' Connect is disabled while the open runs, which keeps a second click from opening the
    ''' connection twice. blnGridPrepare forces the first successful poll to lay out the grid rows.
    ''' </summary>
    Private Sub btConnect_Click(sender As Object, e As EventArgs) Handles btConnect.Click
        Try
            btConnect.Enabled = False
            blnGridPrepare = True

            ' A connection that does not start leaves Connect available for another try.
            btConnect.Enabled = Not Open_Connection()

            ' Stop is enabled even when the open failed, so the user can still run
            ' CloseConnection.
            btStop.Enabled = True
        Catch ex As Exception
            btConnect.Enabled = True
            LibErrorLogToDiskNet2.Log(ex.Message + " - btConnect_Click", True)
        End Try
    End Sub

    ''' <summary>
    ''' The function returns True only once polling has been scheduled. It zeroes the counters,
    ''' stops the poll timer, picks the transport from the tab, builds a new LibModbusTCP object and
    ''' opens the serial port in RTU mode. On a serial failure it returns False with the timer
    ''' stopped and blnCommunicationCommitted unchanged.
    ''' </summary>
    Public Function Open_Connection() As Boolean

        Dim blnRetVal As Boolean = False

        Try
            ' --------------------------------------------------------
            ' Imposto parametri di comunicazione e connessione seriale
            i32RxEr = 0
            i32RxOk = 0
            i32RxPoll = 0

            ' The timer is stopped first, so no poll can tick while the transport is being
            ' replaced.
            TimerBoardInterrogation.Enabled = False
            UpdateRxCounterDisplay(True)

            ' Tab index 0 is the serial RTU page, and any other index selects TCP.
            If TabControlInterface.SelectedIndex = 0 Then   ' Modbus Serial Port
                blnModbusRTU = True
            Else                                            ' Modbus Ethernet
                blnModbusRTU = False
            End If

            '   Imposto variabili di comunicazione 
            Dim strBoardIpAddr As String = txt_IPAddress.Text
            ' Non-numeric port or address text makes these implicit conversions throw. The Catch
            ' below then logs it and returns False.
            Dim iBoardPort As Integer = txt_TcpPort.Text
            Dim shtDeviceBusAddress As Int16 = txtMBAddr.Text
            ' The TCP object is built in both modes. Conversion errors in the fields above reach
            ' the Catch before this line runs.
            PublicModbusTcpSock = New LibModbusTCP(strBoardIpAddr, iBoardPort, 2000)

            '   Apro la porta seriale 
            If blnModbusRTU Then
                If Not Open_Serial_Port() Then
                    ' The jump skips the timer start, so blnRetVal stays False and no polling
                    ' begins.
                    GoTo Open_Connection_Exit
                End If
            End If

            blnWaitingResponse = False

            '   Prepare starting the Board-Interrogation
            Threading.Thread.Sleep(50)  ' alcune attività IO richiedono tempo. 
            blnCommunicationCommitted = True

            ' Frequenza del controllo
            Dim iFreq As Integer
            ' Non-numeric text is replaced by 1000 and written back to the combo. Here the value
            ' only validates the text. The tick handler copies it into the interval after the
            ' first poll.
            If IsNumeric(cboFreqInterrogation.Text) Then
                iFreq = CInt(cboFreqInterrogation.Text)
            Else
                iFreq = 1000
                MsgBox("Frequenza di interrogazione NON VALIDA ! Forzata a 1 sec.")
                cboFreqInterrogation.Text = iFreq.ToString
            End If
            ' The first poll fires 200 ms after connect. The tick handler then switches to the
            ' chosen rate; for example, with "500" in the combo, polls follow at 200 ms and then
            ' every 500 ms.
            TimerBoardInterrogation.Interval = 200  ' 1st read at 0.2 sec
            TimerBoardInterrogation.Enabled = True

            blnRetVal = True

Open_Connection_Exit:
            Return blnRetVal

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message + " - Open_Connection", True)
            Return (blnRetVal)
        End Try

    End Function

    ''' <summary>
    ''' Each tick runs one complete poll synchronously, with the guard set, and then brings the
    ''' timer interval in line with the frequency combo. A change to the combo therefore takes
    ''' effect after the next poll.
    ''' </summary>
    Private Sub TimerBoardInterrogation_Tick(sender As Object, e As EventArgs) Handles TimerBoardInterrogation.Tick
        Try
            ' A nested tick arriving through DoEvents during a poll exits here and is not counted.
            If blnWaitingResponse Then Exit Sub

            '   set answer_wait-timer 
            blnWaitingResponse = True
            '   increase polling queries counter
            i32RxPoll += 1
            ' The poll counter is shown before the exchange, so the display reflects an attempt
            ' that is still in progress.
            UpdateRxCounterDisplay(True)

            '   Do Modbus request
            Modbus_Interrogation()

            '   restart answer_wait-timer 
            blnWaitingResponse = False
            ' The Ok and error counters changed inside Modbus_Interrogation, so they are shown
            ' again.
            UpdateRxCounterDisplay(True)

            ' Verifico se modificato
            Dim iTimerTick As Integer = TimerBoardInterrogation.Interval
            ' Verifico le condizioni dello Start
            Dim iFreq As Integer
            ' The interval is reassigned only when it differs. For example, after the 200 ms first
            ' tick with "1000" in the combo, the interval becomes 1000 and stays there.
            If IsNumeric(cboFreqInterrogation.Text) Then
                iFreq = CInt(cboFreqInterrogation.Text)
            Else
                iFreq = 1000
                MsgBox("Frequenza di interrogazione non valida !")
                cboFreqInterrogation.Text = iFreq.ToString
            End If
            If iTimerTick <> iFreq Then
                TimerBoardInterrogation.Interval = iFreq
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message + " - TimerBoardInterrogation_Tick", True)
        End Try
    End Sub

    ''' <summary>
    ''' The form fields are read again on every call, so edits apply to the next poll, and corrected
    ''' values are written back to their boxes. Function code 4 reads input registers and anything
    ''' else reads holding registers, through the RTU functions here or the TCP object. Results go
    ''' into a local word array that feeds the grid, and the outcome is tracked through i32RxOk and
    ''' i32RxEr.
    ''' </summary>
    Public Function Modbus_Interrogation() As Boolean

        Try
            ' The array has 301 elements, well above the 120 words a read can return.
            Dim lngResultWords(RXBUF_MAXBYTES) As Integer
            Dim shtBusAddress As Int16
            Dim mbErrorValue As EnumMessageErrors

            Dim blnRetVal As Boolean = False

            '   Definisco se sono in ModBus RTU
            '   NOTA: il framework di ModbusTCP attende l'arrivo di una risposta e NON CONSENTE trasmissioni non sequenziali
            If TabControlInterface.SelectedIndex = 0 Then   ' Modbus Serial Port
                blnModbusRTU = True
            Else                                            ' Modbus Ethernet
                blnModbusRTU = False
            End If

            '   Imposto variabili di comunicazione per Modbus TCP
            Dim strBoardIpAddr As String = txt_IPAddress.Text
            Dim iBoardPort As Integer = txt_TcpPort.Text
            shtBusAddress = txtMBAddr.Text

            ' Leggo il primo registro
            Dim iMB_Reg As Integer
            ' Register numbers are one-based. Non-numeric text or 0 becomes 1, and the Make
            ' functions send the number minus 1, so register 1 goes on the wire as address 0.
            If IsNumeric(txtMB_Reg.Text) Then
                iMB_Reg = CInt(txtMB_Reg.Text)
            Else
                MsgBox("ATTENZIONE ! Registro errato. Forzato a 1")
                iMB_Reg = 1
                txtMB_Reg.Text = iMB_Reg.ToString
            End If
            If iMB_Reg = 0 Then
                MsgBox("ATTENZIONE ! Registro zero non esiste. Forzato a 1")
                iMB_Reg = 1
                txtMB_Reg.Text = iMB_Reg.ToString
            End If

            ' Numero di registri letti / scritti
            Dim iMB_NumRegs As Integer
            ' Non-numeric text becomes 1, and counts above 120 are clamped to MAX_REGS. Each
            ' correction is written back to the box, which also sets blnGridPrepare through its
            ' TextChanged handler.
            If IsNumeric(txtMB_Len.Text) Then
                iMB_NumRegs = CInt(txtMB_Len.Text)
            Else
                MsgBox("ATTENZIONE ! Numero registri errato. Forzato a 1")
                iMB_NumRegs = 1
                txtMB_Len.Text = iMB_NumRegs.ToString
            End If
            If iMB_NumRegs > MAX_REGS Then
                MsgBox("ATTENZIONE ! Numero di registri massimo = " & MAX_REGS.ToString)
                iMB_NumRegs = MAX_REGS
                txtMB_Len.Text = iMB_NumRegs.ToString
            End If

            Dim strFunzione As String
            Dim shtFunzione As Int16 = 3
            ' Only the first two characters of the combo text are parsed, and only when the text
            ' is longer than two characters. For example, "04 Input" yields 4, while a
            ' two-character text or a non-numeric prefix keeps the default of 3.
            If cbo_MB_Func.Text.Length > 2 Then
                strFunzione = cbo_MB_Func.Text.Substring(0, 2)
                If IsNumeric(strFunzione) Then
                    shtFunzione = CShort(strFunzione)
                End If
            End If

            ' Read Modbus registers
            If shtFunzione = 4 Then
                If blnModbusRTU Then
                    mbErrorValue = MB_RTU_ReadInputRegisters(shtBusAddress, iMB_Reg, CShort(iMB_NumRegs), lngResultWords)
                Else
                    mbErrorValue = PublicModbusTcpSock.ReadInputRegisters(shtBusAddress, iMB_Reg, CShort(iMB_NumRegs), lngResultWords)
                End If
            Else
                If blnModbusRTU Then
                    mbErrorValue = MB_RTU_ReadHoldingRegisters(shtBusAddress, iMB_Reg, CShort(iMB_NumRegs), lngResultWords)
                Else
                    mbErrorValue = PublicModbusTcpSock.ReadHoldingRegisters(shtBusAddress, iMB_Reg, CShort(iMB_NumRegs), lngResultWords)
                End If
            End If

            ' On success the grid is rebuilt when the register or count text differs from the last
            ' successful poll, or when a flag set elsewhere asks for it, and then the values are
            ' written into columns 1 and 2.
            If mbErrorValue = EnumMessageErrors.R_ERROR_NONE Then
                i32RxOk += 1
                '   Carico/Aggiorno la colonna di lettura delle uscite
                If strOldRegaddr <> txtMB_Reg.Text Then
                    strOldRegaddr = txtMB_Reg.Text
                    blnGridPrepare = True
                End If
                If strOldNumRegs <> txtMB_Len.Text Then
                    strOldNumRegs = txtMB_Len.Text
                    blnGridPrepare = True
                End If
                If blnGridPrepare Then
                    MB_Grid_Prepare(iMB_Reg, iMB_NumRegs)
                End If
                ' Carico la Grid
                Dim iScan As Integer
                Dim iValueDEC As Integer
                Dim strValueHex As String
                Dim strValueHSuff As String
                ' The grid must already hold at least iMB_NumRegs rows here. The rebuild above
                ' guarantees this whenever the count text has changed.
                For iScan = 0 To iMB_NumRegs - 1
                    iValueDEC = lngResultWords(iScan)
                    ' Hex gives no leading zeros, so four zeros are prepended and the last four
                    ' characters kept. For example, 26 becomes "1A", then "00001A", then "001A H".
                    strValueHex = Hex(iValueDEC)
                    strValueHex = "0000" & strValueHex
                    strValueHex = strValueHex.Substring(strValueHex.Length - 4, 4)
                    strValueHSuff = strValueHex & " H"
                    DataGrid_MBI.Rows(iScan).Cells(1).Value = strValueHSuff
                    DataGrid_MBI.Rows(iScan).Cells(2).Value = iValueDEC
                Next
            Else
                i32RxEr += 1
            End If

            Return (blnRetVal)

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message + " - Modbus_Interrogation", True)
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' The method clears the grid and adds one row per register, with the register number in column
    ''' 0 and empty hex and decimal cells. For example, RegAddr 100 and NumRegs 3 give rows 100, 101
    ''' and 102. If an exception occurs the flag stays set, so the next successful poll tries again.
    ''' </summary>
    Public Sub MB_Grid_Prepare(RegAddr As Integer, NumRegs As Integer)
        Try
            Dim RigaSetup() As String = Nothing
            ' Suspending layout avoids redrawing the grid after each of up to 120 row additions.
            DataGrid_MBI.SuspendLayout()
            DataGrid_MBI.Rows.Clear()
            Dim NumCol As Integer = 3
            Dim NumRig As Integer = NumRegs
            ' One value a grid column (register, hex, decimal); Mono refuses a row with more values.
            ReDim RigaSetup(NumCol - 1)
            Dim iScan, iCol, iReg As Integer
            For iScan = 0 To NumRig - 1
                iReg = RegAddr + iScan
                RigaSetup(0) = iReg.ToString
                ' Columns 1 to NumCol - 1 are reset to empty, because RigaSetup is reused from row
                ' to row.
                For iCol = 0 To NumCol - 2
                    RigaSetup(iCol + 1) = String.Empty
                Next iCol
                DataGrid_MBI.Rows.Add(RigaSetup)
            Next iScan
            DataGrid_MBI.ResumeLayout()
            blnGridPrepare = False
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message + " - MB_Grid_Prepare", True)
        End Try
    End Sub

    ''' <summary>
    ''' With blnVisualize False only the status strip is blanked, and the three text boxes are
    ''' updated either way. Every caller shown here passes True.
    ''' </summary>
    Public Sub UpdateRxCounterDisplay(blnVisualize As Boolean)
        Try
            If blnVisualize Then
                StripRxCounter.Text = i32RxOk.ToString & "/" & i32RxEr.ToString
            Else
                StripRxCounter.Text = String.Empty
            End If
            '   aggiorno MB Interrogation counter
            txtMB_NumPolls.Text = i32RxPoll.ToString
            txtMB_NumOK.Text = i32RxOk.ToString
            txtMB_NumErr.Text = i32RxEr.ToString
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- UpdateRxCounterDisplay - ", True)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    '       SCRITTURE E LETTURM RTU 
    ' --------------------------------------------------------------

    Friend Function MB_RTU_WriteWithLogin(DeviceBusAddress As Short, _
                                          strPassword As String, _
                                          FirstReg As Short, _
                                          NumRegs As Short, _
                                          ByRef w_lngWords() As Integer) As EnumMessageErrors

        ' If neither write nor login throws, the result is the second write when a retry happened,
        ' otherwise the first write. An exception leaves the last assigned value, and R_ERROR_NONE
        ' is the value before any call.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_NONE

        ' NumRegs registers from FirstReg are written from w_lngWords. Only exception 03 or 07
        ' triggers the login and a single retry; any other failure is returned as it is.
        Try
            '   first attempt to write the password into register 201
            iResult = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)

            '   if the write fail then try to do a login and write the password
            If iResult = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or _
               iResult = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then

                ' The retry runs only when the login result equals the numeric value 0. A rejected
                ' password comes back as R_ERROR_DATA_ACCESS and skips the retry.
                If MB_RTU_BoardLogin(DeviceBusAddress, strPassword) = 0 Then
                    '   if preliminary login is successful then write the password
                    iResult = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
                End If
            End If

            ' The log line reads w_lngWords(0), so the array needs at least one element whenever
            ' the flag is raised.
            If FlagDiagnosticExtended > 0 Then
                LibErrorLogToDiskNet2.Log("Modbus RTU - MB_RTU_WriteWithLogin: " &
                                  "DeviceBusAddress=<" & CInt(DeviceBusAddress) & "> " &
                                  "FirstReg=<" & FirstReg.ToString & "> " &
                                  "w_lngWords(0)=<" & w_lngWords(0).ToString & "> " &
                                  "Result=<" & iResult.ToString & ">", False)
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_WriteWithLogin", True)
        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' The password is padded with Chr(0) to 8 characters and packed by UnStoreString into 4 words.
    ''' Those words are written to register 201, which goes on the wire as address 200. Exceptions
    ''' 03 and 07 become R_ERROR_DATA_ACCESS and are logged, and any other result passes through
    ''' unchanged.
    ''' </summary>
    Private Function MB_RTU_BoardLogin(DeviceBusAddress As Short, _
                                        strPassword As String) As EnumMessageErrors

        Dim iResult As EnumMessageErrors
        Dim iResultX As EnumMessageErrors
        Dim lngWords() As Integer
        Const intRegAdr As Integer = 201        ' registro di LOGIN
        Const intNumRegs As Integer = 4     ' numero di registri associati al LOGIN
        Dim intRegIndex As Integer = 0

        iResult = EnumMessageErrors.R_ERROR_TIMEOUT

        ' Check if string password is correct (8 bytes)
        If Len(strPassword) < 8 Then
            ' Padding ensures UnStoreString always has 8 characters. A longer password is cut to 8
            ' there, and its eighth position is always overwritten with Chr(0).
            Dim strXtra As String = StrDup(8 - Len(strPassword), Chr(0))
            strPassword = strPassword & strXtra
        End If

        ' Allocate array and load password into register (4 x int16 = 4 x 2 chars = 8 chars)
        ReDim lngWords(intNumRegs - 1)
        intRegIndex = 0
        UnStoreString(lngWords, intRegIndex, intNumRegs, strPassword)

        ' Four registers make the Make function choose the Preset Multiple form.
        iResultX = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, intRegAdr, intNumRegs, lngWords)
        If iResultX = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or _
           iResultX = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then
            LibErrorLogToDiskNet2.Log("MB_RTU_BoardLogin - Password not valid", True)
            iResult = EnumMessageErrors.R_ERROR_DATA_ACCESS
        Else
            iResult = iResultX
        End If

        Return iResult

    End Function

    '------------------------------------------------------------------------------------------
    '           Modicon Modbus - Preset Holding Registers
    '
    Public Function MB_RTU_PresetHoldingRegisters(ByVal BusAddress As Short, _
                                                  ByVal FirstRegister As Integer, _
                                                  ByVal NumberOfRegisters As Short, _
                                                  ByRef Words() As Integer) As EnumMessageErrors

        ' The request is built, sent and then checked by comparing the reply with the request. A
        ' send failure keeps its own code, and a reply that does not match becomes
        ' R_ERROR_ELAB_RX.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim iReturn As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT
            Dim MessageTx As String = MB_RTU_MakePresetHoldingRegisters(BusAddress, _
                                                                        FirstRegister, _
                                                                        NumberOfRegisters, _
                                                                        Words)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)
            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)
            '   solo se ricevo una risposta procedo all'elaborazione
            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                ' The reply to a write echoes the address, function and start address, and these
                ' are the bytes the check compares.
                If MB_RTU_ElabPresetHoldingRegisters(MessageRx, MessageTx) Then
                    iReturn = EnumMessageErrors.R_ERROR_NONE
                Else
                    iReturn = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                iReturn = iResult
            End If
            iResult = iReturn
            Return iResult

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_PresetHoldingRegisters", True)
            Return iResult
        End Try

    End Function

    ''' <summary>
    ''' One register is sent as a Preset Single frame with address, function, register address and
    ''' value. More than one register is sent as Preset Multiple, with the count, a byte count and
    ''' the values, all followed by the CRC. For example, 4 registers from 201 give start bytes 00
    ''' C8, count 00 04, byte count 8, 8 data bytes and 2 CRC bytes, 17 bytes in all.
    ''' </summary>
    Public Function MB_RTU_MakePresetHoldingRegisters(ByVal BusAddress As Short, _
                                                      ByVal FirstRegister As Integer, _
                                                      ByVal NumberOfRegisters As Short, _
                                                      ByRef Words() As Integer) As String
        Dim strModMessage As String = ""

        Try
            Dim iScan As Integer
            Dim iValue As Integer
            strModMessage &= ChrW(BusAddress)
            '   trasmetto un solo registro?
            If NumberOfRegisters = 1 Then
                MBfunRequested = EnumModbusOpcodes.PRESET_SINGLE_REGISTER
                strModMessage &= ChrW(MBfunRequested)
                ' The one-based register number is turned into the zero-based wire address and
                ' split high byte first.
                strModMessage &= ChrW((FirstRegister - 1) \ 256)
                strModMessage &= ChrW((FirstRegister - 1) Mod 256)
                '
                iValue = Words(0)
                ' Each word is split as value \ 256 and value Mod 256, so values are expected to
                ' lie in 0 to 65535. For example, 1000 is sent as 3 and 232.
                strModMessage &= ChrW(iValue \ 256)
                strModMessage &= ChrW(iValue Mod 256)
            Else
                MBfunRequested = EnumModbusOpcodes.PRESET_MULTIPLE_REGISTERS
                strModMessage &= ChrW(MBfunRequested)
                strModMessage &= ChrW((FirstRegister - 1) \ 256)            ' start address hi
                strModMessage &= ChrW((FirstRegister - 1) Mod 256)          ' start address lo
                strModMessage &= ChrW(NumberOfRegisters \ 256)              ' total num reg. hi
                strModMessage &= ChrW(NumberOfRegisters Mod 256)            ' total num reg. lo
                ' The byte count occupies a single character, so it is exact only up to 127
                ' registers, which covers MAX_REGS.
                strModMessage &= ChrW(NumberOfRegisters * 2)                ' reg data package size
                '   Reg. Data value
                For iScan = LBound(Words) To LBound(Words) + NumberOfRegisters - 1
                    iValue = Words(iScan)
                    strModMessage &= ChrW(iValue \ 256)
                    strModMessage &= ChrW(iValue Mod 256)
                Next iScan
            End If

            ' The trailer must be added last, because the CRC covers every byte before it.
            strModMessage = MB_RTU_Trailer(strModMessage)

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakePresetHoldingRegisters", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' The method compares reply bytes 0 to 3 with request characters 1 to 4. It returns False if
    ''' any of them differ, and the loop still checks all four.
    ''' </summary>
    Public Function MB_RTU_ElabPresetHoldingRegisters(ByVal MessageRx() As Byte, _
                                                      ByVal MessageTx As String) As Boolean
        Dim blnCommValid As Boolean = True

        Try
            Dim iScan As Integer
            Dim byModExpected As Byte     ' Expected Modbus value of a word
            Dim strModValue As String
            For iScan = 0 To 3    ' check ADDR CODE REGADDR
                strModValue = Mid(MessageTx, iScan + 1, 1)
                If strModValue = "" Or strModValue Is Nothing Then strModValue = "0"
                byModExpected = CByte(AscW(strModValue))
                If MessageRx(iScan) <> byModExpected Then
                    blnCommValid = False
                End If
            Next iScan   ' check ADDR CODE REGADDR

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabPresetHoldingRegisters", True)
        End Try

        Return blnCommValid

    End Function

    '------------------------------------------------------------------------------------------
    '           Modicon Modbus - READ HOLDING REGISTERS
    '
    Public Function MB_RTU_ReadHoldingRegisters(ByVal BusAddress As Short, _
                                                ByVal FirstRegister As Integer, _
                                                ByVal NumberOfRegisters As Short, _
                                                ByRef ResultWord() As Integer) As EnumMessageErrors
        ' The read is built, sent and then parsed into ResultWord. A send error passes through
        ' unchanged, and a parse exception gives R_ERROR_ELAB_RX.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim MessageTx As String = MB_RTU_MakeReadHoldingRegisters(BusAddress, _
                                                                      FirstRegister, _
                                                                      NumberOfRegisters)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)

            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)

            '   solo se mi arriva una risposta attendibile
            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                ' The parser writes into the caller's array even though it is passed ByVal,
                ' because the array reference is shared.
                If MB_RTU_ElabReadHoldingRegisters(MessageRx, ResultWord) Then
                    iResult = EnumMessageErrors.R_ERROR_NONE
                Else
                    iResult = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ReadHoldingRegisters", True)
        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' The frame is 6 bytes plus CRC. For example, address 1, register 1 and count 10 give the
    ''' address byte, the function byte, 00 00 and 00 0A, followed by the two CRC bytes.
    ''' </summary>
    Public Function MB_RTU_MakeReadHoldingRegisters(ByVal BusAddress As Integer, _
                                                    ByVal FirstRegister As Integer, _
                                                    ByVal NumberOfRegisters As Integer) As String
        Dim strModMessage As String = String.Empty
        Try
            Dim mystr As New StringBuilder(20000)
            mystr.Append(ChrW(BusAddress))                      ' ADDR
            MBfunRequested = EnumModbusOpcodes.READ_HOLDING_REGISTERS
            mystr.Append(ChrW(MBfunRequested))                  ' CODE
            mystr.Append(ChrW((FirstRegister - 1) \ 256))     ' REGADDR hi
            mystr.Append(ChrW((FirstRegister - 1) Mod 256))   ' REGADDR lo
            mystr.Append(ChrW(NumberOfRegisters \ 256))         ' NB hi
            mystr.Append(ChrW(NumberOfRegisters Mod 256))       ' NB lo

            strModMessage = mystr.ToString
            strModMessage = MB_RTU_Trailer(strModMessage)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakeReadHoldingRegisters", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' Byte 2 of the reply is the byte count, and the words follow big-endian from offset 3. For
    ''' example, a count of 4 followed by 00 0A 01 F4 gives words 10 and 500. ResultWords must hold
    ''' at least byte count / 2 elements.
    ''' </summary>
    Public Function MB_RTU_ElabReadHoldingRegisters(ByVal MessageRx() As Byte, _
                                                    ByVal ResultWords() As Integer) As Boolean
        Dim blnCommValid As Boolean = False

        Try
            Dim iCnt As Integer
            Dim iTemp1 As Integer
            Dim iSpiaz As Integer
            Dim iNumWRDMessaggi As Integer

            ' ** NOTA: in questo modo aumento di 1 la risposta necessaria !!
            iNumWRDMessaggi = (MessageRx(2) / 2)
            ' Word n starts at offset 3 + 2(n - 1), so the offsets are 3, 5, 7 and so on.
            For iCnt = 1 To iNumWRDMessaggi
                iSpiaz = 3 + ((iCnt - 1) * 2)
                iTemp1 = MessageRx(iSpiaz)
                iTemp1 = (iTemp1 * 256)
                iTemp1 = iTemp1 + MessageRx(iSpiaz + 1)
                ResultWords(iCnt - 1) = iTemp1
            Next iCnt

            blnCommValid = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadHoldingRegisters", True)
        End Try

        Return blnCommValid

    End Function

    '------------------------------------------------------------------------------------------
    '           Modicon Modbus - READ INPUT REGISTERS
    '
    Public Function MB_RTU_ReadInputRegisters(ByVal BusAddress As Short, _
                                              ByVal FirstRegister As Integer, _
                                              ByVal NumberOfRegisters As Short, _
                                              ByRef ResultWord() As Integer) As EnumMessageErrors
        ' This follows the same send and parse sequence as the holding read, with the
        ' input-register frame.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim MessageTx As String = MB_RTU_MakeReadInputRegisters(BusAddress, _
                                                                    FirstRegister, _
                                                                    NumberOfRegisters)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)

            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)

            '   solo se mi arriva una risposta attendibile
            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                If MB_RTU_ElabReadInputRegisters(MessageRx, ResultWord) Then
                    iResult = EnumMessageErrors.R_ERROR_NONE
                Else
                    iResult = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ReadInputRegisters", True)
        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' The frame matches the holding-register read except for its function code, which the tick
    ''' then expects in the reply.
    ''' </summary>
    Public Function MB_RTU_MakeReadInputRegisters(ByVal BusAddress As Integer, _
                                                  ByVal FirstRegister As Integer, _
                                                  ByVal NumberOfRegisters As Integer) As String

        Dim strModMessage As String = String.Empty

        Try
            Dim mystr As New StringBuilder(20000)
            mystr.Append(ChrW(BusAddress))                      ' ADDR
            MBfunRequested = EnumModbusOpcodes.READ_INPUT_REGISTERS
            mystr.Append(ChrW(MBfunRequested))                  ' CODE
            mystr.Append(ChrW((FirstRegister - 1) \ 256))     ' REGADDR hi
            mystr.Append(ChrW((FirstRegister - 1) Mod 256))   ' REGADDR lo
            mystr.Append(ChrW(NumberOfRegisters \ 256))         ' NB hi
            mystr.Append(ChrW(NumberOfRegisters Mod 256))       ' NB lo

            strModMessage = mystr.ToString
            strModMessage = MB_RTU_Trailer(strModMessage)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakeReadInputRegisters", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' Parsing is identical to the holding-register parser: byte count at offset 2 and big-endian
    ''' words from offset 3.
    ''' </summary>
    Public Function MB_RTU_ElabReadInputRegisters(ByVal MessageRx() As Byte, _
                                                  ByVal ResultWords() As Integer) As Boolean
        Dim blnCommValid As Boolean = False

        Try
            Dim iCnt As Integer
            Dim iTemp1 As Integer
            Dim iSpiaz As Integer
            Dim iNumWRDMessaggi As Integer

            ' ** NOTA: in questo modo aumento di 1 la risposta necessaria !!
            iNumWRDMessaggi = (MessageRx(2) / 2)
            For iCnt = 1 To iNumWRDMessaggi
                iSpiaz = 3 + ((iCnt - 1) * 2)
                iTemp1 = MessageRx(iSpiaz)
                iTemp1 = (iTemp1 * 256)
                iTemp1 = iTemp1 + MessageRx(iSpiaz + 1)
                ResultWords(iCnt - 1) = iTemp1
            Next iCnt

            blnCommValid = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadInputRegisters", True)
        End Try

        Return blnCommValid

    End Function

    '------------------------------------------------------------------------------------------
    '               Modicon Modbus - READ DEVICE ID
    '
    Public Function MB_RTU_ReadDeviceID(ByVal BusAddress As Short, _
                                        ByRef strResultID() As String) As EnumMessageErrors
        ' The function sends one identification request and stores the returned object strings in
        ' strResultID.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim MessageTx As String = MB_RTU_MakeReadDeviceId(BusAddress)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)

            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)

            '   solo se mi arriva una risposta attendibile
            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                If MB_RTU_ElabReadDeviceId(MessageRx, strResultID) Then
                    iResult = EnumMessageErrors.R_ERROR_NONE
                Else
                    iResult = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ReadDeviceID", True)
        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' The frame is 5 bytes plus CRC, and it asks for the objects starting from object 0.
    ''' </summary>
    Public Function MB_RTU_MakeReadDeviceId(ByVal BusAddress As Integer) As String
        Dim strModMessage As String = String.Empty
        Try
            Dim mystr As New StringBuilder(20000)
            mystr.Append(ChrW(BusAddress))                  ' ADDR
            MBfunRequested = EnumModbusOpcodes.READ_DEVICE_ID
            mystr.Append(ChrW(MBfunRequested))              ' CODE
            mystr.Append(ChrW(&HE))                         ' CODE = ENCAPSULATED INTERFACE Transport
            mystr.Append(ChrW(1))                           ' Read Device ID (basic identification
            mystr.Append(ChrW(0))                           ' Object ID = 0 (vendor name)
            strModMessage = mystr.ToString
            strModMessage = MB_RTU_Trailer(strModMessage)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakeReadDeviceId", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' Byte 7 holds the object count, capped at 10, and the first object's id is at offset 8. Each
    ''' object is an id, a length and that many characters. The pointer steps over each id, reads
    ''' the length, then the characters. For example, a first object of length 3 has its characters
    ''' at 10 to 12, and the next object's length is at 14. A count of 0 gives an empty array and
    ''' True.
    ''' </summary>
    Public Function MB_RTU_ElabReadDeviceId(ByVal MessageRx() As Byte, _
                                            ByRef strResultID() As String) As Boolean
        Dim blnCommValid As Boolean = False

        Try
            Dim iReadPtr As Integer
            Dim iWordNums As Integer = MessageRx(7)    ' numero di words trasmesse

            '   limito il numero di oggetti ID in ricezione
            If iWordNums > 10 Then iWordNums = 10
            ' With iWordNums = 0 this produces a zero-length array and the loop below does not
            ' run.
            ReDim strResultID(iWordNums - 1)

            iReadPtr = 8   ' prima parola utile

            For iWordCnt As Integer = 1 To iWordNums
                Dim strR As String
                Dim iByteNums As Integer    ' numero di bytes componenti la parola
                Dim strResultWord As String = String.Empty
                iReadPtr += 1
                iByteNums = MessageRx(iReadPtr)
                If iByteNums > 0 Then
                    For iChar As Integer = 1 To iByteNums
                        iReadPtr += 1
                        ' Each byte becomes one character through ChrW, so byte values map
                        ' directly to code points.
                        strR = ChrW(MessageRx(iReadPtr))
                        strResultWord += strR
                    Next
                End If
                '   salvo il risultato trovato per questa word
                strResultID(iWordCnt - 1) = strResultWord
                iReadPtr += 1    ' passo al byte della word successiva
            Next

            blnCommValid = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadDeviceId", True)
        End Try

        Return blnCommValid

    End Function

    '------------------------------------------------------------------------------------------
    '               Modicon Modbus - REPORT LOCAL SLAVE ID
    '
    Public Function MB_RTU_ReportSlaveID(ByVal BusAddress As Short, _
                                         ByRef strResultID As String) As EnumMessageErrors
        ' The function sends one Report Slave ID request and returns its bytes formatted as a
        ' string.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim MessageTx As String = MB_RTU_MakeReportSlaveId(BusAddress)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)

            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)

            '   solo se mi arriva una risposta attendibile
            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                If MB_RTU_ElabReportSlaveId(MessageRx, strResultID) Then
                    iResult = EnumMessageErrors.R_ERROR_NONE
                Else
                    iResult = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ReportSlaveID", True)
        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' The frame is only the address and function code, 4 bytes with the CRC.
    ''' </summary>
    Public Function MB_RTU_MakeReportSlaveId(ByVal BusAddress As Integer) As String
        Dim strModMessage As String = String.Empty
        Try
            Dim mystr As New StringBuilder(20000)
            mystr.Append(ChrW(BusAddress))                  ' ADDR
            MBfunRequested = EnumModbusOpcodes.REPORT_SLAVE_ID
            mystr.Append(ChrW(MBfunRequested))              ' CODE
            strModMessage = mystr.ToString
            strModMessage = MB_RTU_Trailer(strModMessage)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakeReportSlaveId", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' The result starts with the literal "EB0". The method then appends bytes 4 to 2 + count,
    ''' where count is the byte at offset 2, each formatted as at least two decimal digits. For
    ''' example, a count of 3 with bytes 07 and 12 at offsets 4 and 5 gives "EB00712". A count of 0
    ''' or 1 returns only "EB0".
    ''' </summary>
    Public Function MB_RTU_ElabReportSlaveId(ByVal MessageRx() As Byte, _
                                             ByRef strResultID As String) As Boolean
        Dim blnCommValid As Boolean = False

        Try
            Dim iReadPtr As Integer
            Dim iByte As Byte
            Dim strR As String
            Dim strResult As String = "EB0"   ' primo byte tipo di device
            Dim iByteNums As Integer            ' size of SLAVE-ID 

            '   numero degli oggetti ID in ricezione
            iByteNums = MessageRx(2)

            If iByteNums > 1 Then
                For iReadPtr = 1 To iByteNums - 1
                    iByte = MessageRx(3 + iReadPtr)
                    strR = iByte.ToString("00")
                    strResult &= strR
                Next
            End If

            '   salvo il risultato trovato
            strResultID = strResult

            blnCommValid = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReportSlaveId", True)
        End Try

        Return blnCommValid

    End Function

    '------------------------------------------------------------------------------------------------
    '                   Modicon - READ AND WRITE REGISTER 
    '
    Public Function MB_RTU_ReadAndWriteHoldingRegisters(ByVal BusAddress As Short,
                                                    ByVal WriteFirstRegister As Integer,
                                                    ByVal WriteNumberOfRegisters As Short, _
                                                    ByRef Write_Words() As Integer, _
                                                    ByVal ReadFirstRegister As Integer,
                                                    ByVal ReadNumberOfRegisters As Short,
                                                    ByRef Read_Words() As Integer) As EnumMessageErrors
        ' One frame both writes and reads. The reply is checked on address and function and then
        ' parsed into Read_Words, and a send error keeps its code.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            Dim iReturn As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT
            Dim MessageTx As String = MB_RTU_MakeReadAndWriteHoldingRegisters(BusAddress, _
                                                                              WriteFirstRegister, _
                                                                              WriteNumberOfRegisters, _
                                                                              Write_Words, _
                                                                              ReadFirstRegister, _
                                                                              ReadNumberOfRegisters)
            Dim MessageRx(RXBUF_MAXBYTES) As Byte
            Dim shtBoardAddress As Byte
            shtBoardAddress = CByte(BusAddress)
            '  Tx/Rx message and check the answer 
            iResult = MB_RTU_SendRequestModbus(MessageTx, MessageRx, shtBoardAddress)

            If iResult = EnumMessageErrors.R_ERROR_NONE Then
                If MB_RTU_ElabReadAndWriteHoldingRegisters(MessageRx, MessageTx, Read_Words) Then
                    iReturn = EnumMessageErrors.R_ERROR_NONE
                Else
                    iReturn = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                iReturn = iResult
            End If
            iResult = iReturn
            Return iResult

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ReadAndWriteHoldingRegisters", True)
            Return iResult
        End Try

    End Function

    ''' <summary>
    ''' The read block comes first, then the write block, then the byte count and the values. For
    ''' example, reading 10 registers from 1 and writing 2 at 50 gives an 11-byte header, 4 data
    ''' bytes and 2 CRC bytes. The write values follow the same 0 to 65535 split as Preset Multiple.
    ''' </summary>
    Public Function MB_RTU_MakeReadAndWriteHoldingRegisters(ByVal BusAddress As Short,
                                                    ByVal WriteFirstRegister As Integer,
                                                    ByVal WriteNumberOfRegisters As Short,
                                                    ByRef Write_Words() As Integer,
                                                    ByVal ReadFirstRegister As Integer,
                                                    ByVal ReadNumberOfRegisters As Short) As String
        Dim strModMessage As String = ""

        Try
            Dim iScan As Integer
            Dim iValue As Integer
            strModMessage &= ChrW(BusAddress)                    ' ADDR
            MBfunRequested = EnumModbusOpcodes.READ_AND_WRITE_REGISTER
            strModMessage &= ChrW(MBfunRequested)                ' CODE
            strModMessage &= ChrW((ReadFirstRegister - 1) \ 256)     ' REGADDR hi
            strModMessage &= ChrW((ReadFirstRegister - 1) Mod 256)   ' REGADDR lo
            strModMessage &= ChrW(ReadNumberOfRegisters \ 256)       ' NB hi
            strModMessage &= ChrW(ReadNumberOfRegisters Mod 256)     ' NB lo
            strModMessage &= ChrW((WriteFirstRegister - 1) \ 256)     ' REGADDR hi
            strModMessage &= ChrW((WriteFirstRegister - 1) Mod 256)   ' REGADDR lo
            strModMessage &= ChrW(WriteNumberOfRegisters \ 256)       ' NB hi
            strModMessage &= ChrW(WriteNumberOfRegisters Mod 256)     ' NB lo
            strModMessage &= ChrW(WriteNumberOfRegisters * 2)        ' Byte count

            For iScan = LBound(Write_Words) To LBound(Write_Words) + WriteNumberOfRegisters - 1
                iValue = Write_Words(iScan)
                strModMessage &= ChrW(iValue \ 256)
                strModMessage &= ChrW(iValue Mod 256)
            Next iScan

            strModMessage = MB_RTU_Trailer(strModMessage)
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_MakeReadAndWriteHoldingRegisters", True)
        End Try

        Return strModMessage

    End Function

    ''' <summary>
    ''' The method first checks reply bytes 0 and 1 against the request and stops at the first
    ''' mismatch. Only if both match does it parse the read data, laid out as in a holding-register
    ''' reply, into ResultWords.
    ''' </summary>
    Public Function MB_RTU_ElabReadAndWriteHoldingRegisters(ByVal MessageRx() As Byte, _
                                                    ByVal MessageTx As String,
                                                    ByVal ResultWords() As Integer) As Boolean
        Dim blnCommValid As Boolean = True

        Try
            Dim iScan As Integer
            Dim byModExpected As Byte     ' Expected Modbus value of a word
            Dim strModValue As String
            For iScan = 0 To 1    ' check ADDR CODE
                strModValue = Mid(MessageTx, iScan + 1, 1)
                If strModValue = "" Or strModValue Is Nothing Then strModValue = "0"
                byModExpected = CByte(AscW(strModValue))
                If MessageRx(iScan) <> byModExpected Then
                    blnCommValid = False : Exit For
                End If
            Next iScan   ' check ADDR CODE

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadAndWriteHoldingRegisters", True)
            Return False
        End Try

        '   test the return valid values
        If blnCommValid = False Then Return False

        ' The flag is reused for the parse step, so only a parse that completes returns True.
        blnCommValid = False

        '   read back the target-values from the message-answer
        Try
            Dim iCnt As Integer
            Dim iTemp1 As Integer
            Dim iSpiaz As Integer
            Dim iNumWRDMessaggi As Integer

            ' ** NOTA: in questo modo aumento di 1 la risposta necessaria !!
            iNumWRDMessaggi = (MessageRx(2) / 2)
            For iCnt = 1 To iNumWRDMessaggi
                iSpiaz = 3 + ((iCnt - 1) * 2)
                iTemp1 = MessageRx(iSpiaz)
                iTemp1 = (iTemp1 * 256)
                iTemp1 = iTemp1 + MessageRx(iSpiaz + 1)
                ResultWords(iCnt - 1) = iTemp1
            Next iCnt

            blnCommValid = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadAndWriteHoldingRegisters", True)
            Return False
        End Try

        Return blnCommValid

    End Function

    '-----------------------------------------------------------------------------
    '                           AUXILIARY
    ' ---------------------------------------------------------------- 

    Private Function MB_RTU_Trailer(ByVal strMessage As String) As String
        ' The CRC is computed over the whole message and appended low byte first, as Modbus RTU
        ' requires. For example, a CRC of 1234 hex appends 34 and then 12. On an exception the
        ' result is an empty string.
        Dim strReturned As String = String.Empty

        Try
            Dim String2 As Char()
            Dim i As Integer
            Dim i1 As Integer
            String2 = New Char(20) {}
            i = CalcCRC16(strMessage)
            i1 = i \ 256
            i = CInt(i Mod 256)
            Dim sDop As String = ChrW(i1)
            Dim sDop2 As String = ChrW(i)
            strMessage = strMessage & sDop2 & sDop
            String2 = strMessage.ToCharArray

            strReturned = strMessage

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_Trailer", True)
        End Try

        Return strReturned

    End Function

    ''' <summary>
    ''' The request string, one character per byte, is converted to bytes and sent up to 3 times.
    ''' Each attempt clears the buffers, writes the frame, starts TimerSerialPort and pumps messages
    ''' until the tick changes ModbusRTU_Status. OK copies the frame out, IDLE and exceptions end at
    ''' once, and any other status waits 100 ms and retries. After three failed attempts the
    ''' starting value R_ERROR_NO_RESPONSE_DEVICE is returned.
    ''' </summary>
    Private Function MB_RTU_SendRequestModbus(ByVal theTxMsg As String, _
                                              ByRef TheRxMsg() As Byte, _
                                              ByVal byMB_Adr As Byte) As EnumMessageErrors

        ' This value is returned if every attempt fails, or if Stop ends the wait.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE

        Try
            Dim iRet As Integer
            Dim iScan As Integer
            Dim chTx(RXBUF_MAXBYTES) As Char
            Dim byTx(RXBUF_MAXBYTES) As Byte

            ' The address must be stored before the write, so the tick can locate the reply by it.
            byModbus_Address = byMB_Adr

            ' trasformo e salvo il buffer in Byte[] per l'invio
            chTx = theTxMsg.ToCharArray
            ' theTxMsg holds one Char per byte. byTx has 301 entries, so the request must not be
            ' longer than that. The largest frame built here, a Preset Multiple of 120 registers,
            ' is 9 + 240 = 249 bytes.
            ' The frame is built with ChrW, so AscW gives each byte back (Asc maps &H80-&H9F to "?"
            ' where the ANSI code page lacks them).
            For iScan = 0 To theTxMsg.Length - 1
                byTx(iScan) = CByte(AscW(chTx(iScan)))
            Next iScan

            '  repeat the call if the answer is not correct
            Dim iNumRetry As Integer = 0
            Do

                ModbusRTU_Status = EnumModbusStatus.R_STATUS_WORKING

                'svuoto i buffer ricezione
                For iScan = 0 To TheRxMsg.GetUpperBound(0)
                    TheRxMsg(iScan) = &H0
                Next iScan
                For iScan = 0 To bySerialRxMsg.GetUpperBound(0)
                    bySerialRxMsg(iScan) = &H0
                Next iScan

                '   svuoto buffer di bufferizzazione anticipata e lo scanner dinamico
                iSerialRxCnt = 0                            ' azzero lo scanner

                '   invio il messaggio
                serialPort.DiscardInBuffer()
                ' DiscardInBuffer, just above, drops bytes that arrived late from an earlier
                ' exchange before the new request goes out.
                serialPort.ReadTimeout = 5000
                serialPort.WriteTimeout = 5000
                ' Only the request's length is written from byTx, not the whole 301-byte array.
                serialPort.Write(byTx, 0, theTxMsg.Length)

                strSerialRx = String.Empty                      ' azzero il buffer
                iSerialTimeOut = 0                              ' azzero il timer anti-failure
                blnExceptionReceived = False                    ' Flag: a 'true' evidenzia exception

                ' The tick runs through the UI message loop, and the wait loop below pumps that
                ' loop with DoEvents, which is what lets reception happen while this method is
                ' still running.
                TimerSerialPort.Enabled = True

                ' aspetto la risposta
                Threading.Thread.Sleep(50)

                ' The loop sleeps 10 ms per pass, and ends when the tick leaves R_STATUS_WORKING
                ' or when the connection is closed.
                Do
                    Threading.Thread.Sleep(10)
                    Application.DoEvents()
                    If Not blnCommunicationCommitted Then
                        Return iResult
                    End If
                Loop While ModbusRTU_Status = EnumModbusStatus.R_STATUS_WORKING

                ' Every attempt counts, whatever its outcome, so at most three frames are sent.
                iNumRetry += 1

                '   verifico la risposta
                If ModbusRTU_Status = EnumModbusStatus.R_STATUS_OK Then
                    iResult = EnumMessageErrors.R_ERROR_NONE
                    ' salvo il buffer !!!
                    For iRet = 0 To iMB_LenMessage - 1
                        TheRxMsg(iRet) = bySerialRxMsg(iRet + iMB_StartMessage)
                    Next iRet
                    Exit Do    ' ** esco
                ElseIf ModbusRTU_Status = EnumModbusStatus.R_STATUS_IDLE Then
                    iResult = EnumMessageErrors.R_ERROR_DISABLED
                    Exit Do   ' ** esco
                ElseIf ModbusRTU_Status = EnumModbusStatus.R_ERROR_EXCEPTION Then
                    ' In an exception frame byte 2 is the exception code. Any code other than 3, 4
                    ' or 7 stays R_ERROR_STRUCT.
                    iResult = EnumMessageErrors.R_ERROR_STRUCT
                    ' Exceptions 03 and 07 (a write that needs the login) and 04 keep their codes.
                    Select Case bySerialRxMsg(2 + iMB_StartMessage)
                        Case 3 : iResult = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE
                        Case 4 : iResult = EnumMessageErrors.R_EXCEP_04_SLAVE_DEVICE_FAILURE
                        Case 7 : iResult = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE
                    End Select
                    ' The code stays shown in red on the form, and nothing in this method sets it
                    ' back.
                    txtMBException.Text = bySerialRxMsg(2 + iMB_StartMessage).ToString
                    txtMBException.BackColor = Color.Red
                    Exit Do   ' ** esco
                Else
                    ' Checksum, function and timeout results all land here and trigger another
                    ' attempt after 100 ms.
                    Threading.Thread.Sleep(100)

                End If

            Loop While iNumRetry < 3

            Dim Secondi As Date = Now()

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_SendRequestModbus", True)
        End Try

        '   Ritorno il valore
        Return iResult
    End Function

    '-----------------------------------------------------------------------------
    '       SCRITTURE E LETTURM TCP
    ' --------------------------------------------------------------

    Friend Function WriteWithLogin(ByRef ModbusTcpSock As LibModbusTCP,
                                   ByVal DeviceBusAddress As Short, _
                                   ByVal strPassword As String, _
                                   ByVal FirstReg As Short, _
                                   ByVal NumRegs As Short, _
                                   ByRef w_lngWords() As Integer) As EnumMessageErrors

        ' This follows the same write, login, retry sequence as MB_RTU_WriteWithLogin, but over
        ' the TCP object. It has no Try, so exceptions from the library reach the caller.
        Dim iResult As EnumMessageErrors = EnumMessageErrors.R_ERROR_NONE

        '   first attempt to write the password into register 201
        iResult = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)

        '   if the write fail then try to do a login and write the password
        If iResult = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or _
           iResult = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then

            ' The retry again requires the login result to equal the numeric value 0.
            If BoardLogin(ModbusTcpSock, DeviceBusAddress, strPassword) = 0 Then
                '   if preliminary login is successful then write the password
                iResult = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
            End If
        End If

        If FlagDiagnosticExtended > 0 Then
            LibErrorLogToDiskNet2.Log("Modbus/TCP - WriteWithLogin: " &
                              "DeviceBusAddress=<" & CInt(DeviceBusAddress) & "> " &
                              "FirstReg=<" & FirstReg.ToString & "> " &
                              "w_lngWords(0)=<" & w_lngWords(0).ToString & "> " &
                              "Result=<" & iResult.ToString & ">", False)
        End If

        Return iResult

    End Function

    ''' <summary>
    ''' The TCP login packs the password exactly as the RTU login does, into 4 words at register
    ''' 201, and maps 03 and 07 to R_ERROR_DATA_ACCESS.
    ''' </summary>
    Private Function BoardLogin(ByRef ModbusTcpSock As LibModbusTCP,
                         ByVal DeviceBusAddress As Short, _
                         ByVal strPassword As String) As EnumMessageErrors

        Dim iResult As EnumMessageErrors
        Dim iResultX As EnumMessageErrors
        Dim lngWords() As Integer
        Const intRegAdr As Integer = 201        ' registro di LOGIN
        Const intNumRegs As Integer = 4     ' numero di registri associati al LOGIN
        Dim intRegIndex As Integer = 0

        iResult = EnumMessageErrors.R_ERROR_TIMEOUT

        ' Check if string password is correct (8 bytes)
        If Len(strPassword) < 8 Then
            Dim strXtra As String = StrDup(8 - Len(strPassword), Chr(0))
            strPassword = strPassword & strXtra
        End If

        ' Allocate array and load password into register (4 x int16 = 4 x 2 chars = 8 chars)
        ReDim lngWords(intNumRegs - 1)
        intRegIndex = 0
        UnStoreString(lngWords, intRegIndex, intNumRegs, strPassword)

        iResultX = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, intRegAdr, intNumRegs, lngWords)
        If iResultX = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or _
           iResultX = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then
            LibErrorLogToDiskNet2.Log("BoardLogin - Password not valid", True)
            iResult = EnumMessageErrors.R_ERROR_DATA_ACCESS
        Else
            iResult = iResultX
        End If

        Return iResult

    End Function

    '------------------------------------------------------------------------------------------
    '
    ' CRC Calculation dello string
    '
    Private Function CalcCRC16(ByVal strBuffer As String) As Integer
        ' This is CRC-16/MODBUS. The register starts at FFFF hex, each character code is XORed
        ' into its low byte, and then it is shifted right 8 times, XORing CRCCONST after each
        ' shift that drops a 1 bit. For example, "123456789" gives 4B37 hex. Each character must
        ' have a code below 256, and the Byte loop counter limits the string to 255 characters,
        ' while the longest frame built here is 247 before its CRC.
        Try
            Dim btStep As Byte
            Dim lngFCS As UInt32
            Dim lngOneByte As UInt32
            Dim blnBit0 As Boolean

            lngFCS = &HFFFFUI
            For btStep = 1 To strBuffer.Length
                ' AscW returns the code point that ChrW stored, so each character yields its
                ' original byte.
                lngOneByte = CUInt(AscW(strBuffer.Substring(btStep - 1, 1)))
                lngFCS = lngFCS Xor lngOneByte
                lngFCS = lngFCS And &HFFFF&
                Dim i As Byte = 0
                Do While i < 8
                    blnBit0 = CBool(lngFCS And 1)       ' salvo valore Lsb
                    lngFCS = lngFCS \ 2                   ' shift to right
                    i += 1                              ' next bit
                    If blnBit0 Then
                        lngFCS = (lngFCS Xor CRCCONST) And &HFFFF&
                    End If
                Loop
            Next btStep
            CalcCRC16 = lngFCS

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - CalcCRC16 - Calculating checksum.", True)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' This runs the same CRC as CalcCRC16 over the iMsgLen - 2 bytes that start at iSpiaz, which
    ''' excludes the two received CRC bytes. With iMsgLen of 2 or less it returns FFFF hex.
    ''' </summary>
    Private Function CalcCRC16_in_byte(ByVal BufByte() As Byte, _
                                       ByVal iSpiaz As Integer, _
                                       ByVal iMsgLen As Integer) As Integer
        Try
            Dim btStep As Byte
            Dim lngFCS As UInt32
            Dim lngOneByte As UInt32
            Dim blnBit0 As Boolean

            lngFCS = &HFFFFUI
            ' The guard keeps the loop bound from reaching 0 or a negative value on a frame with
            ' no payload.
            If iMsgLen > 2 Then
                For btStep = 1 To iMsgLen - 2               ' esclude i 2 byte da analizzare
                    lngOneByte = BufByte(iSpiaz + btStep - 1)
                    lngFCS = lngFCS Xor lngOneByte
                    lngFCS = lngFCS And &HFFFF&
                    Dim i As Byte = 0
                    Do While i < 8
                        blnBit0 = CBool(lngFCS And 1)       ' salvo valore Lsb
                        lngFCS = lngFCS \ 2                   ' shift to right
                        i += 1                              ' next bit
                        If blnBit0 Then
                            lngFCS = (lngFCS Xor CRCCONST) And &HFFFF&
                        End If
                    Loop
                Next btStep
            End If
            CalcCRC16_in_byte = lngFCS

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - CalcCRC16_in_byte - Calculating checksum.", True)
            Return 0
        End Try

    End Function

    '------------------------------------------------------------------------------------------
    '
    ' Trasforma la strinng in array di value integer
    ' lngRegs() = buffer di destinazione array di int32
    ' intRegIndex = starting array-index 
    ' intNumRegs() = numero di words richieste
    ' strBuffer = String
    '
    Private Sub UnStoreString(ByRef lngRegs() As Integer, _
                               ByRef intRegIndex As Integer, _
                               ByVal intNumRegs As Integer, _
                               ByVal strValue As String)
        ' The string is padded with zeros, cut to 2 × intNumRegs characters, and its last
        ' character is forced to Chr(0). Each pair is then packed with the first character as the
        ' low byte. For example, "AB" gives 66 × 256 + 65 = 16961. intRegIndex is advanced once
        ' per word and then decremented, so starting from 0 with 4 words it ends at 3, the last
        ' index written.
        Dim strX As String
        Dim strY As String = StrDup((2 * intNumRegs), Chr(0))
        '
        Try
            '
            Dim lngValue As UInt32
            Dim intRegCnt As Integer

            '
            strX = strValue & strY
            strX = Strings.Left(strX, (2 * intNumRegs))
            Mid(strX, (2 * intNumRegs), 1) = Chr(0)
            '
            intRegCnt = 0
            Do While intRegCnt < intNumRegs
                intRegCnt += 1
                ' Asc uses the ANSI code page, so characters outside it do not give their Unicode
                ' values.
                lngValue = Asc(Mid(strX, 2, 1))
                lngValue = (lngValue * 256)
                lngValue = lngValue + Asc(Mid(strX, 1, 1))
                lngRegs(intRegIndex) = lngValue
                strX = Mid(strX, 3)
                intRegIndex += 1
            Loop
            intRegIndex = intRegIndex - 1

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - UnStoreString - Transform string in int32 array", True)
        End Try

    End Sub

    ''' <summary>
    ''' Any open port is closed, the settings from the combos are applied and the port is opened.
    ''' Any exception, such as a bad baud rate text or a port in use, is logged and returns False.
    ''' Parity and handshake indexes outside the listed cases fall back to None.
    ''' </summary>
    Public Function Open_Serial_Port() As Boolean

        Dim blnReturn As Boolean = False

        Try
            ' configuro la porta seriale 
            If serialPort.IsOpen Then serialPort.Close()
            With serialPort
                .PortName = cboCOMPorts.Text
                ' The baud text is converted implicitly, so non-numeric text throws and ends up in
                ' the Catch.
                .BaudRate = cboBaud.Text
                Select Case cboParity.SelectedIndex
                    Case 0
                        .Parity = System.IO.Ports.Parity.None
                    Case 1
                        .Parity = System.IO.Ports.Parity.Even
                    Case 2
                        .Parity = System.IO.Ports.Parity.Odd
                    Case 3
                        .Parity = System.IO.Ports.Parity.Mark
                    Case 4
                        .Parity = System.IO.Ports.Parity.Space
                    Case Else
                        .Parity = System.IO.Ports.Parity.None
                End Select
                ' Data bits come from the combo text, so that text must be numeric.
                .DataBits = CShort(cboNBit.Text)
                Select Case cboStopBit.SelectedIndex
                    Case 0
                        ' A serial port cannot be opened with no stop bit; "None" opens with one.
                        .StopBits = System.IO.Ports.StopBits.One
                    Case 1
                        .StopBits = System.IO.Ports.StopBits.One
                    Case 2
                        .StopBits = System.IO.Ports.StopBits.OnePointFive
                    Case 3
                        .StopBits = System.IO.Ports.StopBits.Two
                    Case Else
                        .StopBits = System.IO.Ports.StopBits.One
                End Select
                Try
                    ' A threshold of 1 means any single received byte counts as data available.
                    .ReceivedBytesThreshold = 1
                Catch ex As NotImplementedException
                    ' Mono's SerialPort does not implement it; 1 is the default.
                End Try
                Select Case cboHandshake.SelectedIndex
                    Case 0
                        .Handshake = System.IO.Ports.Handshake.None
                    Case 1
                        .Handshake = System.IO.Ports.Handshake.RequestToSend
                    Case 2
                        .Handshake = System.IO.Ports.Handshake.XOnXOff
                    Case 3
                        .Handshake = System.IO.Ports.Handshake.RequestToSendXOnXOff
                    Case Else
                        .Handshake = System.IO.Ports.Handshake.None
                End Select
            End With

            ' apro la porta
            serialPort.Open()

            blnReturn = True

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - Open_Serial_Port - Error opening serial port", True)
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Closing a port that is already closed is skipped, so the method returns True in that case
    ''' too.
    ''' </summary>
    Public Function Close_Serial_Port() As Boolean

        Dim blnReturn As Boolean = False

        Try
            ' chiudo la porta
            If serialPort.IsOpen Then serialPort.Close()
            blnReturn = True
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - Close_Serial_Port - Error closing serial port", True)
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Each tick drains every available byte into bySerialRxMsg and then scans from the start for
    ''' the address. From the function byte it computes the frame length, and once the whole frame
    ''' is present it checks the CRC, sets ModbusRTU_Status and the frame bounds, and stops itself.
    ''' Without a complete frame the tick advances the timeout counter.
    ''' </summary>
    Private Sub TimerSerialPort_Tick(sender As Object, e As EventArgs) Handles TimerSerialPort.Tick

        Try
            '   Check if internal variable is correctly working
            If Not serialPort.IsOpen Then
                TimerSerialPort.Enabled = False
                Exit Sub
            End If

            Dim i, j As Integer
            Dim byRx As Byte
            Dim lCRC As Integer
            Dim iCRC_Rx As Integer
            Dim bln03xAddr As Boolean
            Dim iSpiaz As Integer
            Dim iMsgLen As Integer
            Dim MBfun As EnumModbusOpcodes

            ' ********** RICEZIONE BYTES
            '   eseguo se ho messaggi da ricevere
            Dim iAvailBytes As Integer = serialPort.BytesToRead
            ' The count read here is fixed for the loop, so bytes arriving during the loop wait
            ' for the next tick.
            If iAvailBytes > 0 Then
                For j = 1 To iAvailBytes
                    '   trasferisco Rx-character in buffer (if free) else: RESET SCANNER
                    If iSerialRxCnt < RXBUF_MAXBYTES Then
                        bySerialRxMsg(iSerialRxCnt) = CByte(serialPort.ReadByte)
                        iSerialRxCnt += 1
                    Else    ' buffer overflow
                        iSerialRxCnt = 0                ' RESET SCANNER - riparte ricezione
                        Exit For
                    End If
                Next j
            End If

            ' ********** SCANSIONE MESSAGGIO
            '   eseguo SOLO se ho caratteri da scandire
            If iSerialRxCnt > 3 Then
                bln03xAddr = False
                iMsgLen = 0
                iSpiaz = 0

                For i = 0 To iSerialRxCnt - 1
                    byRx = bySerialRxMsg(i)
                    If Not bln03xAddr Then                ' sto cercando ADDR
                        ' Only the first byte equal to the address is taken. If fewer than i + 3
                        ' bytes are stored, the loop stops to wait for the byte count.
                        If byRx = byModbus_Address Then
                            bln03xAddr = True
                            iSpiaz = i
                            ' non ho ancora i byte sufficienti per testare MessageLensize
                            If iSerialRxCnt < i + 3 Then
                                Exit For
                            End If
                        End If
                    Else                                    ' Sto cercando Fun code
                        ' A function byte above 128 marks an exception, and that frame is always 5
                        ' bytes: address, function, code and 2 CRC bytes.
                        If byRx > 128 Then
                            iMsgLen = 5                         ' message lensize if Modbus EXCEPTION
                            blnExceptionReceived = True
                            Exit For
                        Else
                            MBfun = byRx
                            ' A function byte that differs from the request ends the scan with no
                            ' length.
                            If MBfun = MBfunRequested Then
                                Select Case MBfun
                                    Case EnumModbusOpcodes.READ_INPUT_REGISTERS
                                        ' length of Modbus message (byrx = byte count)
                                        byRx = bySerialRxMsg(iSpiaz + 2)
                                        ' A read reply is address, function, byte count, data and
                                        ' CRC, so its length is count + 5. For example, 10
                                        ' registers give a count of 20 and a length of 25.
                                        iMsgLen = byRx + 5
                                        Exit For
                                    Case EnumModbusOpcodes.READ_HOLDING_REGISTERS
                                        ' length of Modbus message (byrx = byte count)
                                        byRx = bySerialRxMsg(iSpiaz + 2)
                                        iMsgLen = byRx + 5
                                        Exit For
                                    Case EnumModbusOpcodes.PRESET_SINGLE_REGISTER
                                        ' Both preset replies echo 8 bytes: address, function, two
                                        ' 2-byte fields and CRC.
                                        iMsgLen = 8
                                        Exit For
                                    Case EnumModbusOpcodes.PRESET_MULTIPLE_REGISTERS
                                        iMsgLen = 8
                                        Exit For
                                    Case EnumModbusOpcodes.MASK_WRITE_REGISTER
                                        ' A Mask Write reply has a fixed length of 10.
                                        iMsgLen = 10
                                        Exit For
                                    Case EnumModbusOpcodes.READ_DEVICE_ID
                                        ' verifico se ho i byte sufficienti per determinare la dimensione dello stream
                                        If iSerialRxCnt >= iSpiaz + 10 Then
                                            iMsgLen = 10                            ' numero minimo di bytes dello stream
                                            Dim iWordNums As Integer                ' numero delle words dello stream
                                            Dim iNextWordIdx As Integer             ' indice relativo della number of object word
                                            Dim iByteNums As Integer                ' numero delle bytes dell'object n 
                                            iWordNums = bySerialRxMsg(iSpiaz + 7)   ' numero di words dello stream
                                            iNextWordIdx = 9                        ' indice della prima word n
                                            Do While iWordNums > 0
                                                ' verifico se posso leggere la numera di bytes dell'object n
                                                If iSerialRxCnt >= iNextWordIdx + iSpiaz + 1 Then
                                                    iByteNums = 2 + bySerialRxMsg(iNextWordIdx + iSpiaz)  ' numero di bytes dell'object n
                                                    iNextWordIdx += iByteNums     ' next word index
                                                    iWordNums -= 1                      ' decremento il numero di word
                                                    iMsgLen += iByteNums          ' counter dei bytes dello stream
                                                    '   verifico se nello stream ho tutti i bytes
                                                    If iSerialRxCnt < iMsgLen + iSpiaz Then
                                                        iMsgLen = 0                     ' devo ancora ricevere gli ultimi bytes
                                                        iWordNums = 0                   ' esco da questo ciclo
                                                    End If
                                                Else
                                                    iMsgLen = 0                         ' devo ancora ricevere gli ultimi bytes
                                                    iWordNums = 0                       ' esco da questo ciclo
                                                End If
                                            Loop
                                        Else    ' non ho ancora ricevuto tutti i bytes per determianre la dimensione dello stream
                                            ' Fewer than 10 bytes after the address leaves iMsgLen
                                            ' at 0. Because MBfun is READ_DEVICE_ID, no error is
                                            ' set and the next tick tries again.
                                            Exit For    ' continuerò a ricevere per determinare MsgLen
                                        End If
                                        Exit For    ' esco dall'elaborazione
                                    Case EnumModbusOpcodes.REPORT_SLAVE_ID
                                        ' length of Modbus message (byrx = first-byte of the stream)
                                        byRx = bySerialRxMsg(iSpiaz + 2)
                                        ' The Report Slave ID length is the byte at offset 2 plus
                                        ' 5.
                                        iMsgLen = byRx + 5
                                        Exit For
                                    Case EnumModbusOpcodes.READ_AND_WRITE_REGISTER
                                        ' length of Modbus message (byrx = byte count)
                                        byRx = bySerialRxMsg(iSpiaz + 2)
                                        ' A read and write reply has the same layout as a read
                                        ' reply, so its length is count + 5.
                                        iMsgLen = byRx + 5
                                        Exit For
                                    Case Else
                                        ' A function that matches the request but has no length
                                        ' rule ends the scan with no length.
                                        Exit For
                                End Select
                            Else    ' la function code NON coincide: devo interrompere / RESET
                                ' non dovrei arrivare qui: in caso interrompo
                                Exit For
                            End If
                        End If
                    End If
                Next

                '   verifico se ho terminato la ricezione
                If iMsgLen > 0 Then
                    '   verifico se ho ricevuto tutto il messaggio
                    If Not iSerialRxCnt < iSpiaz + iMsgLen Then
                        ' verifico CRC
                        lCRC = CalcCRC16_in_byte(bySerialRxMsg, iSpiaz, iMsgLen)
                        ' The received CRC is rebuilt with its last byte as the high byte,
                        ' matching the order in which MB_RTU_Trailer sends it.
                        iCRC_Rx = bySerialRxMsg(iSpiaz + iMsgLen - 1) * 256
                        iCRC_Rx = iCRC_Rx + bySerialRxMsg(iSpiaz + iMsgLen - 2)
                        'CRC OK
                        If lCRC = iCRC_Rx Then
                            ' A frame with a valid CRC is reported as an exception when the
                            ' function byte was above 128. The Rx LED blinks only for a normal
                            ' reply.
                            If Not blnExceptionReceived Then
                                ModbusRTU_Status = EnumModbusStatus.R_STATUS_OK
                                ' ** blink RX led
                                RxLed_change()
                            Else
                                ModbusRTU_Status = EnumModbusStatus.R_ERROR_EXCEPTION
                            End If
                            ' salvo le variabili statiche del messaggio
                            iMB_StartMessage = iSpiaz           ' save starting of Modbus message inslude REPLy trailer
                            iMB_LenMessage = iMsgLen            ' save length of Modbus message inslude REPLy trailer
                        Else
                            ' Modbus error - CRC ERROR - ritorno
                            ModbusRTU_Status = EnumModbusStatus.R_ERROR_CHECKSUM
                        End If
                        '   Ho ricevuto la risposta: esco da elaborazione
                        TimerSerialPort.Enabled = False
                        ' Leaving here skips the timeout counting, and because the timer has
                        ' already been disabled, this is the last tick of the exchange.
                        Exit Sub
                    End If
                Else
                    ' sono in attesa di ricevere i dati dell'ID: 
                    If MBfun <> EnumModbusOpcodes.READ_DEVICE_ID Then
                        ' Modbus error - Function Selection ERROR - ritorno
                        ModbusRTU_Status = EnumModbusStatus.R_ERROR_MODBUS_FUNCTION
                    End If
                End If
            End If

            ' ********** STATO TX COMUNICAZIONE
            'se non ho Messaggio receive, incremento timer e verifico Tx antifailure
            If iSerialTimeOut >= SERIAL_TIMEOUT Then
                '   anti-failure time-out
                strSerialRx = String.Empty                    ' cancello buffer
                ' Resetting the counter and stopping the timer before setting the status means the
                ' next attempt starts from zero ticks.
                iSerialTimeOut = 0                            ' reset buffer's anti-failure timer
                TimerSerialPort.Enabled = False                 ' disattivo il Timer
                ModbusRTU_Status = EnumModbusStatus.R_ERROR_TIMEOUT
            Else
                '   no time-out: timer update
                iSerialTimeOut += 1
            End If

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - TimerSerialPort_Tick - Receiving data from serial port.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Each valid reply toggles the LED between dim gray and lime. Any other starting color goes to
    ''' dim gray.
    ''' </summary>
    Public Sub RxLed_change()

        If ToolStripRxLed.ForeColor = Color.DimGray Then
            ToolStripRxLed.ForeColor = Color.Lime
        Else
            ToolStripRxLed.ForeColor = Color.DimGray
        End If

    End Sub

    ''' <summary>
    ''' Stop and Exit both run the same shutdown path.
    ''' </summary>
    Private Sub btStop_Click(sender As Object, e As EventArgs) Handles btStop.Click
        Exec_Stop_Click()
    End Sub

    ''' <summary>
    ''' The connection is closed before the buttons are reset, and Connect is enabled again even if
    ''' closing threw.
    ''' </summary>
    Public Sub Exec_Stop_Click()

        Try
            btStop.Enabled = False

            '   Close connection
            CloseConnection()

            '   Stop operations
            TimerBoardInterrogation.Enabled = False

            '   Ready to Start  butt defaults
            btConnect.Enabled = True

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - Exec_Stop_Click.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Serial mode just closes the port. TCP mode sets the library's abort flag, waits 2 seconds
    ''' and disposes the object, and any error there is ignored. Both modes then clear
    ''' blnCommunicationCommitted, which ends any pending RTU wait, and stop polling.
    ''' </summary>
    Public Function CloseConnection() As Boolean

        Dim blnRetVal As Boolean = False

        Try
            If blnModbusRTU Then
                Close_Serial_Port()
            Else
                Try
                    ' The abort flag is raised before the 2-second wait and the dispose.
                    PublicModbusTcpSock.blnCommunicationAborted = True
                    System.Threading.Thread.Sleep(2000)
                    PublicModbusTcpSock.Dispose()
                Catch ex As Exception
                    Exit Try
                End Try
            End If

            '   disable all the dependent timers
            blnCommunicationCommitted = False

            '   set the connection inactive
            blnConnectionActive = False

            '   timer interrogation close
            TimerBoardInterrogation.Enabled = False

            blnRetVal = True

            Return (blnRetVal)

        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & " - CloseConnection.", True)
            Return (blnRetVal)
        End Try

    End Function

    ''' <summary>
    ''' The form is hidden rather than closed, so the instance and its field values remain for the
    ''' next time it is shown.
    ''' </summary>
    Private Sub btExit_Click(sender As Object, e As EventArgs) Handles btExit.Click
        Exec_Stop_Click()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' This applies the same register and count rules as a poll and lays out the grid without any
    ''' communication. Unlike a poll, it leaves the corrected values out of the text boxes.
    ''' </summary>
    Private Sub btTryGrid_Click(sender As Object, e As EventArgs) Handles btTryGrid.Click
        ' Leggo il primo registro
        Dim iMB_Reg As Integer
        If IsNumeric(txtMB_Reg.Text) Then
            iMB_Reg = CInt(txtMB_Reg.Text)
        Else
            MsgBox("ATTENZIONE ! Registro errato. Forzato a 1")
            iMB_Reg = 1
        End If
        If iMB_Reg = 0 Then
            MsgBox("ATTENZIONE ! Registro zero non esiste. Forzato a 1")
            iMB_Reg = 1
        End If

        ' Numero di registri letti / scritti
        Dim iMB_NumRegs As Integer
        If IsNumeric(txtMB_Len.Text) Then
            iMB_NumRegs = CInt(txtMB_Len.Text)
        Else
            MsgBox("ATTENZIONE ! Numero registri errato. Forzato a 1")
            iMB_NumRegs = 1
        End If
        If iMB_NumRegs > MAX_REGS Then
            MsgBox("ATTENZIONE ! Numero di registri massimo = " & MAX_REGS.ToString)
            iMB_NumRegs = MAX_REGS
        End If
        MB_Grid_Prepare(iMB_Reg, iMB_NumRegs)
    End Sub

    ''' <summary>
    ''' The counters go back to zero and are shown straight away, and the connection state does not
    ''' change.
    ''' </summary>
    Private Sub btClearCnt_Click(sender As Object, e As EventArgs) Handles btClearCnt.Click
        i32RxEr = 0
        i32RxOk = 0
        i32RxPoll = 0
        UpdateRxCounterDisplay(True)
    End Sub

    ''' <summary>
    ''' A new function choice makes the next successful poll rebuild the grid.
    ''' </summary>
    Private Sub cbo_MB_Func_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_MB_Func.SelectedIndexChanged
        blnGridPrepare = True
    End Sub

    ''' <summary>
    ''' This also fires when Modbus_Interrogation writes a corrected register back, so that
    ''' correction rebuilds the grid too.
    ''' </summary>
    Private Sub txtMB_Reg_TextChanged(sender As Object, e As EventArgs) Handles txtMB_Reg.TextChanged
        blnGridPrepare = True
    End Sub

    ''' <summary>
    ''' Changes to the count, typed or written back by clamping, make the next successful poll lay
    ''' out a new number of rows.
    ''' </summary>
    Private Sub txtMB_Len_TextChanged(sender As Object, e As EventArgs) Handles txtMB_Len.TextChanged
        blnGridPrepare = True
    End Sub

End Class
