Public Class FirmwareTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so the settings file and language file
    ''' are already deleted before the boards file is copied in.
    ''' </summary>
    Private ReadOnly program As New ProgramTests()
    ''' <summary>
    ''' A new GUID per instance keeps the generated files of different test instances apart.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "rwfw-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
        Dim boards As String = Path.Combine(ProgramTests.DataFolder, "Boards")
        Directory.CreateDirectory(boards)
        ' Overwrites any boards file left in place, including one rewritten by the REWIND1 test,
        ' with the copy shipped next to the test assembly.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Ui).Assembly.Location), "RWboards.txt"), Path.Combine(boards, "RWboards.txt"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
        Directory.Delete(folder, True)
        ' Deletes whichever boards file is there at the end, the copy or a file a test wrote over
        ' it.
        File.Delete(Path.Combine(ProgramTests.DataFolder, "Boards", "RWboards.txt"))
    End Sub

    ''' <summary>An S-record file: S0 header, S3 (or S2, S1) records of 16 bytes from address, S7 end.</summary>
    Public Shared Function Mot(ByVal data As Byte(), ByVal address As UInteger, Optional ByVal type As Char = "3"c) As String
        ' The S0 header record uses address 0000 and a fixed body; Record adds the count and
        ' checksum.
        Dim lines As New List(Of String) From {Record("0"c, New Byte() {0, 0, &H48, &H44, &H52})}
        ' Gives the number of address bytes from the type digit: "3" gives 4, "2" gives 3, "1"
        ' gives 2.
        Dim addressBytes As Integer = AscW(type) - AscW("0"c) + 1
        ' Makes one record per 16 data bytes, with a shorter last one: 200 bytes give 12 full
        ' records and one of 8 bytes.
        For i As Integer = 0 To data.Length - 1 Step 16
            Dim at As UInteger = address + CUInt(i)
            ' Builds the address big-endian and drops the leading bytes the type does not use: at
            ' = &H1010 with type "2" keeps 00 10 10.
            Dim body As Byte() = New Byte() {CByte(at >> 24), CByte((at >> 16) And &HFF), CByte((at >> 8) And &HFF), CByte(at And &HFF)} _
                .Skip(4 - addressBytes).Concat(data.Skip(i).Take(16)).ToArray()
            lines.Add(Record(type, body))
        Next
        ' The S7 end record has a zero 4-byte start address.
        lines.Add(Record("7"c, New Byte() {0, 0, 0, 0}))
        ' Records are joined with LF, and a trailing LF is added after the last one.
        Return String.Join(vbLf, lines) & vbLf
    End Function

    ''' <summary>
    ''' Emits "S", the type, a count of body bytes plus one for the checksum, the body in hex, and
    ''' the checksum; the 5-byte S0 body gives count 06.
    ''' </summary>
    Private Shared Function Record(ByVal type As Char, ByVal body As Byte()) As String
        ' The checksum covers the count byte as well as every body byte.
        Dim sum As Integer = body.Length + 1 + body.Sum(Function(b) CInt(b))
        Dim text As New StringBuilder("S" & type & (body.Length + 1).ToString("X2"))
        For Each b As Byte In body
            text.Append(b.ToString("X2"))
        Next
        ' Ones' complement of the sum's low byte: a sum of &H1F3 gives Not = ...FE0C, and the mask
        ' leaves &H0C.
        Return text.Append(((Not sum) And &HFF).ToString("X2")).ToString()
    End Function

    ''' <summary>
    ''' Deterministic test data: byte i is (7*i + seed) mod 256, so seed 1 gives 1, 8, 15, ...
    ''' </summary>
    Private Shared Function Bytes(ByVal count As Integer, ByVal seed As Integer) As Byte()
        Return Enumerable.Range(0, count).Select(Function(i) CByte((i * 7 + seed) And &HFF)).ToArray()
    End Function

    ''' <summary>
    ''' Overwrites any earlier file of the same name in the test folder and returns the full path to
    ''' pass to the program.
    ''' </summary>
    Private Function Write(ByVal name As String, ByVal text As String) As String
        Dim target As String = Path.Combine(folder, name)
        File.WriteAllText(target, text)
        Return target
    End Function

    <Fact>
    Public Sub MotRecordsFillBlocksOf128BytesAndBadChecksumIsRefused()
        Dim form As frmMain = Ui.StartMain()
        Dim data As Byte() = Bytes(200, 1)
        ' 200 bytes from &H1000 end at &H10C7, so they span two 128-byte blocks; the asserts below
        ' expect code 241 and revision 124 to be taken from this file name.
        Dim motFile As String = Write("RW02502410124.mot", Mot(data, &H1000))

        ' A valid file must load without showing any message box.
        Assert.Empty(Ui.Answering(DialogResult.OK, Sub() Assert.True(CBool(Ui.Call(form, "ReadFileMOT", motFile)))))
        Assert.Equal(124, Ui.Get(Of Integer)(form, "i32_FileMot_FW_Rev"))
        Assert.Equal(241, Ui.Get(Of Integer)(form, "i32_FileMot_FW_Code"))
        Assert.Equal(2, Ui.Get(Of Integer)(form, "i32NumMemBlocks"))
        Dim blocks = DirectCast(Ui.Get(form, "MemFwBlock"), clsBlockFW())
        ' The second block starts at &H1000 + 128 = &H1080 and ends 127 bytes later, at &H10FF.
        Assert.Equal(&H1080UL, blocks(1).ui64MemStartAddr)
        Assert.Equal(&H10FFUL, blocks(1).ui64MemEndAddr)
        ' Data index 128 is the first byte at &H1080.
        Assert.Equal(data(128), blocks(1).byMemVal(0))
        ' Only 200 - 128 = 72 bytes fall in the second block, so its last byte is never written
        ' and keeps &HFF.
        Assert.Equal(CByte(&HFF), blocks(1).byMemVal(127))

        ' S2 records (24-bit addresses) fill the same blocks.
        Assert.True(CBool(Ui.Call(form, "ReadFileMOT", Write("RW02502410124.mot", Mot(data, &H1000, "2"c)))))
        Assert.Equal(2, Ui.Get(Of Integer)(form, "i32NumMemBlocks"))
        Assert.Equal(data(128), DirectCast(Ui.Get(form, "MemFwBlock"), clsBlockFW())(1).byMemVal(0))

        ' The .motx form puts a [HEADER] section before [DATA], and the same records follow it;
        ' the ID and format are expected to come from the header.
        Dim motx As String = Write("RW02502410124.motx", "[HEADER]" & vbLf & "FORMAT=1" & vbLf & "ALGORITHM=0" & vbLf & "ID=ABC" & vbLf & "[DATA]" & vbLf & Mot(data, &H1000))
        Assert.Empty(Ui.Answering(DialogResult.OK, Sub() Assert.True(CBool(Ui.Call(form, "ReadFileMOT", motx)))))
        Assert.Equal("ABC", Ui.Get(Of String)(form, "Crypto_ID"))
        ' Convert.ToInt32 allows the comparison with 1 whatever numeric type the field holds.
        Assert.Equal(1, Convert.ToInt32(Ui.Get(form, "Crypto_Format")))

        ' Index 0 is the S0 header, so index 2 is the second data record.
        Dim lines As String() = Mot(data, &H1000).Split(vbLf(0))
        ' Replaces the record's last two hex digits, which hold its checksum, with a value that
        ' always differs: 01 if it was 00, and 00 otherwise.
        lines(2) = lines(2).Substring(0, lines(2).Length - 2) & If(lines(2).EndsWith("00"), "01", "00")
        Dim wrong As String = Write("RW02502410124.mot", String.Join(vbLf, lines))
        ' A bad checksum must make ReadFileMOT return False and show the checksum message.
        Dim messages = Ui.Answering(DialogResult.OK, Sub() Assert.False(CBool(Ui.Call(form, "ReadFileMOT", wrong))))
        Assert.Contains("File Format not valid (checksum error)!", messages)
    End Sub

    <Fact>
    Public Sub FirmwareWriteRestartsBoardWithNewRevisionAndVerifyComparesFrames()
        ' 300 bytes from &H1000 fill three 128-byte blocks, which matches the "3 / 3" transfer
        ' count below.
        Dim data As Byte() = Bytes(300, 3)
        Dim motFile As String = Write("RW02502410124.mot", Mot(data, &H1000))
        Using board As New BoardProcess("")
            ' The settings are saved before the form starts, so frmMain loads the board's port and
            ' the file to read.
            ProgramTests.Settings(Sub(s)
                                      s.KeyDev1_GatewayTcpPort = board.Port
                                      s.Key_FileToRead = motFile
                                  End Sub)
            Dim form As frmMain = Ui.StartMain()

            Dim messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btStart"))
            Assert.Contains(messages, Function(m) m.StartsWith("OK, completed successfully !"))
            ' After the write, the board is expected to report the revision taken from the file
            ' name.
            Assert.Equal(124, Ui.Get(Of Integer)(form, "i32_Device_FW_Rev"))
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_Transfer").BackColor)
            Assert.Equal("3 / 3", Ui.Get(Of Label)(form, "lblTransferCnt").Text)

            ' Verify reads each frame back and compares it with the file; all three should match.
            Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btVerify"))
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_Verify_ReadAndVerify").BackColor)
            Assert.Equal("3", Ui.Get(Of Label)(form, "lblVerifyPacket_OK_Cnt").Text)

            ' Starting from frame 2 compares only frames 2 and 3, so the OK count is 2.
            Ui.Get(Of TextBox)(form, "txtVerify_StartFrom").Text = "2"
            Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btVerify"))
            Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_Verify_ReadAndVerify").BackColor)
            Assert.Equal("2", Ui.Get(Of Label)(form, "lblVerifyPacket_OK_Cnt").Text)
            ' An empty start field makes the later verifies begin at the first frame again.
            Ui.Get(Of TextBox)(form, "txtVerify_StartFrom").Text = ""

            ' Index 290 lies in the third block (indices 256 to 383), so frames 1 and 2 still
            ' match the board.
            data(290) = data(290) Xor CByte(&HFF)
            ' Only the file changes; the board keeps the image it was written with.
            Write("RW02502410124.mot", Mot(data, &H1000))
            messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btVerify"))
            Assert.Contains("Verification failed: firmware is different !.", messages)
            Assert.Equal(Color.Red, Ui.Get(Of PictureBox)(form, "Pic_Led_Verify_ReadAndVerify").BackColor)
            ' The two frames before the difference are still counted as OK.
            Assert.Equal("2", Ui.Get(Of Label)(form, "lblVerifyPacket_OK_Cnt").Text)

            ' Going on after the difference still ends as not verified.
            Ui.Get(Of CheckBox)(form, "chkVerifyContinueOnErrors").Checked = True
            Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btVerify"))
            Assert.Equal(Color.Red, Ui.Get(Of PictureBox)(form, "Pic_Led_Verify_ReadAndVerify").BackColor)
            ' With continue-on-errors set, the run counts exactly one differing frame.
            Assert.Equal("1", Ui.Get(Of Label)(form, "lblVerifyPacket_Err_Cnt").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectingARewind1BoardWritesItsIdIntoASingleBlockFirmware()
        ' Replaces the boards file with one REWIND1 entry for code 200.
        File.WriteAllText(Path.Combine(ProgramTests.DataFolder, "Boards", "RWboards.txt"),
            "[BOARDS]" & vbLf & "200,0,9999,REWIND1,1,10000,0,1,1,0,1,1,0,9999,FFF00000" & vbLf)
        Using board As New BoardProcess("I 108 4660" & vbLf & "I 109 22136" & vbLf & "I 110 39612" & vbLf, "DalveRo|REWIND1|RW02502000123")
            ProgramTests.Settings(Sub(s) s.KeyDev1_GatewayTcpPort = board.Port)
            Dim form As frmMain = Ui.StartMain()
            ' 16 bytes at &HFFF01200 make a single block.
            Assert.True(CBool(Ui.Call(form, "ReadFileMOT", Write("RW02502000124.mot", Mot(Bytes(16, 5), &HFFF01200UI)))))
            ' Connecting is what writes the device ID into the loaded block.
            Ui.Call(form, "Device_Connection")

            ' The ID address &HFFF01204 is byte 4 of the only block: six ID bytes, length 6, checksum.
            Dim block As Byte() = DirectCast(Ui.Get(form, "MemFwBlock"), clsBlockFW())(0).byMemVal
            Assert.Equal(DirectCast(Ui.Get(form, "by_ID_Device"), Byte()), block.Skip(4).Take(6).ToArray())
            Assert.Equal(6, block(10))
            ' The eight bytes from offset 4 must sum to 0 mod 256, so the checksum is 256 minus
            ' the low byte of the other seven: if they sum to &H2F5, it is &H0B.
            Assert.Equal(0, block.Skip(4).Take(8).Sum(Function(b) CInt(b)) And &HFF)
        End Using
    End Sub
End Class
