''' <summary>The rules the jobs rest on: frames and addresses, pixel packing, font tables, the
''' flash-size check, the bootloader's blocks, and the refusals on the port and the read start.</summary>
Public Class RuleTests
    Inherits Wizard

    <Test>
    Public Sub Frames_StartEachItemOnTheNext16ByteBoundaryWithThreeAddressBytes()
        Connect()
        ' At three bytes a pixel big.bmp is 200×121×3 = 72,600 bytes, 0x11B98, so it ends at 0x100
        ' + 0x11B98 - 1 = 0x11C97. The next 16-byte boundary, 0x11CA0, needs a third address byte,
        ' and reading it back shows the frame carried all three.
        Drop(Form.PICTURELIST, Picture("big.bmp", 200, 121, 3), Picture("small.bmp", 2, 1, 9))
        Form.TRANSFER.PerformClick()
        CloseReport()
        Dim report As String = File.ReadAllText("Data_Transfer_report.txt")
        StringAssert.Contains("big.bmp" & vbTab & "0x100 ~ 0x11C97", report)
        StringAssert.Contains("small.bmp" & vbTab & "0x11CA0 ~ 0x11CA5", report)
        Dim log As String() = DeviceLog()
        Assert.IsTrue(log(1).StartsWith("WRITE 1 0x100 ~ 0x11C97 72600 bytes:"), log(1))
        Assert.AreEqual("WRITE 1 0x11CA0 ~ 0x11CA5 6 bytes: 3F 09 09 40 09 31", log(2))
        CollectionAssert.AreEqual({"0x011CA0	0x3F	0x09	0x09	0x40	0x09	0x31"}, ReadFlash("011CA0", 6))
    End Sub

    <Test>
    Public Sub Turbo888_AtAFirstStartWithNoBaudChosenSendsTheWholePicture()
        ' Unlike Connect, this leaves the baud list untouched on a start with no ini, and all
        ' 3,600 bytes of the 40×30 picture, up to 0xF0F, must still arrive.
        Open()
        Form.COMPORT.SelectedItem = Port
        Form.CONNECT.PerformClick()
        Drop(Form.PICTURELIST, Picture("first.bmp", 40, 30, 5))
        Form.TRANSFER.PerformClick()
        CloseReport()
        StringAssert.Contains("first.bmp" & vbTab & "0x100 ~ 0xF0F", File.ReadAllText("Data_Transfer_report.txt"))
        Assert.IsTrue(DeviceLog()(1).StartsWith("WRITE 1 0x100 ~ 0xF0F 3600 bytes: 23 05 05 24 05 2D"))
        ' The last pixel (39, 29) with seed 5 has R 1565 mod 256 = 29, G 2615 mod 256 = 55 and B
        ' 35 + 68 = 103, stored as 67 37 1D.
        CollectionAssert.AreEqual({"0x000F0D	0x67	0x37	0x1D"}, ReadFlash("000F0D", 3))
        CollectionAssert.IsEmpty(Messages)
    End Sub

    <Test>
    Public Sub Rgb565_PacksEachPixelLowByteFirst()
        Connect()
        Choose(Form.Speed_Dropbox)
        Choose(Form.RGB565forDisplay320x240ToolStripMenuItem)
        Dim file As String = Path.Combine(Work, "rgb.bmp")
        ' Each pixel becomes 5 red, 6 green and 5 blue bits, sent low byte first: red 0xF800 gives
        ' 00 F8, white FF FF, blue 0x001F gives 1F 00, green 0x07E0 gives E0 07.
        Using image As New Bitmap(4, 1)
            image.SetPixel(0, 0, Color.FromArgb(255, 0, 0))
            image.SetPixel(1, 0, Color.FromArgb(255, 255, 255))
            image.SetPixel(2, 0, Color.FromArgb(0, 0, 255))
            image.SetPixel(3, 0, Color.FromArgb(0, 255, 0))
            image.Save(file, Imaging.ImageFormat.Bmp)
        End Using
        Drop(Form.PICTURELIST, file)
        Form.TRANSFER.PerformClick()
        StringAssert.Contains("rgb.bmp" & vbTab & "0x100 ~ 0x107", IO.File.ReadAllText("Data_Transfer_report.txt"))
        CollectionAssert.Contains(DeviceLog(), "WRITE 1 0x100 ~ 0x107 8 bytes: 00 F8 FF FF 1F 00 E0 07")
    End Sub

    <Test>
    Public Sub FontTables_SendMapIndexAndAHeaderForEveryFont()
        Connect()
        Choose(Form.Speed_Dropbox)
        ' one.c's map goes to 0x100 and its index to 0x110, two.h's to 0x120 and 0x130. The entry
        ' {34, 260} becomes 22 01 04, offset high byte first. The header holds the count 2, then
        ' per font both addresses in three bytes, the height and the space width: 1 + 2 × 8 = 17
        ' bytes, of which the log shows 16.
        Drop(Form.FONTLIST, FontFile("one.c", "0x00, 0x1F, 0x11", "{32, 0}," & vbLf & "{33, 1}," & vbLf & "{34, 260},", 16, 5),
                            FontFile("two.h", "0xFF, 0x80", "{65, 0},", 24, 8))
        Form.TRANSFER.PerformClick()
        CollectionAssert.AreEqual({"CONNECT",
            "WRITE 2 0x100 ~ 0x102 3 bytes: 00 1F 11",
            "WRITE 3 0x110 ~ 0x118 9 bytes: 20 00 00 21 00 01 22 01 04",
            "WRITE 2 0x120 ~ 0x121 2 bytes: FF 80",
            "WRITE 3 0x130 ~ 0x132 3 bytes: 41 00 00",
            "WRITE 3 0x0 ~ 0x10 17 bytes: 02 00 01 00 00 01 10 10 05 00 01 20 00 01 30 18"}, DeviceLog())
    End Sub

    <Test>
    Public Sub FlashSize_HalvesTheRoomAndRefusesAFileThatDoesNotFit()
        Open()
        Dim first As String = Path.Combine(Work, "first.bmp"), second As String = Path.Combine(Work, "second.bmp")
        ' 600×600×3 = 1,080,000 bytes is 25.7 % of 4 MB, shown as 26; the first flash size halves
        ' the room, giving 51.5 %, shown as 52. A second copy would exceed that half, so it is
        ' refused, the bar keeps its value and the report dialog gives the reason.
        Using image As New Bitmap(600, 600)
            image.Save(first, Imaging.ImageFormat.Bmp)
            image.Save(second, Imaging.ImageFormat.Bmp)
        End Using
        Drop(Form.PICTURELIST, first)
        Assert.AreEqual(26, Form.ProgressBar1.Value)
        Form.FLASH_SIZE.SelectedIndex = 0
        Assert.AreEqual(52, Form.ProgressBar1.Value)
        Drop(Form.PICTURELIST, second)
        CollectionAssert.AreEqual({first}, Form.PICTURELIST.Items)
        Assert.AreEqual(52, Form.ProgressBar1.Value)
        Assert.AreEqual("too much for Flash !", Global.DataTransfer_Wizard.My.MyProject.Forms.Form3.REPORT_TEXT.Text)
    End Sub

    ''' <summary>
    ''' Builds one Intel HEX record: count, address high and low, type, data, then the checksum that
    ''' brings the byte sum to a multiple of 256. For HexRecord(0, 4, {8, 0}) the bytes 02 00 00 04
    ''' 08 00 sum to 14, so the checksum is 242, giving ":020000040800F2"; the outer Mod makes a sum
    ''' already divisible by 256 give 00.
    ''' </summary>
    Private Shared Function HexRecord(ByVal address As Integer, ByVal type As Integer, ByVal data As IEnumerable(Of Integer)) As String
        Dim bytes As Integer() = {data.Count, address >> 8, address And &HFF, type}.Concat(data).ToArray()
        Return ":" & String.Concat(bytes.Select(Function(b) b.ToString("X2"))) & ((256 - bytes.Sum() Mod 256) Mod 256).ToString("X2") & vbCrLf
    End Function

    <Test>
    Public Sub Bootloader_SendsBlocksOf256AndTheRestAtTheStartAddressRecord()
        Open()
        Form.COMPORT.SelectedItem = Port
        Form.RePrgmToolStripMenuItem.PerformClick()
        Dim text As String = HexRecord(0, 4, {8, 0})
        For address As Integer = 0 To &H100 Step 16
            ' The data counts up with the address and wraps at 0x100, so both expected writes
            ' begin 00 01 02.
            text &= HexRecord(address, 0, Enumerable.Range(address, 16).Select(Function(b) b And &HFF))
        Next
        text &= HexRecord(0, 5, {8, 0, 0, 0}) & HexRecord(0, 1, {})
        Form.TextBox2.Text = Path.Combine(Work, "blocks.hex")
        File.WriteAllText(Form.TextBox2.Text, text)
        Form.Progr_BT.PerformClick()
        Dim counting As String = " 00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F"
        ' The 272 bytes go out as one 256-byte block and, at the type 05 record, the last 16; the
        ' full block is listed as programed, the rest is not.
        CollectionAssert.AreEqual({"BOOT sync", "BOOT erase", "BOOT write 0x8000000 256 bytes:" & counting, "BOOT write 0x8000100 16 bytes:" & counting}, DeviceLog())
        CollectionAssert.Contains(Form.ListBox2.Items, "08000000 ... programed")
        CollectionAssert.DoesNotContain(Form.ListBox2.Items, "08000100 ... programed")
        CollectionAssert.Contains(Form.ListBox2.Items, "Successful downloaded.")
    End Sub

    <Test>
    Public Sub Connect_ToAPortThatCannotOpenResetsTheWizard()
        Open()
        Form.COMPORT.Items.Add("/dev/ttyNONE")
        Form.COMPORT.SelectedItem = "/dev/ttyNONE"
        ' A port that cannot be opened gives one message and leaves the wizard unconnected: button
        ' text back to connect, port list enabled, transfer disabled.
        Form.CONNECT.PerformClick()
        CollectionAssert.AreEqual({"Serial Port Error !!!" & vbCrLf & "Please select the correct COM Port from PC !"}, Messages)
        Assert.AreEqual({"connect", "COM Port disconnected"}, {Form.CONNECT.Text, Form.ToolStripStatusLabel1.Text})
        Assert.IsTrue(Form.COMPORT.Enabled)
        Assert.IsFalse(Form.TRANSFER.Enabled)
    End Sub

    <Test>
    Public Sub ReadStart_IsFormattedOnEnterAndRefusedPastTheFlash()
        Open()
        Form.ReadDataToolStripMenuItem.PerformClick()
        Form.READNUMBERS.SelectedIndex = 15
        Dim enter As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Form.READSTART.Text = "1a"
        enter.Invoke(Form.READSTART, {New KeyEventArgs(Keys.Enter)})
        ' Index 15 reads 16 bytes, so "1a" is padded to six upper-case digits and the end is 0x1A
        ' + 15 = 0x29.
        Assert.AreEqual({"00001A", "000029"}, {Form.READSTART.Text, Form.READEND.Text})
        For Each start As String In {"3FFFF0", "3FFFFF"}
            Form.READSTART.Text = start
            enter.Invoke(Form.READSTART, {New KeyEventArgs(Keys.Enter)})
            Assert.AreEqual("", Form.READSTART.Text)
        Next
        CollectionAssert.AreEqual({"Start Address is too big !" & vbCrLf & "Try again.", "False Start Address !" & vbCrLf & "Try again."}, Messages)
    End Sub
End Class
