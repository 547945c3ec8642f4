''' <summary>
''' Drives frmMain and frmModScan against a board simulated by BoardProcess from the Registers table
''' and checks what the forms show and write. Start stores the board's TCP port, the interface (1
''' serial, 2 TCP) and the board's serial end in the settings before opening the main form. Private
''' members, fields and clicks are then reached through Ui. The serial words 4660, 22136 and 39612
''' (hex 1234, 5678, 9ABC) come out as the ID "9ABC56781234", last word first. Holding-register
''' writes are read back over LibModbusTCP, and the ProgramTests instance is disposed with each test
''' class instance.
''' </summary>
Public Class BoardTests
    Implements IDisposable

    ' REWIND2 (code 241): input registers 1-8 are the device information, 108-110 the serial number,
    ' 3011-3026 the aux data.
    Private Const Registers As String =
        "I 1 5" & vbLf & "I 2 2" & vbLf & "I 4 3" & vbLf & "I 6 20" & vbLf & "I 7 2" & vbLf & "I 108 4660" & vbLf & "I 109 22136" & vbLf & "I 110 39612" & vbLf &
        "I 3011 1" & vbLf & "I 3012 2" & vbLf & "I 3013 1" & vbLf & "I 3014 300" & vbLf & "I 3015 0" & vbLf & "I 3016 0" & vbLf & "I 3017 7" & vbLf & "I 3018 0" & vbLf & "I 3019 5" & vbLf

    Private ReadOnly program As New ProgramTests()

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub

    Private Shared Function Start(ByVal board As BoardProcess, ByVal serial As Boolean) As frmMain
        ProgramTests.Settings(Sub(s)
                                  s.KeyDev1_GatewayTcpPort = board.Port
                                  s.KeyInterface = CShort(If(serial, 1, 2))
                                  s.KeyDev1_SerialPort_COM = If(board.ProgramEnd, "")
                              End Sub)
        Return Ui.StartMain()
    End Function

    Private Shared Function Connected(ByVal form As frmMain) As Boolean
        Return Ui.Get(Of Boolean)(form, "blnConnectionActive")
    End Function

    <Fact>
    Public Sub ConnectOverTcpReadsIdentityAndDeviceInfoAndDisconnects()
        Using board As New BoardProcess(Registers)
            Dim form As frmMain = Start(board, False)
            Ui.Call(form, "Device_Connection")

            Assert.True(Connected(form))
            Assert.Contains("RW02502410123", Ui.Get(Of TextBox)(form, "txtBoardCode").Text)
            Assert.Equal("9ABC56781234", Ui.Get(Of TextBox)(form, "txtIdCode").Text)
            Assert.Equal(241, Ui.Get(Of Integer)(form, "i32_Device_FW_Code"))
            Assert.Equal(123, Ui.Get(Of Integer)(form, "i32_Device_FW_Rev"))
            Assert.Equal("00000101", Ui.Get(Of TextBox)(form, "txtDevInfo_DigitalInputs").Text)
            Assert.Equal("10", Ui.Get(Of TextBox)(form, "txtDevInfo_DigitalOutputs").Text)
            Assert.Equal("0x3", Ui.Get(Of TextBox)(form, "txtDevInfo_Switch").Text)
            Assert.Equal("20", Ui.Get(Of TextBox)(form, "txtDevInfo_GSM_Level").Text)
            Assert.True(Ui.Get(Of Timer)(form, "TimerBoardInterrogation").Enabled)

            Ui.Call(form, "Device_Connection")
            Assert.False(Connected(form))
            Assert.False(Ui.Get(Of Timer)(form, "TimerBoardInterrogation").Enabled)

            board.Dispose()
            Ui.Call(form, "Device_Connection")
            Assert.False(Connected(form))

            ' A board without device identification answers Report Slave ID: no code of the board
            ' before may select the family panels.
            Using other As New BoardProcess(Registers, objects:="")
                Ui.Get(Of TextBox)(form, "txt_TcpPort").Text = other.Port.ToString()
                Ui.Call(form, "Device_Connection")
                Assert.True(Connected(form))
                Assert.Equal(0, Ui.Get(Of Integer)(form, "i32_Device_FW_Code"))
                Assert.False(Ui.Get(Of Panel)(form, "Panel_Rewind_DevInfo").Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ConnectOverSerialReadsIdentity()
        Using board As New BoardProcess(Registers, serial:=True)
            Dim form As frmMain = Start(board, True)
            Ui.Call(form, "Device_Connection")

            Assert.True(Connected(form))
            Assert.Equal("9ABC56781234", Ui.Get(Of TextBox)(form, "txtIdCode").Text)
            Assert.Equal(241, Ui.Get(Of Integer)(form, "i32_Device_FW_Code"))

            Dim words As Integer() = {11, 12}
            Assert.Equal(Of Object)(EnumMessageErrors.R_ERROR_NONE, Ui.Call(form, "MB_IntSel_WriteWithLogin", EnumInterface.INTERFACE_SERIALPORT, Nothing, 1S, "", 20S, 2S, words))
            words = New Integer(1) {}
            Assert.Equal(EnumMessageErrors.R_ERROR_NONE, form.MB_IntSel_ReadHoldingRegisters(EnumInterface.INTERFACE_SERIALPORT, 1, 20, 2, words))
            Assert.Equal({11, 12}, words)
        End Using
    End Sub

    <Fact>
    Public Sub SendCmdWritesHoldingRegister1002()
        Using board As New BoardProcess(Registers)
            Dim form As frmMain = Start(board, False)
            Ui.Get(Of TextBox)(form, "txtDevInfo_CmdBoardToSend").Text = "77"
            Ui.Answering(DialogResult.OK, Sub() Ui.Call(form, "Modbus_Send_Board_Cmd"))

            Dim words As Integer() = New Integer(0) {}
            Using client As New LibModbusTCP("127.0.0.1", board.Port, 2000)
                Assert.Equal(EnumMessageErrors.R_ERROR_NONE, client.ReadHoldingRegisters(1, 1002, 1, words))
                Assert.Equal(77, words(0))

                ' The write with login writes all the registers it is given.
                Assert.Equal(Of Object)(EnumMessageErrors.R_ERROR_NONE, Ui.Call(form, "MB_IntSel_WriteWithLogin", EnumInterface.INTERFACE_ETHERNET, client, 1S, "", 20S, 2S, New Integer() {11, 12}))
                Assert.Equal(EnumMessageErrors.R_ERROR_NONE, client.ReadHoldingRegisters(1, 20, 2, words))
            End Using
            Assert.Equal({11, 12}, words)
        End Using
    End Sub

    <Fact>
    Public Sub ReadIdAndAuxDataFillTheirFields()
        ' GPS status words 201 and 203 set, satellites 244, altitude 245 and HDOP 246; SIM info 330.
        Using board As New BoardProcess(Registers & "I 201 1" & vbLf & "I 203 1" & vbLf & "I 244 7" & vbLf & "I 245 65521" & vbLf & "I 246 12" & vbLf & "I 330 1" & vbLf)
            Dim form As frmMain = Start(board, False)
            Ui.Click(form, "brReadDevID")
            Assert.Contains("RW02502410123", Ui.Get(Of TextBox)(form, "txt_ReadDevID_BoardType").Text)
            Assert.Equal("9ABC56781234", Ui.Get(Of TextBox)(form, "txt_ReadDevID_ID").Text)
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_ReadID_Status").BackColor)
            Assert.False(Connected(form))

            Ui.Call(form, "Device_Connection")
            Ui.Get(Of TextBox)(form, "txt_ReadDevID_ID").Text = ""
            Ui.Click(form, "brReadDevID")
            Assert.Equal("9ABC56781234", Ui.Get(Of TextBox)(form, "txt_ReadDevID_ID").Text)
            Assert.True(Connected(form))

            Ui.Click(form, "bt_DevInfo_ReqGPS")
            Assert.Equal("7", Ui.Get(Of TextBox)(form, "txtDevInfo_GPS_NumSat").Text)
            Assert.Equal("-15", Ui.Get(Of TextBox)(form, "txtDevInfo_GPS_Altitude").Text)
            Assert.Equal(1.2.ToString("0.0"), Ui.Get(Of TextBox)(form, "txtDevInfo_GPS_HDOP").Text)

            ' Revision 123 is older than the SIM error register, so the SIM info word gives the status.
            Ui.Click(form, "bt_DevInfo_ReqModemSIM")
            Assert.Equal("SIM NOT INSERTED", Ui.Get(Of TextBox)(form, "txtDevInfo_SIM_Status").Text)

            Ui.Click(form, "bt_DevInfo_ReqAuxData")
            Assert.Equal("131073", Ui.Get(Of TextBox)(form, "txtDevInfo_AuxData1_Val").Text)
            Assert.Equal("300", Ui.Get(Of TextBox)(form, "txtDevInfo_AuxData2_Val").Text)
            Assert.Equal("7", Ui.Get(Of TextBox)(form, "txtDevInfo_AuxData3_Val").Text)
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_Aux_Data_Valid_1").BackColor)
            Assert.Equal(Color.Black, Ui.Get(Of PictureBox)(form, "Pic_Led_Aux_Data_Valid_2").BackColor)
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_Aux_Data_Valid_3").BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ModbusInterrogationPollsIntoTheGridOverTcpAndSerial()
        Using board As New BoardProcess(Registers & "H 5 1234" & vbLf & "H 6 65535" & vbLf, serial:=True)
            For Each serial As Boolean In {False, True}
                Dim scan As New frmModScan()
                scan.Show()
                Ui.Get(Of TabControl)(scan, "TabControlInterface").SelectedIndex = If(serial, 0, 1)
                Ui.Get(Of ComboBox)(scan, "cboCOMPorts").Text = board.ProgramEnd
                Ui.Get(Of TextBox)(scan, "txt_IPAddress").Text = "127.0.0.1"
                Ui.Get(Of TextBox)(scan, "txt_TcpPort").Text = board.Port.ToString()
                Ui.Get(Of ComboBox)(scan, "cbo_MB_Func").Text = If(serial, "03: Holding Reg.", "04: Input Reg.")
                Ui.Get(Of TextBox)(scan, "txtMB_Reg").Text = If(serial, "5", "108")
                Ui.Get(Of TextBox)(scan, "txtMB_Len").Text = "2"
                Ui.Click(scan, "btConnect")
                Ui.Pump(1500)
                Ui.Click(scan, "btStop")

                Dim rows = Ui.Get(Of DataGridView)(scan, "DataGrid_MBI").Rows
                Assert.Equal(Of Object)(If(serial, "04D2 H", "1234 H"), rows(0).Cells(1).Value)
                Assert.Equal(Of Object)(If(serial, 65535, 22136), rows(1).Cells(2).Value)
                Assert.False(Ui.Get(Of Timer)(scan, "TimerBoardInterrogation").Enabled)
                scan.Dispose()
            Next
        End Using
    End Sub
End Class
