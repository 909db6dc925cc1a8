''' <summary>One short test for each job of the program, run as its user would run it.</summary>
Public Class JobTests
    Inherits Wizard

    ''' <summary>
    ''' Builds the ini text in the layout the tests expect the program to read and save: each
    ''' heading on its own line, its value in parentheses on the next, every line ended by CRLF. The
    ''' exit test compares the saved file to this text character for character, so any change in
    ''' spacing or order breaks it.
    ''' </summary>
    Private Shared Function Ini(ByVal index As Integer, ByVal depth As String, ByVal baud As String) As String
        Return "COM-PORT:" & vbCrLf & "(" & index & ")" & vbCrLf & "COLOR-DEPTH:" & vbCrLf & "(" & depth & ")" & vbCrLf &
            "Baudrate for Pics & Fonts Transfer:" & vbCrLf & "(" & baud & ")" & vbCrLf
    End Function

    ''' <summary>
    ''' The ini names the port by its position in the system's port list, not by its name; if Port
    ''' is not listed, IndexOf gives -1 and that is the value written.
    ''' </summary>
    Private Shared ReadOnly PortIndex As Integer = Array.IndexOf(IO.Ports.SerialPort.GetPortNames(), Port)

    <Test>
    Public Sub Start_AppliesTheSavedIniAndFillsTheLists()
        ' Port index, depth 565 and 115200 baud; the checks below expect 115200 to land on the
        ' first baud entry, the same entry Connect selects.
        Open(Ini(PortIndex, "565", "115200"))
        Assert.AreEqual(Port, Form.COMPORT.SelectedItem)
        Assert.IsTrue(Form.RGB565forDisplay320x240ToolStripMenuItem.Checked)
        Assert.AreEqual("Color Depth:   RGB 5:6:5", Form.ToolStripStatusLabel2.Text)
        Assert.AreEqual(0, Form.Baud_Dropbox.SelectedIndex)
        ' 64 sectors of 64 KB, and 64 blocks of 16 subsectors of 4 KB each, cover the 4 MB flash;
        ' the read count list has 256 entries, and ReadFlash selects count - 1, so index 0 means
        ' one byte.
        Assert.AreEqual({64, 64, 16, 256}, {Form.SECTOR.Items.Count, Form.SUBSECTOR1.Items.Count, Form.SUBSECTOR2.Items.Count, Form.READNUMBERS.Items.Count})
        ' Items are upper-case hex without padding: the last sector is "3F" and the last subsector
        ' digit "F".
        Assert.AreEqual({"3F", "F", "1"}, {Form.SECTOR.Items(63), Form.SUBSECTOR2.Items(15), CStr(Form.READNUMBERS.SelectedItem)})
        Assert.IsFalse(Form.TRANSFER.Enabled)

        ' Closing saves the ini. Holding it open with FileShare.None keeps the next start from
        ' reading it, and the form must still come up with its lists filled. Open asks My.Forms
        ' for Form1 again, which gives a new instance because the closed one was disposed.
        Form.Close()
        Using locked As New FileStream("DataTransfer_Wizard.ini", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Open()
            Assert.AreEqual(256, Form.READNUMBERS.Items.Count)
        End Using
    End Sub

    <Test>
    Public Sub SerialPort_ConnectEnablesTheJobsAndDisconnectEndsThem()
        Connect()
        Assert.IsTrue(Form.TRANSFER.Enabled)
        Form.DeleteDataToolStripMenuItem.PerformClick()
        Assert.IsTrue(Form.ERASEBUTTON.Enabled)
        Form.ReadDataToolStripMenuItem.PerformClick()
        Assert.IsTrue(Form.READDATA.Enabled)
        ' Clicking CONNECT a second time disconnects; the device's log ends in STOP, so the stop
        ' frame goes out before the port closes.
        Form.CONNECT.PerformClick()
        Assert.AreEqual("COM Port disconnected", Form.ToolStripStatusLabel1.Text)
        Assert.IsFalse(Form.READDATA.Enabled)
        Assert.IsFalse(Form.SerialPort1.IsOpen)
        CollectionAssert.AreEqual({"CONNECT", "STOP"}, DeviceLog())
        ' The speed item is checked at this point, so the first choice clears it and the second
        ' sets it again.
        Choose(Form.Speed_Dropbox)
        Assert.IsFalse(Form.Speed_Dropbox.Checked)
        Choose(Form.Speed_Dropbox)
        Assert.IsTrue(Form.Speed_Dropbox.Checked)
        ' Connecting, switching jobs and disconnecting must raise no message box; the timer in
        ' Wizard records every one it closes.
        CollectionAssert.IsEmpty(Messages)
    End Sub

    <Test>
    Public Sub ColorDepth_ChangesTheStatusAndTheIni()
        Open()
        ' The choice must reach the ini while the form is still open, not only when it closes.
        Choose(Form.RGB565forDisplay320x240ToolStripMenuItem)
        Assert.AreEqual("Color Depth:   RGB 5:6:5", Form.ToolStripStatusLabel2.Text)
        Assert.IsFalse(Form.RGB888forDisplay480x272ToolStripMenuItem.Checked)
        StringAssert.Contains("COLOR-DEPTH:" & vbCrLf & "(565)", File.ReadAllText("DataTransfer_Wizard.ini"))
        Choose(Form.RGB888forDisplay480x272ToolStripMenuItem)
        StringAssert.Contains("COLOR-DEPTH:" & vbCrLf & "(888)", File.ReadAllText("DataTransfer_Wizard.ini"))
    End Sub

    <Test>
    Public Sub Lists_TakePicturesAndFontsReorderAndRemoveThem()
        Open()
        ' At three bytes a pixel the 256×128 picture needs 98,304 of the 4,194,304 flash bytes,
        ' 2.3 %, which the bar rounds to 2.
        Dim big As String = Picture("big.bmp", 256, 128, 1)
        ' The bitmap is taken and the text file dropped with it is skipped; the font list below
        ' does the same with a .txt file.
        Drop(Form.PICTURELIST, big, Path.Combine(Work, "notes.txt"))
        CollectionAssert.AreEqual({big}, Form.PICTURELIST.Items)
        Assert.AreEqual(2, Form.ProgressBar1.Value)
        Dim font As String = FontFile("f.c", "0x01, 0x02", "{32, 0},")
        Drop(Form.FONTLIST, font, Path.Combine(Work, "f.txt"))
        CollectionAssert.AreEqual({font}, Form.FONTLIST.Items)

        Dim b As String = Picture("b.bmp", 2, 2, 0), c As String = Picture("c.bmp", 2, 2, 0)
        ' New files go to the end, giving big, b, c; moving c up swaps it with b, and moving big
        ' down swaps it with c. ClearSelected keeps the earlier selection from being moved along
        ' with the next one.
        Drop(Form.PICTURELIST, b, c)
        Form.PICTURELIST.SetSelected(2, True)
        Form.PICTURELISTUP.PerformClick()
        CollectionAssert.AreEqual({big, c, b}, Form.PICTURELIST.Items)
        Form.PICTURELIST.ClearSelected()
        Form.PICTURELIST.SetSelected(0, True)
        Form.PICTURELISTDOWN.PerformClick()
        CollectionAssert.AreEqual({c, big, b}, Form.PICTURELIST.Items)

        Form.PICTURELIST.ClearSelected()
        Form.PICTURELIST.SetSelected(1, True)
        ' Removing big leaves two 2×2 pictures of 12 bytes each, far under 1 % of the flash, so
        ' the bar drops to 0.
        Form.PIC_OUT.PerformClick()
        CollectionAssert.AreEqual({c, b}, Form.PICTURELIST.Items)
        Assert.AreEqual(0, Form.ProgressBar1.Value)
        Form.FONTLIST.SetSelected(0, True)
        Form.FONT_OUT.PerformClick()
        CollectionAssert.IsEmpty(Form.FONTLIST.Items)
    End Sub

    <Test>
    Public Sub Transfer_PutsPicturesAndFontsAtTheReportsAddresses()
        ' Each item starts at the next 16-byte boundary: a.bmp, 4×2×3 = 24 bytes, at 0x100–0x117;
        ' b.bmp, 27 bytes, at 0x120–0x13A; the 6-byte font map at 0x140; the index, three entries
        ' of three bytes, at 0x150–0x158.
        Connect()
        Drop(Form.PICTURELIST, Picture("a.bmp", 4, 2, 10), Picture("b.bmp", 3, 3, 200))
        Drop(Form.FONTLIST, FontFile("f.c", "0x00, 0x1F, 0x11, 0xFF, 0x80, 0x42", "{32, 0}," & vbLf & "{33, 2}," & vbLf & "{34, 4},"))
        Form.TRANSFER.PerformClick()

        Dim report As String = File.ReadAllText("Data_Transfer_report.txt")
        StringAssert.Contains("a.bmp" & vbTab & "0x100 ~ 0x117" & vbTab & "img.Height: 2" & vbTab & "img.Width: 4", report)
        StringAssert.Contains("b.bmp" & vbTab & "0x120 ~ 0x13A", report)
        StringAssert.Contains("f.c" & vbTab & vbTab & "Fonts Map starts:" & vbTab & "0x140 ~ 0x145", report)
        StringAssert.Contains("f.c" & vbTab & vbTab & "Fonts Index starts:" & vbTab & "0x150 ~ 0x158", report)
        ' Pixels go row by row from the top as blue, green, red: a.bmp's pixel (0,0) with seed 10
        ' is R 10, G 10, B 70, hence 46 0A 0A. Index entries are the character and a two-byte
        ' offset, high byte first. The last frame, command 3 at address 0, is the 9-byte header:
        ' font count 1, map address 00 01 40, index address 00 01 50, height 0x10 and space width
        ' 5.
        CollectionAssert.AreEqual({"CONNECT",
            "WRITE 1 0x100 ~ 0x117 24 bytes: 46 0A 0A 47 0A 32 48 0A 5A 49 0A 82 47 64 0A 48",
            "WRITE 1 0x120 ~ 0x13A 27 bytes: 78 C8 C8 79 C8 F0 7A C8 18 79 22 C8 7A 22 F0 7B",
            "WRITE 2 0x140 ~ 0x145 6 bytes: 00 1F 11 FF 80 42",
            "WRITE 3 0x150 ~ 0x158 9 bytes: 20 00 00 21 00 02 22 00 04",
            "WRITE 3 0x0 ~ 0x8 9 bytes: 01 00 01 40 00 01 50 10 05"}, DeviceLog())
        StringAssert.StartsWith("Report File is saved in:", Global.DataTransfer_Wizard.My.MyProject.Forms.Form3.REPORT_TEXT.Text)
        Assert.IsTrue(Form.ExportMenuItem1.Enabled)
    End Sub

    <Test>
    Public Sub DeleteData_ShowsTheRangeAndEachModeErasesIt()
        Connect()
        Form.DeleteDataToolStripMenuItem.PerformClick()
        Form.ERASE2.PerformClick()
        ' Sector 3F covers 64 KB, 0x3F0000–0x3FFFFF; in subsector mode 3F and A select the 4 KB
        ' block 0x3FA000–0x3FAFFF; bulk mode shows the whole flash.
        Form.SECTOR.SelectedItem = "3F"
        Assert.AreEqual("Adr. 0x3F0000 ~ 0x3FFFFF will be erased", Form.ERASEADRESSE.Text)
        Form.ERASE3.PerformClick()
        Form.SUBSECTOR1.SelectedItem = "3F"
        Form.SUBSECTOR2.SelectedItem = "A"
        Assert.AreEqual("Adr. 0x3FA000 ~ 0x3FAFFF will be erased", Form.ERASEADRESSE.Text)
        Form.ERASE1.PerformClick()
        Assert.AreEqual("Adr. 0x000000 ~ 0x3FFFFF will be erased", Form.ERASEADRESSE.Text)

        ' Each round writes a.bmp at 0x100 again, erases with one mode at sector or subsector 0,
        ' which both cover 0x100, and expects the 8 bytes read back to be 0xFF. Clearing the list
        ' keeps the picture at 0x100 in every round, and CloseReport dismisses the dialog that
        ' keeps the main form disabled.
        For Each mode As RadioButton In {Form.ERASE1, Form.ERASE2, Form.ERASE3}
            Form.TransferDataToolStripMenuItem.PerformClick()
            Form.PICTURELIST.Items.Clear()
            Drop(Form.PICTURELIST, Picture("a.bmp", 4, 2, 10))
            Form.TRANSFER.PerformClick()
            CloseReport()
            Form.DeleteDataToolStripMenuItem.PerformClick()
            mode.PerformClick()
            Form.SECTOR.SelectedItem = "00"
            Form.SUBSECTOR1.SelectedItem = "00"
            Form.SUBSECTOR2.SelectedItem = "0"
            Form.ERASEBUTTON.PerformClick()
            ' Among these three modes, the sector list is enabled only in sector mode and the
            ' subsector list only in subsector mode; mode.Text names the failing round.
            Assert.AreEqual({mode Is Form.ERASE2, mode Is Form.ERASE3}, {Form.SECTOR.Enabled, Form.SUBSECTOR1.Enabled}, mode.Text)
            Assert.AreEqual("0x000100" & String.Concat(Enumerable.Repeat(vbTab & "0xFF", 8)), ReadFlash("000100", 8)(0), mode.Text)
        Next
        Dim log As String() = DeviceLog()
        ' A subset check, because the log also holds every round's writes and reads.
        CollectionAssert.IsSubsetOf({"ERASE bulk 0x0 ~ 0x3FFFFF", "ERASE sector 0x0 ~ 0xFFFF", "ERASE subsector 0x0 ~ 0xFFF"}, log)
    End Sub

    <Test>
    Public Sub ReadData_ListsEightBytesALineAndRefusesABadStart()
        Connect()
        Drop(Form.PICTURELIST, Picture("a.bmp", 4, 2, 10))
        Form.TRANSFER.PerformClick()
        CloseReport()
        ' 20 bytes make two full lines of eight and one of four, each led by its six-digit start
        ' address; the values are a.bmp's blue, green, red bytes from 0x100.
        CollectionAssert.AreEqual({"0x000100	0x46	0x0A	0x0A	0x47	0x0A	0x32	0x48	0x0A",
                                   "0x000108	0x5A	0x49	0x0A	0x82	0x47	0x64	0x0A	0x48",
                                   "0x000110	0x64	0x32	0x49	0x64"}, ReadFlash("000100", 20))

        ' OnValidating is protected, so reflection raises Validating as leaving the box would;
        ' both a non-hex start and an empty one must be cleared.
        Dim validate As Reflection.MethodInfo = GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each start As String In {"XYZ", ""}
            Form.READSTART.Text = start
            validate.Invoke(Form.READSTART, {New ComponentModel.CancelEventArgs()})
            Assert.AreEqual("", Form.READSTART.Text)
        Next
        ' Reading with the emptied start is refused and the button stays enabled; over the two
        ' validations and this click exactly two such messages are expected.
        Form.READNUMBERS.SelectedIndex = 3
        Form.READDATA.PerformClick()
        Assert.IsTrue(Form.READDATA.Enabled)
        CollectionAssert.AreEqual({"False Start Address !" & vbCrLf & "Try again.", "False Start Address !" & vbCrLf & "Try again."}, Messages)
    End Sub

    <Test>
    Public Sub ReProgram_WritesTheHexFileThroughTheBootloader()
        Open()
        Form.COMPORT.SelectedItem = Port
        Form.RePrgmToolStripMenuItem.PerformClick()
        Form.TextBox2.Text = Path.Combine(Work, "none.hex")
        ' A missing hex file is reported in the list, and the exact device log below shows nothing
        ' was sent for it.
        Form.Progr_BT.PerformClick()
        CollectionAssert.Contains(Form.ListBox2.Items, "File can not be found.")

        Form.TextBox2.Text = Path.Combine(Work, "p.hex")
        ' Intel HEX: the type 04 record sets the upper address to 0x0800, sixteen data bytes
        ' follow at 0x08000000, type 05 gives the start address and type 01 ends the file. The
        ' device must see sync, an erase of all program memory, then one write of the 16 bytes.
        File.WriteAllText(Form.TextBox2.Text, ":020000040800F2" & vbCrLf & ":10000000000102030405060708090A0B0C0D0E0F78" & vbCrLf & ":0400000508000000EF" & vbCrLf & ":00000001FF" & vbCrLf)
        Form.Progr_BT.PerformClick()
        CollectionAssert.Contains(Form.ListBox2.Items, "Successful downloaded.")
        CollectionAssert.AreEqual({"BOOT sync", "BOOT erase", "BOOT write 0x8000000 16 bytes: 00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F"}, DeviceLog())

        ' 272 bytes, a new upper address, 4 bytes, and the end with no type 5 record; then 256
        ' bytes followed by a type 5 record.
        Dim records As String = ":020000040800F2" & vbCrLf
        ' Step 16 from 0 to 0x100 gives seventeen records, the last one at 0x100.
        For address As Integer = 0 To &H100 Step 16
            records &= ":10" & address.ToString("X4") & "00" & String.Concat(Enumerable.Repeat("11", 16)) & "00" & vbCrLf
        Next
        File.WriteAllText(Form.TextBox2.Text, records & ":020000040801F1" & vbCrLf & ":04000000AABBCCDD00" & vbCrLf & ":00000001FF" & vbCrLf)
        Form.ListBox2.Items.Clear()
        Form.Progr_BT.PerformClick()
        CollectionAssert.Contains(Form.ListBox2.Items, "Successful downloaded.")
        ' Expected split: one full 256-byte block, the remaining 16 bytes at 0x8000100 once the
        ' upper address changes, and the 4 bytes at 0x8010000 when the file ends. A subset check,
        ' because the log holds the earlier run too.
        CollectionAssert.IsSubsetOf({"BOOT write 0x8000000 256 bytes: 11 11 11 11 11 11 11 11 11 11 11 11 11 11 11 11",
                                     "BOOT write 0x8000100 16 bytes: 11 11 11 11 11 11 11 11 11 11 11 11 11 11 11 11",
                                     "BOOT write 0x8010000 4 bytes: AA BB CC DD"}, DeviceLog())
        ' Without the last data record exactly 256 bytes remain, one full block, followed by a
        ' type 05 record.
        File.WriteAllText(Form.TextBox2.Text, records.Substring(0, records.LastIndexOf(":10")) & ":0400000508000000EF" & vbCrLf & ":00000001FF" & vbCrLf)
        Form.ListBox2.Items.Clear()
        Form.Progr_BT.PerformClick()
        CollectionAssert.Contains(Form.ListBox2.Items, "Successful downloaded.")

        ' A port that cannot be opened is reported in the list, and the program button is enabled
        ' again for another try.
        Form.COMPORT.Items.Add("/dev/ttyUSB9")
        Form.COMPORT.SelectedItem = "/dev/ttyUSB9"
        Form.Progr_BT.PerformClick()
        CollectionAssert.Contains(Form.ListBox2.Items, "/dev/ttyUSB9 can not be opened!")
        Assert.IsTrue(Form.Progr_BT.Enabled)
        Form.ExitToolStripMenuItem.PerformClick()
        Assert.IsTrue(Form.IsDisposed)
    End Sub

    <Test>
    Public Sub Import_ListsTheReportsFilesAndNamesTheMissingOnes()
        Open()
        ' Path.Combine makes real folders "C:" and "proj" under Work; the report names its files
        ' under $PROJ_DIR$ with backslashes, and the chosen report path is given in the same mixed
        ' form.
        Dim project As String = Path.Combine(Work, "C:", "proj")
        Directory.CreateDirectory(project)
        FontFile(Path.Combine("C:", "proj", "f.c"), "0x01", "{32, 0},")
        File.WriteAllText(Path.Combine(project, "report.txt"), "Report of Data Transfer" & vbCrLf & vbCrLf &
            "$PROJ_DIR$\f.c" & vbTab & vbTab & "Fonts Map starts:" & vbTab & "0x100 ~ 0x100" & vbCrLf &
            "$PROJ_DIR$\gone.c" & vbTab & vbTab & "Fonts Map starts:" & vbTab & "0x110 ~ 0x110" & vbCrLf)
        FileAnswers.Enqueue(Work & "/C:\proj\report.txt")
        Form.ImportMenuItem1.PerformClick()
        ' $PROJ_DIR$ is expected to become the chosen report's folder as written, Work &
        ' "/C:\proj"; f.c exists and is listed, while gone.c is left out and named in a single
        ' message.
        CollectionAssert.AreEqual({Work & "/C:\proj\f.c"}, Form.FONTLIST.Items)
        Assert.AreEqual(1, Messages.Count)
        StringAssert.Contains(Work & "/C:\proj\gone.c" & vbCrLf, Messages(0))
        StringAssert.Contains("does(do) not exist, and can not be imported!", Messages(0))
    End Sub

    <Test>
    Public Sub Export_CopiesTheReportToTheChosenFile()
        Connect()
        Drop(Form.PICTURELIST, Picture("a.bmp", 2, 2, 10))
        Form.TRANSFER.PerformClick()
        CloseReport()
        ' With no queued answer the dialog is cancelled and nothing may be copied or reported; the
        ' second click saves to copy.txt, which must match the report line by line.
        Form.ExportMenuItem1.PerformClick()
        Dim copy As String = Path.Combine(Work, "copy.txt")
        FileAnswers.Enqueue(copy)
        Form.ExportMenuItem1.PerformClick()
        Assert.AreEqual(File.ReadAllLines("Data_Transfer_report.txt"), File.ReadAllLines(copy))
        CollectionAssert.IsEmpty(Messages)
    End Sub

    <Test>
    Public Sub ExitAndClosing_SendTheStopCodeAndSaveTheIni()
        ' Closing with the port open must close it and save the ini: port index, the depth just
        ' chosen, and 115200, the baud Connect selected.
        Connect()
        Choose(Form.RGB565forDisplay320x240ToolStripMenuItem)
        Form.Close()
        Assert.IsFalse(Form.SerialPort1.IsOpen)
        Assert.AreEqual(Ini(PortIndex, "565", "115200"), File.ReadAllText("DataTransfer_Wizard.ini"))

        ' Exit must behave like closing the window: the device logs STOP after each CONNECT, and
        ' the ini holds the new depth.
        Open()
        Connect()
        Choose(Form.RGB888forDisplay480x272ToolStripMenuItem)
        Form.ExitToolStripMenuItem.PerformClick()
        Assert.IsTrue(Form.IsDisposed)
        Assert.AreEqual(Ini(PortIndex, "888", "115200"), File.ReadAllText("DataTransfer_Wizard.ini"))
        CollectionAssert.AreEqual({"CONNECT", "STOP", "CONNECT", "STOP"}, DeviceLog())
    End Sub

    <Test>
    Public Sub ReportDialog_StaysWithoutItsFileAndOkReturnsToTheWizard()
        Connect()
        Drop(Form.PICTURELIST, Picture("a.bmp", 2, 2, 10))
        Form.TRANSFER.PerformClick()
        ' Form3 is the default instance the transfer showed; while it is open the main form stays
        ' disabled.
        Dim report As DataTransfer_Wizard.Form3 = Global.DataTransfer_Wizard.My.MyProject.Forms.Form3
        Assert.IsFalse(Form.Enabled)
        ' With the report file deleted, Button1 must leave the dialog open; REPORT_OK hides it and
        ' enables the main form again.
        File.Delete("Data_Transfer_report.txt")
        report.Button1.PerformClick()
        Assert.IsTrue(report.Visible)
        report.REPORT_OK.PerformClick()
        Assert.IsFalse(report.Visible)
        Assert.IsTrue(Form.Enabled)
    End Sub
End Class
