Imports clsXmlSettings
Imports clsLanguages
Imports clsCheckForUpdates
Imports System.Text
Imports LibErrorLoggerNet2

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logs into a board by writing a password to four holding registers starting at register 201,
    ''' using the multiple-register write. The password is padded with null characters to eight
    ''' characters and packed by UnStoreString into the four-element Registers array before the
    ''' write. A reply mapped to exception 03 or 07 is taken as a refused password, logged and
    ''' returned as R_ERROR_DATA_ACCESS; any other result of the write, including R_ERROR_NONE and
    ''' timeouts, is passed back unchanged.
    ''' </summary>
    Private Function MB_RTU_BoardLogin(ByVal DeviceBusAddress As Short, ByVal strPassword As String) As EnumMessageErrors

        ' Both branches of the test below overwrite this, so the initial value is never what the
        ' function returns.
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT
        Dim errCodeLoc As EnumMessageErrors
        Dim Registers() As Integer
        Dim strSupporto As String
        Dim FromReg As Integer

        Dim FieldLen As Integer
        Dim FieldBuf As String


        ' Impostazione Word By Word del programma - 2011-02-03
        If Len(strPassword) < 8 Then
            FieldLen = 8 - Len(strPassword)
            FieldBuf = New String(ControlChars.NullChar, FieldLen)
            strPassword = strPassword & FieldBuf
        End If

        ' Four elements, indices 0 to 3, matching the register count given to UnStoreString and to
        ' the write below.
        ReDim Registers(0 To 3)
        FromReg = 0
        UnStoreString(Registers, FromReg, 4, strPassword)
        ' Register 201 is one-based here; MB_RTU_MakePresetHoldingRegisters_Byte subtracts one, so
        ' the frame carries address 200, high byte 0 and low byte 200.
        errCodeLoc = MB_RTU_PresetHoldingRegisters(DeviceBusAddress, 201, 4, Registers)
        If errCodeLoc = EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE Or errCodeLoc = EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE Then

            strSupporto = "MB_RTU_BoardLogin - Password not valid"

            LibErrorLogToDiskNet2.Log(strSupporto, True)
            ErrCode = EnumMessageErrors.R_ERROR_DATA_ACCESS

        Else
            ErrCode = errCodeLoc
        End If

        Return ErrCode

    End Function


    ''' <param name="Words">Payload to write</param>
    Public Function MB_RTU_PresetHoldingRegisters(ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef Words() As Integer) As EnumMessageErrors
        ' ------------------------------------------------------------------------------------
        ' invio comando per preset registro singolo o preset multiplo


        Dim strError As String
        ' Sends a single or multiple holding-register write to BusAddress and reports the outcome.
        ' The frame comes from MB_RTU_MakePresetHoldingRegisters_Byte and is exchanged by
        ' MB_RTU_SendRequestModbus_Byte; the reply is accepted only if
        ' MB_RTU_ElabPresetHoldingRegisters_Byte finds its first four bytes equal to the
        ' request's. A transport error code is returned as is, and a mismatch gives
        ' R_ERROR_ELAB_RX.
        Dim trama() As Byte ' trama da inviare 
        Dim risposta() As Byte ' risposta dalla scheda
        Dim errCodeLoc As EnumMessageErrors = EnumMessageErrors.R_ERROR_NONE

        ' Stays R_ERROR_TIMEOUT only when an exception reaches the catch below before a result is
        ' assigned, for example when BusAddress is above 255 and its Byte conversion throws.
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            ' Write word per word
            If FlagDiagnosticExtended >= 2 Then
                ' Traced only at diagnostic level 2 or above; the message carries the address and
                ' register range but not the written values.
                LibErrorLogToDiskNet2.Log("MB_RTU_PresetHoldingRegisters: BusAddress=[" & BusAddress.ToString & "] FirstRegister=[" & FirstRegister.ToString & "] NumberOfRegisters=[" & NumberOfRegisters.ToString & "]", False)
            End If
            trama = MB_RTU_MakePresetHoldingRegisters_Byte(BusAddress, FirstRegister, NumberOfRegisters, Words)
            ' Invio comando su RS485/ModBus
            Dim SlaveId As Byte
            ' Receive buffer allocated fresh on each call, indices 0 to RXBUF_MAXBYTES.
            ReDim risposta(0 To RXBUF_MAXBYTES)
            ' CType to Byte is checked, so a BusAddress outside 0 to 255 throws here and the catch
            ' leaves ErrCode at R_ERROR_TIMEOUT.
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)
            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' The sent frame is handed over too, so the reply can be compared with it byte by
                ' byte.
                If MB_RTU_ElabPresetHoldingRegisters_Byte(risposta, trama) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            ' Only the message and the function name are logged; ErrCode keeps whatever value it
            ' held when the exception occurred.
            strError = exc.Message
            strError = strError & " - MB_RTU_PresetHoldingRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function

    ''' <param name="Words">Payload to write</param>
    Public Function MB_RTU_MakePresetHoldingRegisters_Byte(ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef Words() As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        ' preparazione comando per preset registro singolo o preset multiplo

        Dim PresetHoldingRegisters_Byte() As Byte = Nothing

        ' Lays out a write request: slave address, opcode, zero-based start address as high and
        ' low byte, then either the single value (one register) or the register count, a byte
        ' count and the values, each word high byte first. MB_RTU_Trailer_Byte then finishes the
        ' frame and its result is returned. On any exception the error is logged and Nothing is
        ' returned.
        Dim i As Integer
        Dim word As Integer
        Dim Index As Integer
        Dim Frame() As Byte

        Try
            ' Word singola o Wor multiple ?
            ReDim Frame(0 To 5)
            ' Exactly one register selects the six-byte PRESET_SINGLE_REGISTER form with no count
            ' or byte count; any other count takes the multiple branch, where 0 yields a
            ' seven-byte header with no data.
            If NumberOfRegisters = 1 Then
                Frame(0) = CType(BusAddress, Byte)
                MBfunRequested = EnumModbusOpcodes.PRESET_SINGLE_REGISTER
                Frame(1) = CType(MBfunRequested, Byte)
                ' Integer division and Mod split the zero-based address into high and low bytes.
                ' Example: register 300 becomes address 299, giving 299 \ 256 = 1 and 299 Mod 256
                ' = 43. Register 0 gives -1, whose Mod is -1, and the checked Byte conversion
                ' throws.
                Frame(2) = CType(((FirstRegister - 1) \ 256), Byte)
                Frame(3) = CType(((FirstRegister - 1) Mod 256), Byte)
                ' Only Words(0) is read, so this form ignores LBound; the value must lie in 0 to
                ' 65535, since a negative value leaves a negative Mod and 65536 or more gives a
                ' high byte of 256, either of which makes a conversion throw.
                word = CInt(Words(0))
                Frame(4) = CType((word \ 256), Byte)
                Frame(5) = CType((word Mod 256), Byte)

            Else
                ' chiamata a registro singolo o più registri
                ReDim Frame(0 To 6 + NumberOfRegisters * 2)
                Frame(0) = CType(BusAddress, Byte)
                MBfunRequested = EnumModbusOpcodes.PRESET_MULTIPLE_REGISTERS
                Frame(1) = CType(MBfunRequested, Byte)
                Frame(2) = CType(((FirstRegister - 1) \ 256), Byte)
                Frame(3) = CType(((FirstRegister - 1) Mod 256), Byte)
                Frame(4) = CType((NumberOfRegisters \ 256), Byte)
                Frame(5) = CType((NumberOfRegisters Mod 256), Byte)
                ' The conversion is checked, so a count above 127 pushes this byte past 255 and
                ' throws, limiting the multiple form to 127 registers per call.
                Frame(6) = CType((NumberOfRegisters * 2), Byte) ' numero di Bytes di dati successivi.
                Index = 6
                ' Iterating from LBound(Words) follows the caller's array bounds; Words must hold
                ' at least NumberOfRegisters elements from there, each in 0 to 65535, or a read or
                ' conversion throws and Nothing is returned.
                For i = LBound(Words) To LBound(Words) + NumberOfRegisters - 1
                    word = CInt(Words(i))
                    ' Index is advanced before each store, so the first data byte lands at 7,
                    ' right after the byte count at 6.
                    Index = Index + 1
                    Frame(Index) = CType((word \ 256), Byte)
                    Index = Index + 1
                    Frame(Index) = CType((word Mod 256), Byte)
                Next i
            End If

            ' Both branches meet here, so whichever layout was built passes through
            ' MB_RTU_Trailer_Byte; only the frame length differs.
            PresetHoldingRegisters_Byte = MB_RTU_Trailer_Byte(Frame)


        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakePresetHoldingRegisters_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return PresetHoldingRegisters_Byte

    End Function


    ''' <summary>
    ''' Accepts a write reply when its first four bytes, slave address, opcode and the two
    ''' start-address bytes, equal those of the request. Later bytes, such as the echoed count or
    ''' value and whatever the trailer added, are not compared. Both arrays need at least four
    ''' bytes; shorter arrays, or any exception, give False.
    ''' </summary>
    Public Function MB_RTU_ElabPresetHoldingRegisters_Byte(ByVal MessageRx() As Byte, ByVal MessageTx() As Byte) As Boolean
        ' --------------------------------------------------------------------------
        ' elaborazione del messaggio di risposta Preset
        Dim Cont As Integer
        Dim strError As String
        Dim bolOk As Boolean = True

        Try

            ' Cosa tornare ?
            ' Ad esempio quel che mi serve di queste info riportate nella risposta.
            If MessageRx.Length < 4 Or MessageTx.Length < 4 Then
                bolOk = False
                If FlagDiagnosticExtended >= 2 Then
                    LibErrorLogToDiskNet2.Log("MB_RTU_ElabPresetHoldingRegisters_Byte: Error Lenght too short. MessageRx.Length=[" & MessageRx.Length & "] MessageTx.Length=[" & MessageTx.Length & "]", False)
                End If
            Else
                ' Conto in modo diverso.
                For Cont = 0 To 3
                    If MessageRx(Cont) <> MessageTx(Cont) Then
                        bolOk = False
                    End If
                Next Cont
                If FlagDiagnosticExtended >= 2 Then
                    If bolOk = False Then
                        LibErrorLogToDiskNet2.Log("MB_RTU_ElabPresetHoldingRegisters_Byte: Error different bytes in response. ", False)
                    End If
                End If
            End If

        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabPresetHoldingRegisters_Byte"
            LibErrorLogToDiskNet2.Log(strError, True)
            bolOk = False
        End Try

        Return bolOk

    End Function


    ''' <param name="ResultWord">Populated with the read, minus one index!!</param>
    ''' <remarks>ResultWord are from 0!!</remarks>
    Public Function MB_RTU_ReadHoldingRegisters(ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef ResultWord() As Integer) As EnumMessageErrors
        ' --------------------------------------------------------------------------
        ' legge registri da scheda

        Dim strError As String
        ' Reads NumberOfRegisters holding registers starting at the one-based FirstRegister. The
        ' request comes from MB_RTU_MakeReadHoldingRegisters_Byte, and after a clean exchange
        ' MB_RTU_ElabReadHoldingRegisters writes the returned words into ResultWord from index 0
        ' without resizing it, so the caller must size the array beforehand. A decoding failure
        ' yields R_ERROR_ELAB_RX and a transport error is returned unchanged.
        Dim trama() As Byte  ' trama da inviare 
        Dim risposta() As Byte  ' risposta dalla scheda
        ' Returned as is only when an exception reaches the catch below, for example a BusAddress
        ' above 255 failing its Byte conversion.
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReadHoldingRegisters: BusAddress=[" & BusAddress.ToString & "] FirstRegister=[" & FirstRegister.ToString & "] NumberOfRegisters=[" & NumberOfRegisters.ToString & "]", False)
            End If
            ' creo trama di comunicazione
            trama = MB_RTU_MakeReadHoldingRegisters_Byte(BusAddress, FirstRegister, NumberOfRegisters)

            Dim SlaveId As Byte

            ' invio comando su RS485/ModBus
            Dim errCodeLoc As EnumMessageErrors
            ReDim risposta(0 To RXBUF_MAXBYTES)
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)

            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' Return the result.
                If MB_RTU_ElabReadHoldingRegisters(risposta, ResultWord) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReadHoldingRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function
    ''' <summary>
    ''' Builds the six-byte read request: slave address, opcode, then the zero-based start address
    ''' and the register count, each as high and low byte, finished by MB_RTU_Trailer_Byte. Example:
    ''' BusAddress 5, FirstRegister 1 and count 10 give 5, opcode, 0, 0, 0, 10. An address or count
    ''' outside the byte ranges makes a checked conversion throw, and Nothing is returned after
    ''' logging.
    ''' </summary>
    Public Function MB_RTU_MakeReadHoldingRegisters_Byte(ByVal BusAddress As Integer, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame() As Byte
        Dim ReadHoldingRegisters_Byte() As Byte = Nothing

        Try
            ' Costruzione
            ReDim Frame(5)
            Frame(0) = CType(BusAddress, Byte)
            MBfunRequested = EnumModbusOpcodes.READ_HOLDING_REGISTERS
            Frame(1) = CType(MBfunRequested, Byte)
            Frame(2) = CType(((FirstRegister - 1) \ 256), Byte)
            Frame(3) = CType(((FirstRegister - 1) Mod 256), Byte)
            Frame(4) = CType((NumberOfRegisters \ 256), Byte)
            Frame(5) = CType((NumberOfRegisters Mod 256), Byte)

            ReadHoldingRegisters_Byte = MB_RTU_Trailer_Byte(Frame)

        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReadHoldingRegisters_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReadHoldingRegisters_Byte

    End Function
    ''' <summary>
    ''' Unpacks a read reply whose byte 2 is the data byte count, turning each following pair of
    ''' bytes into a word, high byte first, stored in ResultWords from index 0. The array is filled
    ''' in place, since its reference is shared with the caller, and is never resized. The word
    ''' count comes from the reply, not the request, so a caller's array shorter than that raises an
    ''' index error, which is logged and returned as False.
    ''' </summary>
    Public Function MB_RTU_ElabReadHoldingRegisters(ByVal MessageRx() As Byte, ByVal ResultWords() As Integer) As Boolean
        ' --------------------------------------------------------------------------
        ' elabora stringa di risposta acquisizione registro digitale
        Dim Cont As Integer
        Dim word As Integer
        Dim Index As Integer
        Dim Byte_Alto As Integer
        Dim Byte_basso As Integer
        Dim strError As String
        Dim NumberOfRegister As Integer
        Dim bolOk As Boolean = False

        Try
            '<Slv> <Func> <Num b tot> <Hi 1> <Lo 1> ...
            ' 7 ?? ?? ??
            ' 1 byte slave address
            ' 1 byte funzione
            ' .....  poi
            ' 1  numero Byte restanti
            NumberOfRegister = CInt(MessageRx(2) / 2)
            For Cont = 1 To NumberOfRegister
                ' Pair k, counted from 1, starts at byte 3 + 2(k - 1): bytes 3 and 4 for the first
                ' word, 5 and 6 for the second.
                Index = 3 + ((Cont - 1) * 2)
                Byte_Alto = MessageRx(Index)
                Byte_Alto = Byte_Alto * 256
                Byte_basso = MessageRx(Index + 1)
                word = Byte_Alto + Byte_basso
                ResultWords(Cont - 1) = word
            Next Cont
            bolOk = True
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabReadHoldingRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        Return bolOk

    End Function

    ''' <param name="ResultWord">The read words, minus one index (!!!: index start from zero, not from one.)</param>
    Public Function MB_RTU_ReadInputRegisters(ByVal BusAddress As Short, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Short, ByRef ResultWord() As Integer) As EnumMessageErrors
        ' --------------------------------------------------------------------------
        ' legge registri da scheda

        Dim strError As String
        ' Same flow as MB_RTU_ReadHoldingRegisters, but the request is built with the
        ' input-register opcode by MB_RTU_MakeReadInputRegisters_Byte and the reply is unpacked by
        ' MB_RTU_ElabReadInputRegisters into ResultWord from index 0, so the caller must again
        ' size the array.
        Dim trama() As Byte  ' trama da inviare 
        Dim risposta() As Byte  ' risposta dalla scheda
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReadInputRegisters: BusAddress=[" & BusAddress.ToString & "] FirstRegister=[" & FirstRegister.ToString & "] NumberOfRegisters=[" & NumberOfRegisters.ToString & "]", False)
            End If
            ' creo trama di comunicazione
            trama = MB_RTU_MakeReadInputRegisters_Byte(BusAddress, FirstRegister, NumberOfRegisters)

            Dim SlaveId As Byte


            ' invio comando su RS485/ModBus
            Dim errCodeLoc As EnumMessageErrors
            ReDim risposta(0 To RXBUF_MAXBYTES)
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)
            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                If MB_RTU_ElabReadInputRegisters(risposta, ResultWord) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReadInputRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function
    ''' <summary>
    ''' Builds the Read Input Registers request frame as a string.
    ''' </summary>
    ''' <remarks>SEE: MB_RTU_MakeReadHoldingRegisters_Byte</remarks>
    Public Function MB_RTU_MakeReadInputRegisters(ByVal BusAddress As Integer, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Integer) As String
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame As StringBuilder
        ' Builds the same six request values as MB_RTU_MakeReadInputRegisters_Byte, but as
        ' characters through ChrW, and hands the string to MB_RTU_Trailer. No Byte conversion is
        ' done, so values above 255 are not rejected here; a start register of 300 still yields
        ' the characters with codes 1 and 43. After a caught exception an empty string is
        ' returned, not Nothing.
        Dim ReadInputRegisters As String = String.Empty

        Try
            ' 20000 is only the initial capacity; the frame itself holds six characters before the
            ' trailer.
            Frame = New StringBuilder(20000)
            Frame.Append(ChrW(BusAddress))
            MBfunRequested = EnumModbusOpcodes.READ_INPUT_REGISTERS
            Frame.Append(ChrW(CType(MBfunRequested, Integer)))
            Frame.Append(ChrW((FirstRegister - 1) \ 256))
            Frame.Append(ChrW((FirstRegister - 1) Mod 256))
            Frame.Append(ChrW(NumberOfRegisters \ 256))
            Frame.Append(ChrW(NumberOfRegisters Mod 256))

            ReadInputRegisters = Frame.ToString

            ReadInputRegisters = MB_RTU_Trailer(ReadInputRegisters)
        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReadInputRegisters"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReadInputRegisters

    End Function
    ''' <summary>
    ''' Byte form used by MB_RTU_ReadInputRegisters: the same six-byte layout and checked
    ''' conversions as the holding-register request, differing only in the opcode placed in byte 1
    ''' and in MBfunRequested.
    ''' </summary>
    Public Function MB_RTU_MakeReadInputRegisters_Byte(ByVal BusAddress As Integer, ByVal FirstRegister As Integer, ByVal NumberOfRegisters As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame() As Byte
        Dim ReadInputRegisters_Byte() As Byte = Nothing

        Try
            ' Costruzione
            ReDim Frame(5)
            Frame(0) = CType(BusAddress, Byte)
            MBfunRequested = EnumModbusOpcodes.READ_INPUT_REGISTERS
            Frame(1) = CType(MBfunRequested, Byte)
            Frame(2) = CType(((FirstRegister - 1) \ 256), Byte)
            Frame(3) = CType(((FirstRegister - 1) Mod 256), Byte)
            Frame(4) = CType((NumberOfRegisters \ 256), Byte)
            Frame(5) = CType((NumberOfRegisters Mod 256), Byte)

            ReadInputRegisters_Byte = MB_RTU_Trailer_Byte(Frame)
        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReadInputRegisters_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReadInputRegisters_Byte

    End Function
    ''' <param name="ResultWords">Expected one index less, from zero!!!</param>
    Public Function MB_RTU_ElabReadInputRegisters(ByVal MessageRx() As Byte, ByVal ResultWords() As Integer) As Boolean
        ' --------------------------------------------------------------------------
        ' elabora stringa di risposta acquisizione registro digitale
        Dim Cont As Integer
        ' Decodes the input-register reply exactly like MB_RTU_ElabReadHoldingRegisters: byte 2
        ' gives the data byte count, halved and rounded by CInt, and each pair from byte 3 on
        ' becomes a word, high byte first, written into the caller's array from index 0. A
        ' too-short array or reply raises an index error that is logged and turned into False.
        Dim word As Integer
        Dim Index As Integer
        Dim Byte_Alto As Integer
        Dim Byte_basso As Integer
        Dim strError As String
        Dim NumberOfRegister As Integer
        Dim bolOk As Boolean = False

        Try
            '<Slv> <Func> <Num b tot> <Hi 1> <Lo 1> ...
            ' 7 ?? ?? ??
            ' 1 byte slave address
            ' 1 byte funzione
            ' .....  poi
            ' 1  numero Byte restanti
            NumberOfRegister = CInt(MessageRx(2) / 2)
            For Cont = 1 To NumberOfRegister
                ' Same offset rule: word k, from 1, comes from bytes 3 + 2(k - 1) and the one
                ' after it.
                Index = 3 + ((Cont - 1) * 2)
                Byte_Alto = MessageRx(Index)
                Byte_Alto = Byte_Alto * 256
                Byte_basso = MessageRx(Index + 1)
                word = Byte_Alto + Byte_basso
                ResultWords(Cont - 1) = word
            Next Cont
            bolOk = True
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabReadInputRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        Return bolOk

    End Function


    ''' <summary>
    ''' Reads a board's basic device identification. The request from MB_RTU_MakeReadDeviceId_Byte
    ''' is exchanged, and on success MB_RTU_ElabReadDeviceId replaces strResultID with a new array
    ''' holding one string per identification object; the array the caller passed in is discarded,
    ''' since the parameter is ByRef and the parser reallocates it.
    ''' </summary>
    Public Function MB_RTU_ReadDeviceID(ByVal BusAddress As Short, ByRef strResultID() As String) As EnumMessageErrors
        ' --------------------------------------------------------------------------
        ' legge registri da scheda

        Dim strError As String
        Dim trama() As Byte  ' trama da inviare 
        Dim risposta() As Byte  ' risposta dalla scheda
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReadDeviceID: BusAddress=[" & BusAddress.ToString & "]", False)
            End If
            ' creo trama di comunicazione
            trama = MB_RTU_MakeReadDeviceId_Byte(BusAddress)

            Dim SlaveId As Byte


            ' invio comando su RS485/ModBus
            Dim errCodeLoc As EnumMessageErrors
            ReDim risposta(0 To RXBUF_MAXBYTES)
            SlaveId = CType(BusAddress, Byte)
            ' On any code other than R_ERROR_NONE the reply is not parsed and strResultID keeps
            ' its previous contents.
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)

            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' Returns the answer.
                If MB_RTU_ElabReadDeviceId(risposta, strResultID) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReadDeviceID"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function
    ''' <summary>
    ''' Five data bytes: slave address, opcode, the fixed value 14, read code &amp;H1 and starting
    ''' object 0, finished by MB_RTU_Trailer_Byte.
    ''' </summary>
    Public Function MB_RTU_MakeReadDeviceId_Byte(ByVal BusAddress As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame() As Byte = New Byte(4) {}
        Dim ReadDeviceId_Byte() As Byte = Nothing

        Try
            Frame(0) = CType(BusAddress, Byte)
            MBfunRequested = EnumModbusOpcodes.READ_DEVICE_ID
            Frame(1) = CType(MBfunRequested, Byte)
            Frame(2) = 14
            Frame(3) = &H1 ' Basic data
            Frame(4) = &H0 ' Object Id 1
            ReadDeviceId_Byte = MB_RTU_Trailer_Byte(Frame)
        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReadDeviceId_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReadDeviceId_Byte

    End Function
    ''' <summary>
    ''' Parses an identification reply in which byte 7 holds the number of objects and objects start
    ''' at byte 8, each laid out as one id byte, one length byte and that many character bytes. At
    ''' most ten objects are read; strResultID is reallocated to that count and each entry receives
    ''' one object's bytes, each byte turned into the character with the same code, so multi-byte
    ''' UTF-8 sequences are not combined. Reading past the reply throws, which is logged and returns
    ''' False with strResultID already resized and partly filled.
    ''' </summary>
    Public Function MB_RTU_ElabReadDeviceId(ByVal MessageRx() As Byte, ByRef strResultID() As String) As Boolean
        ' --------------------------------------------------------------------------
        ' elabora stringa di risposta acquisizione registro digitale
        Dim Index As Integer
        Dim strError As String
        Dim nByteLenght As Integer
        Dim NumObject As Integer
        Dim NumByteOb As Integer
        Dim CntObject As Integer
        Dim CntByte As Integer
        Dim bolOk As Boolean = False
        Dim ResChar As String
        Dim ResCode As String

        Try
            '<Slv> <Func> <Number> <Num Obj>(<Id> <Obj>) <Id> <Obj>)
            '  0     1        2         3    4    5     6  +  7   8 + ..
            nByteLenght = MessageRx(7)       ' Numero di byte successivi con dati
            ' Caps the loop at ten objects; a larger count is not an error, the extra objects are
            ' simply not read. A count of 0 gives an empty array, bounds 0 to -1, and True.
            If nByteLenght > 10 Then
                nByteLenght = 10
            End If
            ' ReDim without Preserve drops whatever the caller's array held.
            ReDim strResultID(0 To nByteLenght - 1)
            NumObject = nByteLenght
            ' Index starts on the first id byte; the increment at the top of each pass moves onto
            ' its length byte, so the id itself is skipped. Trace: a length of 3 at byte 9 puts
            ' characters at 10 to 12, the closing increment lands on the next id at 13, and the
            ' next pass reads its length at 14.
            Index = 8
            For CntObject = 1 To NumObject
                ResCode = String.Empty
                Index = Index + 1 ' ID
                NumByteOb = MessageRx(Index) ' Numero di byte successivo
                If NumByteOb > 0 Then
                    For CntByte = 1 To NumByteOb
                        Index = Index + 1
                        ' ChrW maps each byte value 0 to 255 to the Unicode character with that
                        ' code, so ASCII text comes through unchanged.
                        ResChar = ChrW(MessageRx(Index))
                        ResCode = ResCode & ResChar
                    Next CntByte
                End If
                strResultID(CntObject - 1) = ResCode
                Index = Index + 1 ' prossimo ID
            Next CntObject

            bolOk = True
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabReadDeviceId"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        Return bolOk

    End Function


    ''' <summary>
    ''' Reads the extended device identification of a board.
    ''' </summary>
    ''' <param name="strResultID">Result, ASCII, Firmware version on UTF8 format</param>
    Public Function MB_RTU_ReadDeviceID_Extended(ByVal BusAddress As Short, ByRef strResultID() As String) As EnumMessageErrors
        ' --------------------------------------------------------------------------
        ' legge registri da scheda

        Dim strError As String
        ' Reads the extended identification with the request from
        ' MB_RTU_MakeReadDeviceId_Extended_Byte, then decodes the reply with
        ' MB_RTU_ElabReadDeviceId, the same parser as the basic read, which reallocates
        ' strResultID. Exceptions from building the frame, which that builder does not catch
        ' itself, land in this function's catch and leave R_ERROR_TIMEOUT.
        Dim trama() As Byte  ' trama da inviare 
        Dim risposta() As Byte  ' risposta dalla scheda
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReadDeviceID_Extended: BusAddress=[" & BusAddress.ToString & "]", False)
            End If
            ' creo trama di comunicazione
            trama = MB_RTU_MakeReadDeviceId_Extended_Byte(BusAddress)

            Dim SlaveId As Byte

            ' invio comando su RS485/ModBus
            Dim errCodeLoc As EnumMessageErrors
            ReDim risposta(0 To RXBUF_MAXBYTES)
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)

            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' Returns the answer.
                If MB_RTU_ElabReadDeviceId(risposta, strResultID) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReadDeviceID_Extended"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function
    ''' <summary>
    ''' Same five-byte layout as MB_RTU_MakeReadDeviceId_Byte, but with read code &amp;H3 and
    ''' starting object &amp;H80. With no Try here, a BusAddress above 255 throws out to the caller
    ''' instead of returning Nothing.
    ''' </summary>
    Public Function MB_RTU_MakeReadDeviceId_Extended_Byte(ByVal BusAddress As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame() As Byte = New Byte(4) {}
        Dim ReadDeviceId_Byte() As Byte

        Frame(0) = CType(BusAddress, Byte)
        MBfunRequested = EnumModbusOpcodes.READ_DEVICE_ID
        Frame(1) = CType(MBfunRequested, Byte)
        Frame(2) = 14
        Frame(3) = &H3 ' Extended data
        Frame(4) = &H80 ' Object Id 1 ' Ask for FW version
        ReadDeviceId_Byte = MB_RTU_Trailer_Byte(Frame)
        Return ReadDeviceId_Byte

    End Function
    ''' <summary>
    ''' Same parsing as MB_RTU_ElabReadDeviceId: the object count from byte 7, capped at ten, then
    ''' id, length and character bytes per object from byte 8, with strResultID reallocated to the
    ''' capped count.
    ''' </summary>
    Public Function MB_RTU_ElabReadDeviceId_Extended(ByVal MessageRx() As Byte, ByRef strResultID() As String) As Boolean
        ' --------------------------------------------------------------------------
        ' elabora stringa di risposta acquisizione registro digitale
        Dim Index As Integer
        Dim strError As String
        Dim nByteLenght As Integer
        Dim NumObject As Integer
        Dim NumByteOb As Integer
        Dim CntObject As Integer
        Dim CntByte As Integer
        Dim bolOk As Boolean = False
        Dim ResChar As String
        Dim ResCode As String

        Try
            '<Slv> <Func> <Number> <Num Obj>(<Id> <Obj>) <Id> <Obj>)
            '  0     1        2         3    4    5     6  +  7   8 + ..
            nByteLenght = MessageRx(7)       ' Numero di byte successivi con dati
            If nByteLenght > 10 Then
                nByteLenght = 10
            End If
            ReDim strResultID(0 To nByteLenght - 1)
            NumObject = nByteLenght
            ' Each pass steps from the id byte onto the length byte, copies that many bytes, then
            ' steps onto the next id.
            Index = 8
            For CntObject = 1 To NumObject
                ResCode = String.Empty
                Index = Index + 1 ' ID
                NumByteOb = MessageRx(Index) ' Numero di byte successivo
                If NumByteOb > 0 Then
                    For CntByte = 1 To NumByteOb
                        Index = Index + 1
                        ResChar = ChrW(MessageRx(Index))
                        ResCode = ResCode & ResChar
                    Next CntByte
                End If
                strResultID(CntObject - 1) = ResCode
                Index = Index + 1 ' prossimo ID
            Next CntObject

            bolOk = True
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabReadDeviceId_Extended"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        Return bolOk

    End Function


    ''' <summary>
    ''' Requests the board's slave id report and returns it as a single string. The frame from
    ''' MB_RTU_MakeReportSlaveId_Byte is exchanged, and on success MB_RTU_ElabReportSlaveId assigns
    ''' strResultID; errors map as in the register reads, and strResultID is left untouched when the
    ''' exchange fails.
    ''' </summary>
    Public Function MB_RTU_ReportSlaveID(ByVal BusAddress As Short, ByRef strResultID As String) As EnumMessageErrors
        ' --------------------------------------------------------------------------
        ' legge registri da scheda

        Dim strError As String
        Dim trama() As Byte  ' trama da inviare 
        Dim risposta() As Byte  ' risposta dalla scheda
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReportSlaveID: BusAddress=[" & BusAddress.ToString & "]", False)
            End If
            ' creo trama di comunicazione
            trama = MB_RTU_MakeReportSlaveId_Byte(BusAddress)

            Dim SlaveId As Byte

            ' invio comando su RS485/ModBus
            Dim errCodeLoc As EnumMessageErrors
            ReDim risposta(0 To RXBUF_MAXBYTES)
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)

            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' Returns the answer.
                If MB_RTU_ElabReportSlaveId(risposta, strResultID) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReportSlaveID"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function
    ''' <summary>
    ''' The request is only the slave address and the REPORT_SLAVE_ID opcode, two bytes before
    ''' MB_RTU_Trailer_Byte.
    ''' </summary>
    Public Function MB_RTU_MakeReportSlaveId_Byte(ByVal BusAddress As Integer) As Byte()
        ' ------------------------------------------------------------------------------------
        'costruisce trama di richiesta lettura registro da schede-periferica
        Dim Frame() As Byte
        Dim ReportSlaveId_Byte() As Byte = Nothing

        Try
            ReDim Frame(1)
            Frame(0) = CType(BusAddress, Byte)
            MBfunRequested = EnumModbusOpcodes.REPORT_SLAVE_ID
            Frame(1) = CType(MBfunRequested, Byte)

            ReportSlaveId_Byte = MB_RTU_Trailer_Byte(Frame)
        Catch exc As Exception
            Dim strErr As String
            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReportSlaveId_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReportSlaveId_Byte

    End Function

    ''' <summary>
    ''' Builds a text id from the reply: it starts with the fixed text "EB0" and appends each data
    ''' byte after the first in decimal with at least two digits. Byte 2 is the data byte count; the
    ''' first data byte, at index 3, is not read, and bytes 4 to count + 2 follow.
    ''' </summary>
    Public Function MB_RTU_ElabReportSlaveId(ByVal MessageRx() As Byte, ByRef strResultID As String) As Boolean
        ' --------------------------------------------------------------------------
        ' elabora stringa di risposta acquisizione registro digitale
        Dim Index As Integer
        Dim strError As String
        Dim nByteLenght As Integer
        Dim bolOk As Boolean = False
        Dim ResChar As Byte
        Dim ChOk As String
        Dim ChRead As String

        Try
            '<Slv> <Func> <Number> <V1> <V2> <V3>  ..
            '  0     1        2     3    4    5  
            ChOk = "EB0"
            nByteLenght = MessageRx(2)  ' Numero di byte dati di risposta. primo è l'EB0, poi 00..0F
            ' A count of 0 or 1 leaves just "EB0". Example: count 3 with bytes 4 and 5 holding 7
            ' and 12 gives "EB0" & "07" & "12" = "EB00712"; a byte of 200 adds three digits,
            ' "200".
            If nByteLenght > 1 Then
                For Index = 1 To nByteLenght - 1 ' il primo è noto
                    ResChar = MessageRx(3 + Index)
                    ChRead = ResChar.ToString("00")
                    ChOk = ChOk & ChRead
                Next Index
            End If

            strResultID = ChOk

            bolOk = True
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ElabReportSlaveId"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        Return bolOk

    End Function


    ''' <summary>
    ''' Writes one block of holding registers and reads another in a single request. The frame comes
    ''' from MB_RTU_MakeReadAndWriteHoldingRegisters_Byte; after a clean exchange the reply, the
    ''' sent frame and Read_Words go to MB_RTU_ElabReadAndWriteHoldingRegisters_Byte, whose True
    ''' gives R_ERROR_NONE and False gives R_ERROR_ELAB_RX. Both register numbers are one-based, and
    ''' the read count is placed in the request without being checked here against Read_Words.
    ''' </summary>
    Public Function MB_RTU_ReadAndWriteHoldingRegisters(ByVal BusAddress As Short,
                                                        ByVal WriteFirstRegister As Integer, ByVal WriteNumberOfRegisters As Short,
                                                        ByRef Write_Words() As Integer, ByVal ReadFirstRegister As Integer,
                                                        ByVal ReadNumberOfRegisters As Short, ByRef Read_Words() As Integer) As EnumMessageErrors
        ' ------------------------------------------------------------------------------------
        ' invio comando per preset registro singolo o preset multiplo

        Dim strError As String
        Dim trama() As Byte ' trama da inviare 
        Dim risposta() As Byte ' risposta dalla scheda
        Dim errCodeLoc As EnumMessageErrors = EnumMessageErrors.R_ERROR_NONE
        Dim ErrCode As EnumMessageErrors = EnumMessageErrors.R_ERROR_TIMEOUT

        Try
            If FlagDiagnosticExtended >= 2 Then
                LibErrorLogToDiskNet2.Log("MB_RTU_ReadAndWriteHoldingRegisters: BusAddress=[" & BusAddress.ToString & "] WriteFirstRegister=[" & WriteFirstRegister.ToString & "] WriteNumberOfRegisters=[" & WriteNumberOfRegisters.ToString & "] ReadFirstRegister=[" & ReadFirstRegister.ToString & "] ReadNumberOfRegisters=[" & ReadNumberOfRegisters.ToString & "]", False)
            End If

            trama = MB_RTU_MakeReadAndWriteHoldingRegisters_Byte(BusAddress,
                                                                WriteFirstRegister, WriteNumberOfRegisters, Write_Words,
                                                                ReadFirstRegister, ReadNumberOfRegisters)

            ' Invio comando su RS485/ModBus
            Dim SlaveId As Byte
            ReDim risposta(0 To RXBUF_MAXBYTES)
            ' Same checked conversion as the other requests: a BusAddress above 255 throws and
            ' R_ERROR_TIMEOUT is returned.
            SlaveId = CType(BusAddress, Byte)
            errCodeLoc = MB_RTU_SendRequestModbus_Byte(trama, risposta, SlaveId)

            If errCodeLoc = EnumMessageErrors.R_ERROR_NONE Then
                ' Return the read DATA!!!
                If MB_RTU_ElabReadAndWriteHoldingRegisters_Byte(risposta, trama, Read_Words) Then
                    ErrCode = EnumMessageErrors.R_ERROR_NONE
                Else
                    ErrCode = EnumMessageErrors.R_ERROR_ELAB_RX
                End If
            Else
                ErrCode = errCodeLoc
            End If
        Catch exc As Exception
            strError = exc.Message
            strError = strError & " - MB_RTU_ReadAndWriteHoldingRegisters"
            LibErrorLogToDiskNet2.Log(strError, True)
        End Try

        ' ritorno risultato lettura
        Return ErrCode

    End Function

    ''' <summary>
    ''' Lays out the combined request: slave address and opcode, then the zero-based read start and
    ''' read count, then the zero-based write start, write count and write byte count, then the
    ''' write words high byte first, finished by MB_RTU_Trailer_Byte. Read fields precede write
    ''' fields in the frame even though the parameters list the write side first.
    ''' </summary>
    Public Function MB_RTU_MakeReadAndWriteHoldingRegisters_Byte(ByVal BusAddress As Short,
                                                            ByVal WriteFirstRegister As Integer,
                                                            ByVal WriteNumberOfRegisters As Short,
                                                            ByRef Write_Words() As Integer,
                                                            ByVal ReadFirstRegister As Integer,
                                                            ByVal ReadNumberOfRegisters As Short) As Byte()
        ' ------------------------------------------------------------------------------------
        ' preparazione comando per preset registro singolo o preset multiplo

        Dim ReadAndWriteHoldingRegisters_Byte() As Byte = Nothing

        Dim i As Integer
        Dim word As Integer
        Dim Index As Integer
        Dim Frame() As Byte

        Try
            ' chiamata a registro singolo o più registri
            ReDim Frame(0 To 10 + WriteNumberOfRegisters * 2)
            Frame(0) = CType(BusAddress, Byte)
            MBfunRequested = EnumModbusOpcodes.READ_AND_WRITE_REGISTER
            Frame(1) = CType(MBfunRequested, Byte)

            Frame(2) = CType(((ReadFirstRegister - 1) \ 256), Byte)
            Frame(3) = CType(((ReadFirstRegister - 1) Mod 256), Byte)
            Frame(4) = CType((ReadNumberOfRegisters \ 256), Byte)
            Frame(5) = CType((ReadNumberOfRegisters Mod 256), Byte)

            Frame(6) = CType(((WriteFirstRegister - 1) \ 256), Byte)
            Frame(7) = CType(((WriteFirstRegister - 1) Mod 256), Byte)
            Frame(8) = CType((WriteNumberOfRegisters \ 256), Byte)
            Frame(9) = CType((WriteNumberOfRegisters Mod 256), Byte)
            ' Same limit as the plain multiple write: more than 127 words pushes this byte past
            ' 255, the checked conversion throws, and Nothing is returned after logging.
            Frame(10) = CType((WriteNumberOfRegisters * 2), Byte) ' numero di Bytes di dati successivi.
            Index = 10
            ' As in the plain write, the loop starts at LBound(Write_Words), the array must hold
            ' WriteNumberOfRegisters words from there, and each word must lie in 0 to 65535 for
            ' its two Byte conversions to succeed.
            For i = LBound(Write_Words) To LBound(Write_Words) + WriteNumberOfRegisters - 1
                word = CInt(Write_Words(i))
                Index = Index + 1
                Frame(Index) = CType((word \ 256), Byte)
                Index = Index + 1
                Frame(Index) = CType((word Mod 256), Byte)
            Next i

            ReadAndWriteHoldingRegisters_Byte = MB_RTU_Trailer_Byte(Frame)

        Catch exc As Exception
            Dim strErr As String

            strErr = exc.Message
            strErr = strErr & " - MB_RTU_MakeReadAndWriteHoldingRegisters_Byte"
            LibErrorLogToDiskNet2.Log(strErr, True)
        End Try

        Return ReadAndWriteHoldingRegisters_Byte

    End Function

End Class
