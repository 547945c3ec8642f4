Public Class RtuFrameTests
    Implements IDisposable

    Private ReadOnly program As New ProgramTests()

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub

    ''' <summary>
    ''' Modbus CRC-16: starts at &amp;HFFFF, uses the reflected polynomial &amp;HA001, and is
    ''' appended low byte first, so WithCrc(1, 3, 0, 0, 0, 10) ends C5 CD.
    ''' </summary>
    Private Shared Function WithCrc(ByVal ParamArray frame() As Byte) As Byte()
        Dim crc As Integer = &HFFFF
        For Each b As Byte In frame
            crc = crc Xor b
            For bit As Integer = 0 To 7
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        ' New Byte(n + 1) has n + 2 elements, which leaves room for the two CRC bytes.
        Dim result As Byte() = New Byte(frame.Length + 1) {}
        frame.CopyTo(result, 0)
        result(frame.Length) = CByte(crc And &HFF)
        result(frame.Length + 1) = CByte(crc >> 8)
        Return result
    End Function

    <Fact>
    Public Sub ReceivePathChecksCrcFunctionAndExceptions()
        Using pair As New BoardProcess("", serial:=True, startBoard:=False)
            ' A buffer size of 1 makes each reply go out at once.
            Using boardEnd As New FileStream(pair.BoardEnd, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
                Dim reply As Byte() = Nothing
                Dim replies As New Queue(Of Byte())
                Dim responder As New Threading.Thread(
                    Sub()
                        Dim request As Byte() = New Byte(299) {}
                        Try
                            While True
                                If boardEnd.Read(request, 0, request.Length) > 0 Then
                                    ' Queued replies are used first, for multi-step exchanges;
                                    ' after that the current reply is repeated.
                                    Dim answer As Byte() = If(replies.Count > 0, replies.Dequeue(), reply)
                                    boardEnd.Write(answer, 0, answer.Length)
                                End If
                            End While
                        Catch ex As Exception
                        End Try
                    End Sub) With {.IsBackground = True}
                responder.Start()

                ProgramTests.Settings(Sub(s)
                                          s.KeyInterface = 1
                                          s.KeyDev1_SerialPort_COM = pair.ProgramEnd
                                      End Sub)
                Dim form As frmMain = Ui.StartMain()
                ' Sets stop bit index 0 before the port opens.
                Ui.Get(Of ComboBox)(form, "cboStopBit").SelectedIndex = 0
                Assert.True(form.Open_Serial_Port())
                ' Sets the flag directly through reflection; the last case clears it again.
                Ui.Set(form, "blnCommunicationCommitted", True)
                Dim words As Integer() = New Integer(3) {}

                ' Function 4 with byte count 2 and value &H1234 answers a read of one input
                ' register.
                reply = WithCrc(1, 4, 2, &H12, &H34)
                Assert.Equal(EnumMessageErrors.R_ERROR_NONE, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))
                Assert.Equal(&H1234, words(0))

                reply = WithCrc(1, 4, 2, &H12, &H34)
                ' Flipping one bit of a data byte makes the received CRC wrong.
                reply(4) = reply(4) Xor CByte(1)
                Assert.Equal(EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))
                Assert.Equal(EnumModbusStatus.R_ERROR_CHECKSUM, Ui.Get(Of EnumModbusStatus)(form, "ModbusRTU_Status"))

                ' Function 3 in reply to a function 4 request.
                reply = WithCrc(1, 3, 2, &H12, &H34)
                Assert.Equal(EnumMessageErrors.R_ERROR_NO_RESPONSE_DEVICE, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))
                Assert.Equal(EnumModbusStatus.R_ERROR_MODBUS_FUNCTION, Ui.Get(Of EnumModbusStatus)(form, "ModbusRTU_Status"))

                ' &H84 is function 4 with the exception bit set, and exception code 2 is expected
                ' to map to R_ERROR_STRUCT.
                reply = WithCrc(1, &H84, 2)
                Assert.Equal(EnumMessageErrors.R_ERROR_STRUCT, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))
                Assert.Equal(EnumModbusStatus.R_ERROR_EXCEPTION, Ui.Get(Of EnumModbusStatus)(form, "ModbusRTU_Status"))

                ' Exception 03, as a write that needs the login gets, keeps its code.
                reply = WithCrc(1, &H84, 3)
                Assert.Equal(EnumMessageErrors.R_EXCEP_03_ILLEGAL_DATA_VALUE, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))

                ' A write answered with another register, and a read-and-write whose words do not fit,
                ' fail; so does a bus address past 255, which sends nothing.
                reply = WithCrc(1, 6, 0, 99, 0, 5)
                Assert.Equal(EnumMessageErrors.R_ERROR_ELAB_RX, form.MB_RTU_PresetHoldingRegisters(1, 11, 1, New Integer() {5}))
                ' The byte count of 4 means two words, but only one was requested.
                reply = WithCrc(1, 23, 4, 0, 1, 0, 2)
                Assert.Equal(EnumMessageErrors.R_ERROR_ELAB_RX, form.MB_RTU_ReadAndWriteHoldingRegisters(1, 11, 1, New Integer() {5}, 21, 1, New Integer(0) {}))
                Assert.Equal(EnumMessageErrors.R_ERROR_TIMEOUT, form.MB_RTU_PresetHoldingRegisters(300, 11, 1, New Integer() {5}))
                Assert.Equal(EnumMessageErrors.R_ERROR_TIMEOUT, form.MB_RTU_ReadAndWriteHoldingRegisters(300, 11, 1, New Integer() {5}, 21, 1, words))

                ' A write refused with exception 03 logs in and is written again.
                replies.Enqueue(WithCrc(1, &H86, 3))
                replies.Enqueue(WithCrc(1, 16, 0, 200, 0, 4))
                replies.Enqueue(WithCrc(1, 6, 0, 10, 0, 5))
                Assert.Equal(Of Object)(EnumMessageErrors.R_ERROR_NONE, Ui.Call(form, "MB_RTU_WriteWithLogin", 1S, "pw", 11S, 1S, New Integer() {5}))

                ' The Modbus Interrogation window keeps exception 07 too.
                Dim scan As New frmModScan()
                scan.Show()
                Ui.Get(Of ComboBox)(scan, "cboCOMPorts").Text = pair.ProgramEnd
                Assert.True(scan.Open_Serial_Port())
                Ui.Set(scan, "blnCommunicationCommitted", True)
                ' Exception 07 is sent in answer to function 6.
                reply = WithCrc(1, &H86, 7)
                Assert.Equal(EnumMessageErrors.R_EXCEP_07_NEGATIVE_ACKNOLEDGE, scan.MB_RTU_PresetHoldingRegisters(1, 11, 1, New Integer() {5}))
                scan.Close_Serial_Port()

                ' No reply, and the port closes while the request waits: the request fails. After 5 s the
                ' test ends the wait itself, so a request that keeps waiting fails the test.
                reply = New Byte() {}
                Dim ticks As Integer = 0
                ' A Forms Timer ticks on this thread, so it only fires if the waiting request
                ' keeps processing window messages.
                Using closer As New Timer With {.Interval = 200}
                    AddHandler closer.Tick, Sub(s, e)
                                                ticks += 1
                                                ' Tick 1, about 200 ms in, closes the port; tick 25,
                                                ' about 5 s in, clears the flag.
                                                If ticks = 1 Then form.Close_Serial_Port()
                                                If ticks = 25 Then Ui.Set(form, "blnCommunicationCommitted", False)
                                            End Sub
                    closer.Start()
                    Assert.Equal(EnumMessageErrors.R_ERROR_DISABLED, form.MB_RTU_ReadInputRegisters(1, 108, 1, words))
                End Using
            End Using
        End Using
    End Sub
End Class
