' Stand-in for the maker's Modbus TCP client library, which no registry serves.
' A small working Modbus TCP master (MBAP header, function codes 3, 4, 6, 16, 17, 23 and 43/14)
' with only the members RemoteWriter calls, and the Modbus enums the program uses.

Public Enum EnumMessageErrors
    R_ERROR_NONE = 0
    R_ERROR_SUCCESS = 0
    NO_ERROR_RX_OK = 0
    R_ERROR_GENERIC = 1
    R_ERROR_TIMEOUT
    R_ERROR_NO_RESPONSE_DEVICE
    R_ERROR_TCP_CONNECTION
    R_ERROR_DATA_ACCESS
    R_ERROR_ELAB_RX
    R_ERROR_DISABLED
    R_ERROR_STRUCT
    R_EXCEP_03_ILLEGAL_DATA_VALUE = 103
    R_EXCEP_04_SLAVE_DEVICE_FAILURE = 104
    R_EXCEP_07_NEGATIVE_ACKNOLEDGE = 107
End Enum

Public Enum EnumInterface
    INTERFACE_SERIALPORT = 0
    INTERFACE_ETHERNET = 1
End Enum

Public Enum EnumModbusOpcodes
    READ_HOLDING_REGISTERS = 3
    READ_INPUT_REGISTERS = 4
    PRESET_SINGLE_REGISTER = 6
    PRESET_MULTIPLE_REGISTERS = 16
    REPORT_SLAVE_ID = 17
    MASK_WRITE_REGISTER = 22
    READ_AND_WRITE_REGISTER = 23
    READ_DEVICE_ID = 43
End Enum

Public Enum EnumModbusStatus
    R_STATUS_IDLE = 0
    R_STATUS_WORKING
    R_STATUS_OK
    R_STATUS_FAILED
    R_ERROR_EXCEPTION
    R_ERROR_CHECKSUM
    R_ERROR_MODBUS_FUNCTION
    R_ERROR_TIMEOUT
End Enum

Public Enum EnumModbusExceptionCodes
    EXCEPTION_NONE = 0
End Enum

