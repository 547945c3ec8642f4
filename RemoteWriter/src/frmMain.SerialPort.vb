' Implements the serial Modbus RTU master for this form, plus a Modbus/TCP write that logs in with
' a password, serial port setup, and language switching. MB_RTU_SendRequestModbus_Byte writes a
' frame that must already carry its CRC trailer, like the one MB_RTU_Trailer_Byte appends, then
' waits on the UI thread while TimerSerialPort_Tick assembles the reply. The two exchange state
' through form fields: byModbus_Address and MBfunRequested describe the expected reply,
' bySerialRxMsg and iSerialRxCnt hold the bytes received, ModbusRTU_Status reports the outcome,
' and iMB_StartMessage and iMB_LenMessage locate the validated frame. The copied reply is then
' decoded by routines such as MB_RTU_ElabReadAndWriteHoldingRegisters_Byte, with the address at
' index 0 and the function at index 1.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'codici errore comunicazione
    Private Const SERIAL_TIMEOUT As Integer = 40

    ''' <summary>
    ''' Upper limit on bytes gathered for one reply; indexes 0 to 299 of bySerialRxMsg are written,
    ''' and when the count reaches this limit the tick handler resets it to zero, dropping the
    ''' partial frame.
    ''' </summary>
    Private Const RXBUF_MAXBYTES As Integer = 300

    'Modbus messages
    ' - BYTE
    Public Function MB_RTU_ElabReadAndWriteHoldingRegisters_Byte(ByVal MessageRx() As Byte, ByVal MessageTx() As Byte, ByVal ResultWords() As Integer) As Boolean

        ' Returns False when the address or function byte differs from the request, or when any
        ' step throws. Returns True only after every data word has been stored in ResultWords.
        MB_RTU_ElabReadAndWriteHoldingRegisters_Byte = True

        Dim bi As Integer
        Dim risultato As Integer
        Dim i As Integer
        Dim iStart As Integer

        Try
            'controllo preliminare dell'eco
            For bi = 0 To 1
                ' Bytes 0 and 1 are the slave address and function code, and a valid reply repeats
                ' them from the request.
                If MessageRx(bi) <> MessageTx(bi) Then
                    MB_RTU_ElabReadAndWriteHoldingRegisters_Byte = False
                    Exit Function
                End If
            Next
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadAndWriteHoldingRegisters_Byte", True)
            Return False
        End Try

        ' Set to False before decoding so that an exception during extraction leaves the function
        ' reporting failure.
        MB_RTU_ElabReadAndWriteHoldingRegisters_Byte = False

        Try
            'estraggo i dati
            For i = 1 To CInt(MessageRx(2) / 2)
                ' Data starts at index 3, after the address, function and count bytes, and each
                ' register is big-endian. For example, Rx(3)=0x01 and Rx(4)=0x02 give
                ' ResultWords(0)=258, and the next word starts at index 5.
                iStart = 2 + 1 + (i - 1) * 2
                risultato = MessageRx(iStart)
                risultato *= 256
                risultato += MessageRx(iStart + 1)
                ResultWords(i - 1) = risultato
            Next
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_ElabReadAndWriteHoldingRegisters_Byte", True)
            Exit Function
        End Try

        MB_RTU_ElabReadAndWriteHoldingRegisters_Byte = True

    End Function

    ''' <summary>
    ''' Returns the string message with its CRC-16 appended as two characters, low byte first.
    ''' Returns an empty string if the calculation throws.
    ''' </summary>
    Private Function MB_RTU_Trailer(ByVal strMessage As String) As String
        'Aggiunge il checksum al messaggio

        MB_RTU_Trailer = String.Empty

        Dim iCRC16 As Integer
        Dim cCRC_Char(20) As Char
        Dim byModulo As Integer
        Dim byQuoziente As Integer
        Dim m_Mod As String
        Dim m_Quo As String

        Dim msgTx As String 'messaggio con aggiunta trailer

        Try

            ' The CRC is computed over the character codes, so each character must stand for one
            ' byte value for the result to match the byte version.
            iCRC16 = CalcCRC16(strMessage)

            byQuoziente = iCRC16 \ 256
            byModulo = iCRC16 Mod 256

            m_Quo = ChrW(byQuoziente)
            m_Mod = ChrW(byModulo)

            ' Modbus RTU sends the CRC low byte first. For example, a CRC of 4660 (0x1234) gives a
            ' quotient of 18 and a remainder of 52, so the characters 52 and then 18 are appended.
            msgTx = strMessage & m_Mod & m_Quo
            msgTx.ToCharArray()
            MB_RTU_Trailer = msgTx

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_Trailer", True)
        End Try

        Exit Function

    End Function
    ''' <summary>
    ''' Returns a new array holding the message followed by its two CRC bytes, low byte first, or
    ''' Nothing if an exception is raised. An empty input yields a three-byte array of zeros with no
    ''' CRC computed.
    ''' </summary>
    Private Function MB_RTU_Trailer_Byte(ByVal by_Message() As Byte) As Byte()
        'Aggiunge il checksum al messaggio

        MB_RTU_Trailer_Byte = Nothing

        Try
            Dim iLenMsg As Integer
            Dim i_messageLen As Integer
            Dim k As Integer
            Dim iCRC16 As Integer
            Dim iMod As Integer
            Dim iQuo As Integer
            Dim by_fullMessage() As Byte

            iLenMsg = by_Message.Length
            If iLenMsg > 0 Then
                i_messageLen = iLenMsg - 1
            Else
                i_messageLen = 0
            End If
            ' For a message of n bytes (n > 0), the upper bound n + 1 gives n + 2 elements, which
            ' leaves room for the two CRC bytes. For example, a 6-byte request becomes 8 bytes.
            ReDim by_fullMessage(i_messageLen + 2)
            If iLenMsg > 0 Then
                'costruisco il messaggio completo
                For k = 0 To i_messageLen
                    ' After the copy, the CRC call passes iLenMsg + 2 because CalcCRC16_in_byte
                    ' always leaves out the last two positions of the length it is given. The CRC
                    ' therefore covers exactly the message bytes, not the still-empty trailer
                    ' slots.
                    by_fullMessage(k) = by_Message(k)
                Next
                'calcolo il crc
                iCRC16 = CalcCRC16_in_byte(by_fullMessage, 0, iLenMsg + 2)
                'ottengo preliminarmente modulo e quoziente
                iQuo = iCRC16 \ 256
                iMod = iCRC16 Mod 256
                'ricopro i due byte finali
                by_fullMessage(i_messageLen + 1) = CByte(iMod)
                ' The remainder goes in the first trailer slot and the quotient in the second.
                ' This is the same low-then-high order that TimerSerialPort_Tick expects when it
                ' checks a received CRC.
                by_fullMessage(i_messageLen + 2) = CByte(iQuo)
            End If

            MB_RTU_Trailer_Byte = by_fullMessage

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_Trailer_Byte", True)
        End Try

        Exit Function

    End Function


    ''' <summary>
    ''' Sends one request and makes up to three attempts. An attempt is repeated only when it ends
    ''' in a status other than OK, FAILED or EXCEPTION, such as a timeout or a checksum error.
    ''' Returns R_ERROR_NONE with the reply copied into by_TheRxMsg, R_ERROR_DISABLED, a mapped
    ''' exception code, or R_ERROR_NO_RESPONSE_DEVICE when every attempt fails or the serial
    ''' settings change mid-exchange.
    ''' </summary>
    Private Function MB_RTU_SendRequestModbus_Byte(ByVal by_theTxMsg() As Byte, ByRef by_TheRxMsg() As Byte, ByVal byMB_Adr As Byte) As EnumMessageErrors
        'versione SerialPort/Timer

        MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE

        Try
            Dim counter As Integer
            Dim k As Integer
            Dim numero_tentativi As Integer
            Dim message_length As Integer
            Dim i_charEcho As Integer

            ' The tick handler uses this shared field to find where the reply frame starts, so it
            ' must be set before the timer starts.
            byModbus_Address = byMB_Adr

            numero_tentativi = 0
            Do

                ' Only TimerSerialPort_Tick moves the status away from WORKING, and that change is
                ' what ends the wait loop below.
                ModbusRTU_Status = EnumModbusStatus.R_STATUS_WORKING

                'loggo eventuale messaggio in tx
                Try
                    If FlagDiagnosticExtended >= 2 Then
                        Dim strLog As String
                        Dim strHex As String
                        Dim s_hex As String
                        strLog = String.Empty
                        strHex = String.Empty
                        i_charEcho = by_theTxMsg.Length
                        If i_charEcho > 0 Then
                            i_charEcho -= 1
                        End If
                        For k = 0 To i_charEcho
                            s_hex = Hex(by_theTxMsg(k))
                            s_hex = "00" & s_hex
                            ' The value is left-padded with zeros and its last two characters are
                            ' kept. For example, Hex(5)="5" becomes "005", then "05", so every
                            ' byte logs as two digits.
                            s_hex = s_hex.Substring(s_hex.Length - 2, 2)
                            strHex += "0x" & s_hex & " "
                        Next
                        Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - TX Hex: <" & strHex & ">.", False)
                    End If
                Catch ex As Exception

                End Try

                ' Both buffers are zeroed before each attempt so that bytes from an earlier reply
                ' cannot be mistaken for the new one. The count reset and the driver discard below
                ' serve the same purpose.
                For counter = 0 To by_TheRxMsg.GetUpperBound(0)
                    by_TheRxMsg(counter) = CByte(0)
                Next

                For counter = 0 To bySerialRxMsg.GetUpperBound(0)
                    bySerialRxMsg(counter) = 0
                Next

                'pulisco la seriale
                iSerialRxCnt = 0
                serialPort.DiscardInBuffer()
                'invio il messaggio
                serialPort.WriteTimeout = 5000
                serialPort.ReadTimeout = 5000
                message_length = by_theTxMsg.Length
                ' The whole frame is written as given; no CRC is added here.
                serialPort.Write(by_theTxMsg, 0, message_length)

                'init messaggio ricevuto
                iSerialTimeOut = 0
                blnExceptionReceived = False
                If ChkUSB.Checked = True Then
                    ' The tick handler stops after SERIAL_TIMEOUT (40) ticks, so an attempt waits
                    ' nominally about 200 ms over USB or about 2 s otherwise, subject to the
                    ' timer's resolution.
                    TimerSerialPort.Interval = 5
                Else
                    TimerSerialPort.Interval = 50
                End If
                TimerSerialPort.Enabled = True 'avvio timer per la ricezione dati

                'se non lo aspetto non lo vede..
                If ChkUSB.Checked = False Then
                    System.Threading.Thread.Sleep(10)
                End If

                Do
                    'wait for answer
                    System.Threading.Thread.Sleep(2)
                    ' TimerSerialPort raises Tick on the UI thread, so this loop must pump
                    ' messages or the reply would never be processed and the status would stay
                    ' WORKING.
                    System.Windows.Forms.Application.DoEvents()
                    ' Leaves with the initial R_ERROR_NO_RESPONSE_DEVICE result, because every
                    ' branch that sets another result also leaves the retry loop.
                    If blnCommunicationCommitted = False Then 'se durante la comunicazione viene variato un qualsiasi parametro della seriale
                        Exit Function
                    End If
                Loop While ModbusRTU_Status = EnumModbusStatus.R_STATUS_WORKING
                'elaboro la risposta
                numero_tentativi += 1

                'caso messaggio elaborato correttamente
                If ModbusRTU_Status = EnumModbusStatus.R_STATUS_OK Then
                    MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_ERROR_NONE
                    'colloquio ok
                    For k = 0 To iMB_LenMessage - 1
                        ' Copies the full validated frame, including the address, function and CRC
                        ' bytes, starting at the offset where the tick handler found the slave
                        ' address. by_TheRxMsg must hold at least iMB_LenMessage bytes.
                        by_TheRxMsg(k) = bySerialRxMsg(k + iMB_StartMessage)
                    Next
                    'loggo eventuale messaggio in rx
                    Try
                        If FlagDiagnosticExtended >= 2 Then
                            Dim strLog As String
                            Dim strHex As String
                            Dim s_hex As String
                            strLog = String.Empty
                            strHex = String.Empty
                            i_charEcho = by_TheRxMsg.Length
                            If i_charEcho > 0 Then
                                i_charEcho -= 1
                            End If
                            For k = 0 To i_charEcho
                                s_hex = Hex(by_TheRxMsg(k))
                                s_hex = "00" & s_hex
                                s_hex = s_hex.Substring(s_hex.Length - 2, 2)
                                strLog += ChrW(by_TheRxMsg(k))
                                strHex += "0x" & s_hex & " "
                            Next
                            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - RX : <" & strLog & "> Hex: <" & strHex & ">.", False)
                        End If
                    Catch ex As Exception

                    End Try

                    Exit Do
                End If

                'se periferica disabilitata emetto l'errore
                If ModbusRTU_Status = EnumModbusStatus.R_STATUS_FAILED Then
                    ' The tick handler sets FAILED when it finds the serial port closed during a
                    ' pending request.
                    MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_ERROR_DISABLED
                    If FlagDiagnosticExtended >= 1 Then
                        Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - ERROR DISABLED.", False)
                    End If
                    Exit Do
                End If

                'se ho ricevuto una exception
                If ModbusRTU_Status = EnumModbusStatus.R_ERROR_EXCEPTION Then
                    ' In an exception reply the third byte of the stored frame is the exception
                    ' code; codes that are not mapped below stay R_ERROR_STRUCT.
                    MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_ERROR_STRUCT
                    ' Exceptions 03 and 07 (a write that needs the login) and 04 keep their codes.
                    Select Case bySerialRxMsg(iMB_StartMessage + 2)
                        Case 3 : MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE
                        Case 4 : MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_EXCEP_04_SLAVE_DEVICE_FAILURE
                        Case 7 : MB_RTU_SendRequestModbus_Byte = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE
                    End Select
                    If FlagDiagnosticExtended >= 1 Then
                        Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - ERROR EXCEPTION. [" & byException.ToString & "] [" & ModbusRTU_Exception.ToString & "]", False)
                    End If
                    Exit Do
                End If

                ' Pause before the next attempt, which is reached only after a timeout, checksum
                ' error, function mismatch or another status that is not final.
                System.Threading.Thread.Sleep(100)
            Loop While numero_tentativi < 3

            ' This block only logs; the return value has already been set inside the loop or
            ' remains R_ERROR_NO_RESPONSE_DEVICE.
            If ModbusRTU_Status <> EnumModbusStatus.R_STATUS_OK Then
                If numero_tentativi >= 3 Then
                    If FlagDiagnosticExtended >= 1 Then
                        Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - ERROR COMMUNICATION FAILED (AFTER 3 ATTEMPTS). Modbus_Status = [" & ModbusRTU_Status.ToString & "]", False)
                    End If
                Else
                    If FlagDiagnosticExtended >= 1 Then
                        Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("MB_RTU_SendRequestModbus_Byte - ERROR COMMUNICATION FAILED. Modbus_Status = [" & ModbusRTU_Status.ToString & "]", False)
                    End If
                End If
            End If

            Dim dtstart As Date = Now

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - MB_RTU_SendRequestModbus_Byte", True)
        End Try

    End Function

    ''' <summary>
    ''' CRC-16 over the character codes of a string. It starts from 65535 and, for each code, XORs
    ''' it in and then performs eight right shifts, XORing CRCCONST whenever a 1 bit is shifted out.
    ''' </summary>
    Private Function CalcCRC16(ByVal strBuffer As String) As Integer

        Dim iDato As UInteger
        Dim iVal_Crc As UInteger
        Dim iFlg_Odd As Byte
        Dim i As Byte
        Dim j As Byte

        Try
            ' All 16 bits start set; an empty string therefore returns 65535.
            iVal_Crc = 65535
            For i = 1 To strBuffer.Length

                iDato = AscW(strBuffer.Substring(i - 1, 1))
                iVal_Crc = iVal_Crc Xor iDato
                iVal_Crc = iVal_Crc And 65535
                j = 0
                Do While j < 8
                    ' The low bit is tested before the shift because it decides whether the
                    ' polynomial constant is applied after that shift.
                    iFlg_Odd = iVal_Crc And 1
                    iVal_Crc \= 2
                    j += 1
                    If iFlg_Odd = 1 Then
                        iVal_Crc = (iVal_Crc Xor CRCCONST) And 65535
                    End If
                Loop
            Next

            CalcCRC16 = CInt(iVal_Crc)

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - CalcCRC16 - Calculating checksum.", True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same CRC-16 as CalcCRC16, applied to bytes starting at offset iSpiaz. iMsgLen is a full
    ''' frame length that counts the two trailing CRC bytes, so only the first iMsgLen - 2 bytes are
    ''' processed.
    ''' </summary>
    Private Function CalcCRC16_in_byte(ByVal BufByte() As Byte, ByVal iSpiaz As Integer, ByVal iMsgLen As Integer) As Integer

        'calcola errore crc16
        Dim iDato As UInteger
        Dim iVal_Crc As UInteger
        Dim iFlg_Odd As Byte
        Dim i As Byte
        Dim j As Byte

        Try
            iVal_Crc = 65535

            ' A length of 2 or less processes no bytes and returns the initial 65535.
            If iMsgLen > 2 Then
                For i = 1 To iMsgLen - 2
                    iDato = BufByte(iSpiaz + i - 1)
                    iVal_Crc = iVal_Crc Xor iDato
                    iVal_Crc = iVal_Crc And 65535
                    j = 0
                    Do While j < 8
                        iFlg_Odd = iVal_Crc And 1
                        iVal_Crc \= 2
                        j += 1
                        If iFlg_Odd = 1 Then
                            iVal_Crc = (iVal_Crc Xor CRCCONST) And 65535
                        End If
                    Loop
                Next
            End If

            CalcCRC16_in_byte = CInt(iVal_Crc)

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - CalcCRC16_in_byte - Calculating checksum.", True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Packs a string into intNumRegs 16-bit registers, two characters per register, starting at
    ''' lngRegs(intRegIndex). The first character goes in the low byte and the second in the high
    ''' byte. On return, intRegIndex points at the last register written.
    ''' </summary>
    Private Sub UnStoreString(ByRef lngRegs() As Integer, ByRef intRegIndex As Integer, ByVal intNumRegs As Integer, ByVal strValue As String)
        Dim sCtrl As String = New String(Chr(0), 2 * intNumRegs)
        Dim iCList As Integer
        Dim cId As Integer
        Dim iSubStr As Integer

        Try
            'estraggo la stringa nei registri
            sCtrl = strValue & sCtrl
            sCtrl = Microsoft.VisualBasic.Left(sCtrl, 2 * intNumRegs)
            ' The string is padded with NULs and cut to 2 * intNumRegs characters, and its last
            ' character is then forced to NUL. At most 2 * intNumRegs - 1 characters are kept, and
            ' the final register always ends in zero.
            Mid(sCtrl, 2 * intNumRegs, 1) = Chr(0)

            iSubStr = 0
            Do While iSubStr < intNumRegs
                iSubStr += 1
                ' Example with "ABCD" and 4 registers: the first register is Asc("B") * 256 +
                ' Asc("A") = 66 * 256 + 65 = 16961, the second is 68 * 256 + 67 = 17475, and the
                ' third and fourth are 0.
                iCList = Asc(Mid(sCtrl, 2, 1))
                iCList = iCList * 256
                iCList += Asc(Mid(sCtrl, 1, 1))
                lngRegs(intRegIndex) = iCList
                sCtrl = Mid(sCtrl, 3)
                ' The index ends one past the last register, and the decrement after the loop
                ' pulls it back to that register.
                intRegIndex += 1
            Loop
            'ritorno con indice al punto giusto
            intRegIndex -= 1

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - UnStoreString - Transform string in int32 array", True)
        End Try

    End Sub

    ''' <summary>
    ''' Writes holding registers over Modbus/TCP. If the device answers with exception 07 or 03, the
    ''' code logs in once with the password and repeats the write a single time. If the login fails,
    ''' the result of the first write is returned.
    ''' </summary>
    Friend Function WriteWithLogin(ByRef ModbusTcpSock As LibModbusTCP, ByVal DeviceBusAddress As Short, ByVal strPassword As String, ByVal FirstReg As Short, ByVal NumRegs As Short, ByRef w_lngWords() As Integer) As EnumMessageErrors

        WriteWithLogin = EnumMessageErrors.R_ERROR_NONE

        WriteWithLogin = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
        ' Or evaluates both comparisons, which is harmless here because both only read the result.
        If WriteWithLogin = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Or WriteWithLogin = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Then
            'eseguo il login e rieseguo il comando
            If BoardLogin(ModbusTcpSock, DeviceBusAddress, strPassword) = EnumMessageErrors.R_ERROR_NONE Then
                WriteWithLogin = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, FirstReg, NumRegs, w_lngWords)
            End If
        End If

        If FlagDiagnosticExtended > 0 Then
            ' The log reads w_lngWords(0), so the array must have at least one element whenever
            ' diagnostics are on.
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("Modbus/TCP - WriteWithLogin: DeviceBusAddress=<" & DeviceBusAddress & "> FirstReg=<" & FirstReg.ToString & "> w_lngWords(0)=<" & w_lngWords(0).ToString & "> Result=<" & WriteWithLogin.ToString & ">", False)
        End If

    End Function

    ''' <summary>
    ''' Sends the password as four registers written at register address 201. Exception 03 or 07
    ''' becomes R_ERROR_DATA_ACCESS; any other result from the write, including success, is returned
    ''' unchanged.
    ''' </summary>
    Private Function BoardLogin(ByRef ModbusTcpSock As LibModbusTCP, ByVal DeviceBusAddress As Short, ByVal strPassword As String) As EnumMessageErrors

        BoardLogin = EnumMessageErrors.R_ERROR_TIMEOUT

        Dim ris As EnumMessageErrors
        Dim w_lngWords() As Integer
        Dim sCtrl As String

        ' Pads short passwords to eight characters with NULs. UnStoreString then forces the eighth
        ' position to NUL, so at most the first seven characters reach the device.
        If Len(strPassword) < 8 Then sCtrl = New String(Chr(0), 8 - Len(strPassword)) : strPassword &= sCtrl
        ReDim w_lngWords(3) '{ 4 registers }
        Call UnStoreString(w_lngWords, 0, 4, strPassword)
        ' Each register holds two characters packed by UnStoreString, low byte first.
        ris = ModbusTcpSock.PresetHoldingRegisters(DeviceBusAddress, 201, 4, w_lngWords)
        If ris = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or ris = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log("BoardLogin - Password not valid", True)
            BoardLogin = EnumMessageErrors.R_ERROR_DATA_ACCESS
            Exit Function
        End If

        BoardLogin = ris

    End Function


    ''' <summary>
    ''' Applies the settings from the form's combo boxes and opens the port. Returns False, after
    ''' logging, when a value cannot be converted or the port cannot be opened.
    ''' </summary>
    Public Function Open_Serial_Port() As Boolean

        Open_Serial_Port = False

        Try
            ' An open port is closed first because the port name cannot be changed while the port
            ' is open.
            If serialPort.IsOpen = True Then
                serialPort.Close()
            End If

            With serialPort
                .PortName = cboCOMPorts.Text
                .BaudRate = CInt(cboBaud.Text)
                ' The parity list is assumed to be ordered None, Even, Odd, Mark, Space; any other
                ' index falls back to None.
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
                    .ReceivedBytesThreshold = 1
                Catch ex As NotImplementedException
                    ' Mono's SerialPort does not implement it; 1 is the default.
                End Try
                'Handshake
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

            ' Open throws if the port is missing or already in use, which leads to the catch block
            ' and a False return.
            serialPort.Open()

            Return True

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - Open_Serial_Port - Error opening serial port", True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the port ends up closed, including when it was not open to begin with.
    ''' </summary>
    Public Function Close_Serial_Port() As Boolean

        Close_Serial_Port = False

        Try
            If serialPort.IsOpen = True Then
                serialPort.Close()
            End If

            Close_Serial_Port = True

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - Close_Serial_Port - Error closing serial port", True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs on each timer tick while a request is pending. It moves newly received bytes into
    ''' bySerialRxMsg, locates the frame at the first byte equal to byModbus_Address, works out the
    ''' frame length from the function code, and once the frame is complete checks its CRC. It then
    ''' sets ModbusRTU_Status and stops itself. After SERIAL_TIMEOUT ticks without a complete frame,
    ''' it sets R_ERROR_TIMEOUT.
    ''' </summary>
    Private Sub TimerSerialPort_Tick(sender As Object, e As EventArgs) Handles TimerSerialPort.Tick

        Try
            ' Stops polling when the port was closed while a request was pending, and fails that
            ' request so its wait loop ends.
            If serialPort.IsOpen = False Then
                TimerSerialPort.Enabled = False
                ModbusRTU_Status = EnumModbusStatus.R_STATUS_FAILED
                Exit Sub
            End If

            Dim iNumByte_toRead As Integer
            Dim NumByte_toRead As Integer

            Dim iMBrequired_len As Integer
            Dim byRead As Integer
            Dim iRowMsgPos As Integer

            Dim MBReceivedFun As EnumModbusOpcodes
            Dim byReadedByte As Byte
            Dim blnAddressFound As Boolean
            Dim iMBfixed_len As Integer
            Dim iCRC As Integer
            Dim iCRC_Rx As Integer
            Dim iNr_bloc As Integer
            Dim iMBmsg_len As Integer

            NumByte_toRead = serialPort.BytesToRead

            If NumByte_toRead > 0 Then
                'leggo il buffer e lo trasferisco nella struttura msg seriale
                For iNumByte_toRead = 1 To NumByte_toRead
                    ' Bytes left unread after an overflow stay in the driver's buffer and are read
                    ' on the next tick, into a buffer that starts again from zero.
                    If iSerialRxCnt < RXBUF_MAXBYTES Then
                        bySerialRxMsg(iSerialRxCnt) = CByte(serialPort.ReadByte)
                        iSerialRxCnt += 1
                    Else
                        'overflow buffer seriale
                        iSerialRxCnt = 0 'svuoto il buffer
                        Exit For
                    End If
                Next
            End If

            ' Parsing waits for at least four bytes so that the address, the function code and the
            ' following byte are available.
            If iSerialRxCnt > 3 Then
                'numero di caratteri maggiore dell'indirizzo e della funzione
                blnAddressFound = False
                iMBrequired_len = 0
                iMBfixed_len = 0

                'se non ho ancora individuato l'indirizzo slave
                For iRowMsgPos = 0 To iSerialRxCnt - 1
                    byReadedByte = bySerialRxMsg(iRowMsgPos)
                    If blnAddressFound = False Then 'controllo se ho già trovato l'indirizzo
                        ' Leading bytes that do not match the slave address are skipped;
                        ' iMBfixed_len becomes the frame's starting offset within the buffer.
                        If byReadedByte = byModbus_Address Then  'controllo se coincide con l'indirizzo
                            blnAddressFound = True
                            iMBfixed_len = iRowMsgPos
                            ' Not enough bytes after the address yet; the loop stops, and the
                            ' result depends on the check after it.
                            If iSerialRxCnt < iRowMsgPos + 3 Then
                                'aspetto di arrivare a lunghezza 3
                                Exit For
                            End If
                        End If
                    Else
                        'cerco la funzione 
                        If byReadedByte > 128 Then   'gestione exception: la funzione restituita sarà > di 128
                            iMBrequired_len = 5       'una volta trovato routine di exception (Addr + Func + Ecc + 2 byte CRC) ExcepCode
                            blnExceptionReceived = True
                            ' Keeps the low seven bits of the returned function byte. The sender
                            ' reads the actual exception code from the third byte of the stored
                            ' frame.
                            byException = CByte(byReadedByte And 127)     'salvo eventuale eccezione
                            Exit For
                        Else
                            MBReceivedFun = CType(byReadedByte, EnumModbusOpcodes)
                            ' MBfunRequested must hold the function of the pending request; any
                            ' other function code ends the scan with no length.
                            If MBReceivedFun = MBfunRequested Then
                                Select Case MBReceivedFun 'esamino command
                                    Case EnumModbusOpcodes.READ_INPUT_REGISTERS
                                        byReadedByte = bySerialRxMsg(iMBfixed_len + 2) 'byte count
                                        ' Reply layout: address, function, byte count, data, and
                                        ' two CRC bytes. For example, a byte count of 4 gives a
                                        ' frame of 9 bytes.
                                        iMBrequired_len = byReadedByte + 5
                                        Exit For

                                    Case EnumModbusOpcodes.READ_HOLDING_REGISTERS
                                        byReadedByte = bySerialRxMsg(iMBfixed_len + 2) 'byte count
                                        iMBrequired_len = byReadedByte + 5
                                        Exit For

                                    Case EnumModbusOpcodes.PRESET_SINGLE_REGISTER 'preset single register
                                        ' The write confirmation echoes the address, function,
                                        ' two-byte register address and two-byte value or
                                        ' quantity, plus the CRC, for 8 bytes in all.
                                        iMBrequired_len = 8
                                        Exit For

                                    Case EnumModbusOpcodes.PRESET_MULTIPLE_REGISTERS 'preset multiple registers
                                        iMBrequired_len = 8
                                        Exit For

                                    Case EnumModbusOpcodes.MASK_WRITE_REGISTER 'mask write register
                                        ' Address, function, three 2-byte fields and 2 CRC bytes
                                        ' make 10 bytes.
                                        iMBrequired_len = 10
                                        Exit For

                                    Case EnumModbusOpcodes.READ_DEVICE_ID
                                        If iSerialRxCnt >= iMBfixed_len + 10 Then 'metto 10 e non 6 perchè nel caso di risposta errata, se dovesse interpretare un errore con valore <4 tipo 253 rimarrei all'infinito
                                            ' serie di 04 byte Id fissi (11,06,0001,FF) + 03 byte oggetto (id1,len1,val1) + 03 byte oggetto (id2,len2,val2) + CRC
                                            iMBmsg_len = 10
                                            ' The length starts at 10, which is 8 header bytes
                                            ' plus the CRC. Each object adds 2 + its length byte.
                                            ' For example, one object with a length of 3 gives 10
                                            ' + 5 = 15 bytes.
                                            iNr_bloc = bySerialRxMsg(iMBfixed_len + 7) 'numero blocchi
                                            ' The For variable is reused here as a relative offset
                                            ' that points at each object's length byte; this works
                                            ' only because Exit For follows right after the
                                            ' Select.
                                            iRowMsgPos = 9
                                            Do While iNr_bloc > 0
                                                If iSerialRxCnt >= iRowMsgPos + iMBfixed_len + 1 Then     'EsLen per ciclo che segue
                                                    byRead = 2 + bySerialRxMsg(iRowMsgPos + iMBfixed_len)     '(id + len + val)
                                                    iRowMsgPos += byRead
                                                    iNr_bloc -= 1
                                                    iMBmsg_len += byRead
                                                    'controllo che non venga male la stima della lunghezza
                                                    If iSerialRxCnt < iMBmsg_len + iMBfixed_len Then
                                                        iMBmsg_len = 0
                                                        iNr_bloc = 0
                                                    End If
                                                Else
                                                    iMBmsg_len = 0
                                                    iNr_bloc = 0
                                                End If
                                            Loop
                                        End If
                                        ' While the object list is still incomplete, the length
                                        ' stays 0, so the scan waits for more bytes instead of
                                        ' reporting a function error.
                                        iMBrequired_len = iMBmsg_len
                                        Exit For

                                    Case EnumModbusOpcodes.REPORT_SLAVE_ID
                                        byReadedByte = bySerialRxMsg(iMBfixed_len + 2) 'byte count
                                        iMBrequired_len = byReadedByte + 5
                                        Exit For

                                    Case EnumModbusOpcodes.READ_AND_WRITE_REGISTER
                                        byReadedByte = bySerialRxMsg(iMBfixed_len + 2) 'byte count
                                        iMBrequired_len = byReadedByte + 5
                                        Exit For

                                    Case Else
                                        Exit For

                                End Select

                            Else
                                'routine di exception gestita forse con il controllo precedente
                                Exit For

                            End If

                        End If

                    End If

                Next iRowMsgPos

                'ho trovato le caratteristiche della risposta
                If iMBrequired_len > 0 Then
                    ' Waits until the whole frame, counted from the address byte, is in the
                    ' buffer.
                    If iSerialRxCnt >= iMBfixed_len + iMBrequired_len Then
                        'controllo la correttezza tramite il CRC
                        iCRC = CalcCRC16_in_byte(bySerialRxMsg, iMBfixed_len, iMBrequired_len)
                        ' The received CRC is low byte first, so the last byte is the high part.
                        ' For example, bytes 0x34 and then 0x12 give 4660.
                        iCRC_Rx = bySerialRxMsg(iMBfixed_len + iMBrequired_len - 1) * 256
                        iCRC_Rx += bySerialRxMsg(iMBfixed_len + iMBrequired_len - 2)
                        If iCRC = iCRC_Rx Then
                            If blnExceptionReceived = False Then
                                ModbusRTU_Status = EnumModbusStatus.R_STATUS_OK
                                ModbusRTU_Exception = EnumModbusExceptionCodes.EXCEPTION_NONE
                                'accendo led rx per indicare corretta ricezione messaggio
                                Call RxLed_change()
                            Else
                                ModbusRTU_Status = EnumModbusStatus.R_ERROR_EXCEPTION
                                ModbusRTU_Exception = CType(byException, EnumModbusExceptionCodes)
                            End If
                            ' These tell MB_RTU_SendRequestModbus_Byte where to copy the frame
                            ' from; they are set for both normal and exception replies.
                            iMB_StartMessage = iMBfixed_len
                            iMB_LenMessage = iMBrequired_len
                        Else
                            ModbusRTU_Status = EnumModbusStatus.R_ERROR_CHECKSUM
                        End If
                        ' Stopping the timer on a checksum error as well lets the sender count a
                        ' failed attempt and try again.
                        TimerSerialPort.Enabled = False
                        Exit Sub
                    End If

                Else
                    ' Any tick with more than three bytes but no known frame length sets this
                    ' error, except while a READ_DEVICE_ID reply is still being measured. This
                    ' ends the sender's wait for the current attempt.
                    If MBReceivedFun <> EnumModbusOpcodes.READ_DEVICE_ID Then
                        ModbusRTU_Status = EnumModbusStatus.R_ERROR_MODBUS_FUNCTION
                    End If
                End If
            End If

            ' The counter grows on every tick, whether or not bytes arrived, so the whole reply
            ' must be complete within 40 ticks of the send.
            If iSerialTimeOut >= SERIAL_TIMEOUT Then
                iSerialTimeOut = 0
                TimerSerialPort.Enabled = False
                ModbusRTU_Status = EnumModbusStatus.R_ERROR_TIMEOUT
            Else
                iSerialTimeOut += 1
            End If

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & " - TimerSerialPort_Tick - Receiving data from serial port.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up a translated message by its upper-cased key and returns strDefaultMsg when the key
    ''' is absent. A null key raises an exception, which is logged, and the function returns an
    ''' empty string instead of the default.
    ''' </summary>
    Public Function MsgRetrieve(ByVal strKey As String, ByVal strDefaultMsg As String) As String
        MsgRetrieve = String.Empty
        Try
            Dim strLocalKey As String
            strLocalKey = strKey.ToUpper

            MsgRetrieve = strDefaultMsg

            If lang.m_Dict.ContainsKey(strLocalKey) Then
                MsgRetrieve = lang.m_Dict(strLocalKey)
            End If

        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- MsgRetrieve", True)
        End Try
    End Function
    ''' <summary>
    ''' Asks the user to confirm, then switches the language. On Yes it updates the menu caption,
    ''' NumLang and the stored setting, reloads the messages and form strings, and saves the
    ''' settings last. On No nothing changes.
    ''' </summary>
    Private Sub LanguageChange(ByVal iNumLangToChange As Integer, strLangText As String)
        'must be possible to set language from main form and from strip language item        

        Try
            'init
            If strLangText = String.Empty Then
                'evito base
                If iNumLangToChange = 0 Then
                    ' Index 0 is never applied; a call with no label and index 0 is redirected to
                    ' language 2 with the English label.
                    iNumLangToChange = 2
                    strLangText = STR_LANG_ENG
                Else
                    strLangText = iNumLangToChange.ToString
                End If
            End If

            ' DefaultButton2 makes No the default, so pressing Enter by accident keeps the current
            ' language.
            If MsgBox("Change Language in : " & strLangText & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                StripLang.Text = strLangText
                NumLang = CShort(iNumLangToChange)
                MyAppSettings.Glob.KeyIdLanguage = NumLang
                lang.InitMessages(NumLang)
                lang.LoadFormStrings(Me)
                MyAppSettings.Glob.Save()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- LanguageChange - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Each language menu item passes its fixed index and label to LanguageChange, from 1 with
    ''' STR_LANG_ITA to 5 with STR_LANG_POR.
    ''' </summary>
    Private Sub Lang1_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Lang1_ToolStripMenuItem.Click
        Try
            Call LanguageChange(1, STR_LANG_ITA)
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- Lang1_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try
    End Sub

    Private Sub Lang2_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Lang2_ToolStripMenuItem.Click
        Try
            Call LanguageChange(2, STR_LANG_ENG)
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- Lang2_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try
    End Sub

    Private Sub Lang3_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Lang3_ToolStripMenuItem.Click
        Try
            Call LanguageChange(3, STR_LANG_GER)
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- Lang3_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try
    End Sub

    Private Sub Lang4_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Lang4_ToolStripMenuItem.Click
        Try
            Call LanguageChange(4, STR_LANG_FRE)
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- Lang4_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try
    End Sub

    Private Sub Lang5_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Lang5_ToolStripMenuItem.Click
        Try
            Call LanguageChange(5, STR_LANG_POR)
        Catch ex As Exception
            Call LIBErrorLoggerNet2.LibErrorLogToDiskNet2.Log(ex.Message & "- Lang5_ToolStripMenuItem_Click - changing language. NumLang=" & NumLang, True)
            Exit Sub
        End Try
    End Sub


End Class