Public Class LibModbusTCP
    Implements IDisposable

    Private ReadOnly locIp As String
    Private ReadOnly locPort As Integer
    Private ReadOnly locTimeout As Integer
    Private locClient As TcpClient
    Private locTransaction As Integer

    Public blnCommunicationAborted As Boolean

    Public Sub New(ByVal ip As String, ByVal port As Integer, ByVal timeoutMs As Integer)
        locIp = ip
        locPort = port
        locTimeout = timeoutMs
    End Sub

    Public Function ReadHoldingRegisters(ByVal bus As Short, ByVal firstReg As Integer, ByVal count As Short, ByRef words() As Integer) As EnumMessageErrors
        Return ReadRegisters(EnumModbusOpcodes.READ_HOLDING_REGISTERS, bus, firstReg, count, words)
    End Function

    Public Function ReadInputRegisters(ByVal bus As Short, ByVal firstReg As Integer, ByVal count As Short, ByRef words() As Integer) As EnumMessageErrors
        Return ReadRegisters(EnumModbusOpcodes.READ_INPUT_REGISTERS, bus, firstReg, count, words)
    End Function

    Public Function PresetHoldingRegisters(ByVal bus As Short, ByVal firstReg As Integer, ByVal count As Short, ByRef words() As Integer) As EnumMessageErrors
        Dim reply() As Byte = Nothing
        Dim pdu() As Byte

        If count = 1 Then
            pdu = New Byte() {EnumModbusOpcodes.PRESET_SINGLE_REGISTER, Hi(firstReg - 1), Lo(firstReg - 1), Hi(words(0)), Lo(words(0))}
        Else
            pdu = New Byte(5 + count * 2) {}
            pdu(0) = EnumModbusOpcodes.PRESET_MULTIPLE_REGISTERS
            pdu(1) = Hi(firstReg - 1)
            pdu(2) = Lo(firstReg - 1)
            pdu(3) = Hi(count)
            pdu(4) = Lo(count)
            pdu(5) = Lo(count * 2)
            PutWords(pdu, 6, words, count)
        End If

        Return Request(bus, pdu, reply)
    End Function

    Public Function ReadAndWriteHoldingRegisters(ByVal bus As Short, ByVal writeFirst As Integer, ByVal writeCount As Short, ByRef writeWords() As Integer,
                                                 ByVal readFirst As Integer, ByVal readCount As Short, ByRef readWords() As Integer) As EnumMessageErrors
        Dim reply() As Byte = Nothing
        Dim pdu() As Byte = New Byte(9 + writeCount * 2) {}

        pdu(0) = EnumModbusOpcodes.READ_AND_WRITE_REGISTER
        pdu(1) = Hi(readFirst - 1)
        pdu(2) = Lo(readFirst - 1)
        pdu(3) = Hi(readCount)
        pdu(4) = Lo(readCount)
        pdu(5) = Hi(writeFirst - 1)
        pdu(6) = Lo(writeFirst - 1)
        pdu(7) = Hi(writeCount)
        pdu(8) = Lo(writeCount)
        pdu(9) = Lo(writeCount * 2)
        PutWords(pdu, 10, writeWords, writeCount)

        Dim result As EnumMessageErrors = Request(bus, pdu, reply)

        If result = EnumMessageErrors.R_ERROR_NONE Then
            result = GetWords(reply, readCount, readWords)
        End If

        Return result
    End Function

    Public Function ReadDeviceID(ByVal bus As Short, ByRef objects() As String) As EnumMessageErrors
        Return ReadIdentification(bus, 1, 0, objects)
    End Function

    Public Function ReadDeviceID_Extended(ByVal bus As Short, ByRef objects() As String) As EnumMessageErrors
        Return ReadIdentification(bus, 3, &H80, objects)
    End Function

    Public Function ReportSlaveID(ByVal bus As Short, ByRef text As String) As EnumMessageErrors
        Dim reply() As Byte = Nothing
        Dim result As EnumMessageErrors = Request(bus, New Byte() {EnumModbusOpcodes.REPORT_SLAVE_ID}, reply)

        If result = EnumMessageErrors.R_ERROR_NONE Then
            ' Same text as the program's RTU path: "EB0" and each data byte after the first in decimal.
            Dim builder As New StringBuilder("EB0")

            For i As Integer = 1 To reply(1) - 1
                builder.Append(reply(2 + i).ToString("00"))
            Next

            text = builder.ToString()
        End If

        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If locClient IsNot Nothing Then
            locClient.Close()
            locClient = Nothing
        End If
    End Sub

    Private Function ReadRegisters(ByVal code As Byte, ByVal bus As Short, ByVal firstReg As Integer, ByVal count As Short, ByRef words() As Integer) As EnumMessageErrors
        Dim reply() As Byte = Nothing
        Dim result As EnumMessageErrors = Request(bus, New Byte() {code, Hi(firstReg - 1), Lo(firstReg - 1), Hi(count), Lo(count)}, reply)

        If result = EnumMessageErrors.R_ERROR_NONE Then
            result = GetWords(reply, count, words)
        End If

        Return result
    End Function

    Private Function ReadIdentification(ByVal bus As Short, ByVal readCode As Byte, ByVal objectId As Byte, ByRef objects() As String) As EnumMessageErrors
        Dim reply() As Byte = Nothing
        Dim result As EnumMessageErrors = Request(bus, New Byte() {EnumModbusOpcodes.READ_DEVICE_ID, 14, readCode, objectId}, reply)

        If result <> EnumMessageErrors.R_ERROR_NONE Then
            Return result
        End If

        Try
            ' <func> <14> <code> <conformity> <more> <next id> <count> then (<id> <len> <bytes>)...
            Dim count As Integer = reply(6)
            Dim index As Integer = 7

            objects = New String(count - 1) {}

            For i As Integer = 0 To count - 1
                Dim length As Integer = reply(index + 1)

                objects(i) = Encoding.GetEncoding(28591).GetString(reply, index + 2, length)
                index += 2 + length
            Next
        Catch ex As Exception
            Return EnumMessageErrors.R_ERROR_ELAB_RX
        End Try

        Return EnumMessageErrors.R_ERROR_NONE
    End Function

    Private Shared Function GetWords(ByVal reply() As Byte, ByVal count As Integer, ByRef words() As Integer) As EnumMessageErrors
        If reply.Length < 2 + count * 2 Then
            Return EnumMessageErrors.R_ERROR_ELAB_RX
        End If

        If (words Is Nothing) OrElse (words.Length < count) Then
            words = New Integer(count - 1) {}
        End If

        For i As Integer = 0 To count - 1
            words(i) = reply(2 + i * 2) * 256 + reply(3 + i * 2)
        Next

        Return EnumMessageErrors.R_ERROR_NONE
    End Function

    Private Shared Sub PutWords(ByVal pdu() As Byte, ByVal offset As Integer, ByVal words() As Integer, ByVal count As Integer)
        For i As Integer = 0 To count - 1
            pdu(offset + i * 2) = Hi(words(i))
            pdu(offset + i * 2 + 1) = Lo(words(i))
        Next
    End Sub

    Private Function Request(ByVal bus As Short, ByVal pdu() As Byte, ByRef reply() As Byte) As EnumMessageErrors
        reply = Nothing

        If blnCommunicationAborted Then
            Return EnumMessageErrors.R_ERROR_GENERIC
        End If

        Try
            If (locClient Is Nothing) OrElse (Not locClient.Connected) Then
                Dispose()
                locClient = New TcpClient()

                If Not locClient.ConnectAsync(locIp, locPort).Wait(locTimeout) Then
                    Dispose()
                    Return EnumMessageErrors.R_ERROR_TCP_CONNECTION
                End If

                locClient.ReceiveTimeout = locTimeout
                locClient.SendTimeout = locTimeout
            End If
        Catch ex As Exception
            Dispose()
            Return EnumMessageErrors.R_ERROR_TCP_CONNECTION
        End Try

        Try
            Dim stream As NetworkStream = locClient.GetStream()
            Dim frame() As Byte = New Byte(6 + pdu.Length) {}

            locTransaction = (locTransaction + 1) And &HFFFF
            frame(0) = Hi(locTransaction)
            frame(1) = Lo(locTransaction)
            frame(4) = Hi(pdu.Length + 1)
            frame(5) = Lo(pdu.Length + 1)
            frame(6) = Lo(bus)
            Array.Copy(pdu, 0, frame, 7, pdu.Length)
            stream.Write(frame, 0, frame.Length)

            Dim header() As Byte = ReadExactly(stream, 7)
            Dim length As Integer = header(4) * 256 + header(5) - 1

            reply = ReadExactly(stream, length)

            If (reply(0) And &H80) <> 0 Then
                Select Case reply(1)
                    Case 3 : Return EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE
                    Case 4 : Return EnumMessageErrors.R_EXCEP_04_SLAVE_DEVICE_FAILURE
                    Case 7 : Return EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE
                    Case Else : Return EnumMessageErrors.R_ERROR_STRUCT
                End Select
            End If

            If reply(0) <> pdu(0) Then
                Return EnumMessageErrors.R_ERROR_ELAB_RX
            End If

            Return EnumMessageErrors.R_ERROR_NONE
        Catch ex As Exception
            Dispose()
            Return EnumMessageErrors.R_ERROR_TIMEOUT
        End Try
    End Function

    Private Shared Function ReadExactly(ByVal stream As NetworkStream, ByVal length As Integer) As Byte()
        Dim buffer() As Byte = New Byte(length - 1) {}
        Dim done As Integer = 0

        While done < length
            Dim read As Integer = stream.Read(buffer, done, length - done)

            If read <= 0 Then
                Throw New SocketException()
            End If

            done += read
        End While

        Return buffer
    End Function

    Private Shared Function Hi(ByVal value As Integer) As Byte
        Return CByte((value >> 8) And &HFF)
    End Function

    Private Shared Function Lo(ByVal value As Integer) As Byte
        Return CByte(value And &HFF)
    End Function
End Class
