' This partial Form1 drives a serial bootloader and manages the picture and font lists that are
' counted against flash space. To program a device, Progr_BT_Click opens the chosen COM port at
' 115200 baud with even parity. It toggles RTS and DTR and sends 0x7F in into_bootload, then
' erases memory in Erase_Device. It then reads an Intel HEX file into blocks of up to 256 bytes,
' and Progr_Device sends each block with its address and XOR checksums. Each step waits in get_ack
' for the byte 0x79, and any failure closes the port and stops the run. activate_all returns the
' port to the baud rate chosen in Baud_Dropbox with no parity, so settings from programming do not
' stay in effect.
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Drawing
Imports System.Object
Imports System.EventArgs


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub BT_OpenFonts_Click(sender As Object, e As EventArgs) Handles BT_OpenFonts.Click
        ' The filter also accepts upper-case extensions, so .C and .H files show up in the dialog.
        OpenFileDialog_Fonts.Filter = "Font Files|*.c;*.h;*.C;*.H"  'this lines allows only font files to be opened
        OpenFileDialog_Fonts.Multiselect = True 'allow to open more than one file
        OpenFileDialog_Fonts.Title = "Select Font Files" 'Title
        If (OpenFileDialog_Fonts.ShowDialog() = DialogResult.OK) Then 'opens the dialog
            ' Each chosen path is added to FONTLIST in the order the dialog returns it.
            For i = 0 To OpenFileDialog_Fonts.FileNames.Length - 1 'this loop is executed once you select all the font files you want to import
                FONTLIST.Items.Add(OpenFileDialog_Fonts.FileNames(i))
            Next
        End If


    End Sub

    Private Sub PIC_OUT_Click(sender As Object, e As EventArgs) Handles PIC_OUT.Click
        ' Removing an item also drops it from the selection, so the loop ends once every selected
        ' picture is gone. Each picture's size is subtracted before its entry is removed, while
        ' the name is still at hand.
        Do While PICTURELIST.SelectedItems.Count > 0
            flash_size_occupied -= get_image_size(PICTURELIST.SelectedItem)
            update_flash_indicator()
            PICTURELIST.Items.Remove(PICTURELIST.SelectedItem)
        Loop
    End Sub

    Private Sub FONT_OUT_Click(sender As Object, e As EventArgs) Handles FONT_OUT.Click
        ' Works like PIC_OUT_Click, but uses get_font_size for the flash count.
        Do While FONTLIST.SelectedItems.Count > 0
            flash_size_occupied -= get_font_size(FONTLIST.SelectedItem)
            update_flash_indicator()
            FONTLIST.Items.Remove(FONTLIST.SelectedItem)
        Loop
    End Sub

    Public Function IsComPortAvailable(ByVal PortNumber As Long) As Boolean ' check if the com-port is avialable with the port number
        Dim bResult As Boolean = False
        ' Only COM1 to COM16 are tried; any other number returns False without touching the port.
        ' Inside that range, PortName stays changed after the test.
        If PortNumber > 0 And PortNumber <= 16 Then
            SerialPort1.PortName = "COM" & CStr(PortNumber)
            ' With On Error Resume Next, a failed Open does not throw; it leaves Err.Number
            ' nonzero, and that is what decides the result.
            On Error Resume Next
            Err.Clear()
            SerialPort1.Open()
            If Err.Number = 0 Then
                bResult = True
            Else
                bResult = False
            End If
            SerialPort1.Close()
        End If
        Return bResult
    End Function

    Private Sub RePrgmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RePrgmToolStripMenuItem.Click
        If (SerialPort1.IsOpen = True) Then
            SerialPort1.Close()
        End If
        ' The device is reset, which opens and closes the port itself, before the UI changes to
        ' the reprogramming view.
        Reset_Device()
        CONNECT.Text = "connect"
        COMPORT.Enabled = True
        ToolStripStatusLabel1.Text = "COM Port disconnected"
        ToolStripStatusLabel1.ForeColor = Color.Black
        ToolStripStatusLabel1.BackColor = Me.BackColor

        form_selection(3)

        TransferDataToolStripMenuItem.Checked = False
        DeleteDataToolStripMenuItem.Checked = False
        ReadDataToolStripMenuItem.Checked = False
        RePrgmToolStripMenuItem.Checked = True
        CONNECT.Enabled = False
        StatusStrip1.Enabled = False
        ColorDepthToolStripMenuItem.Enabled = False

        ' The label shows the fixed settings that Progr_BT_Click uses, whatever the baud dropdown
        ' says.
        Label5.Text = "( " & COMPORT.Text & ", Baudrate=115200, Databits=8, Stopbits=1, Parity Even )"
        Blink.BackColor = Progr_BT.BackColor
    End Sub

    Private Sub refresh_com_port()
        Dim strArr As String()
        Dim str As String
        COMPORT.Items.Clear()
        strArr = SerialPort.GetPortNames
        '' now add each port to the COMPORT box
        For Each str In strArr
            COMPORT.Items.Add(str)
        Next

        '' try to select previous one
        On Error GoTo label
        ' A stored index past the end of the new list falls back to the first port.
        If current_com > (COMPORT.Items.Count - 1) Then
            COMPORT.SelectedIndex = 0
        Else
            COMPORT.SelectedIndex = current_com
        End If

        SerialPort1.PortName = COMPORT.SelectedItem

        Exit Sub
label:
        MsgBox("No com port available!")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        OpenFileDialog_bslFile.Title = "Open Code"
        OpenFileDialog_bslFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
        OpenFileDialog_bslFile.Filter = "Hex File (*.hex)|*.hex"
        OpenFileDialog_bslFile.RestoreDirectory = True
        OpenFileDialog_bslFile.FileName = ""
        If OpenFileDialog_bslFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not OpenFileDialog_bslFile.FileName = "" Then
                TextBox2.Text = OpenFileDialog_bslFile.FileName
            End If
        End If
    End Sub

    Private Function get_ack() As Boolean
        Dim b As String

        ' Timer2 runs during the read so its ticks can add dots to the log. ReadByte blocks until
        ' a byte arrives or ReadTimeout runs out (3000 ms once into_bootload has run). A timeout
        ' is caught and leaves the result False.
        get_ack = False
        Timer2.Enabled = True

        Try
            b = Hex(SerialPort1.ReadByte())
            ' Hex gives no leading zero, so 0x79 compares as "79". Any other byte, such as 0x1F,
            ' counts as no acknowledge.
            If b = "79" Then
                get_ack = True
            End If

        Catch e As System.TimeoutException
            Application.DoEvents()

        End Try

        Timer2.Enabled = False
        If get_ack = False Then
            Application.DoEvents()
        End If


    End Function

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Dim i As Integer
        Dim j As String

        ' Rewrites the last log line with one more dot, so a wait shows as a growing row of dots.
        ' It also blinks the Blink indicator and counts ticks for the erase timeout.
        i = ListBox2.Items.Count
        j = ListBox2.Items(i - 1)
        ListBox2.Items.RemoveAt(i - 1)
        ListBox2.Items.Add(j + ".")
        If Blink.BackColor = Progr_BT.BackColor Then
            Blink.BackColor = Color.Yellow
        Else
            Blink.BackColor = Progr_BT.BackColor
        End If
        timer_counter += 1
    End Sub

    Private Function into_bootload() As Boolean
        into_bootload = False
        ' During the DTR pulse RTS is held False, and it is raised only afterwards. Reset_Device
        ' instead raises RTS before the pulse.
        SerialPort1.RtsEnable = False
        SerialPort1.DtrEnable = False
        SerialPort1.ReadTimeout = 3000
        System.Threading.Thread.Sleep(50)
        SerialPort1.RtsEnable = False
        System.Threading.Thread.Sleep(50)
        SerialPort1.DtrEnable = True
        System.Threading.Thread.Sleep(10)
        SerialPort1.DtrEnable = False
        System.Threading.Thread.Sleep(10)
        SerialPort1.RtsEnable = True

        System.Threading.Thread.Sleep(100)

        ' After the line toggles, a single 0x7F byte is sent, and boot mode counts as entered only
        ' if 0x79 comes back.
        SerialPort1.Write(Chr(&H7F))
        If get_ack() = True Then
            ListBox2.Items.Add("Boot Mode ready ...")
            into_bootload = True
        Else
            If SerialPort1.IsOpen = True Then
                SerialPort1.Close()
            End If
            ListBox2.Items.Add("into Boot Mode failed.")
        End If

        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
    End Function

    Private Function Erase_Device() As Boolean
        Dim recv As Object

        Erase_Device = False
        ' Command bytes go out in pairs whose XOR is 0xFF, here 0x44 then 0xBB, with a short
        ' busy-wait between them.
        SerialPort1.Write(Chr(&H44))
        delay_200us()
        SerialPort1.Write(Chr(&HBB))
        delay_200us()
        If get_ack() = True Then
            ListBox2.Items.Add("erasing ...")
            ' After the command is acknowledged, the three bytes 0xFF, 0xFF, 0x00 are sent to
            ' start the erase.
            SerialPort1.Write(Chr(&HFF))
            delay_200us()
            SerialPort1.Write(Chr(&HFF))
            delay_200us()
            SerialPort1.Write(Chr(&H0))
            ' The empty line gives Timer2_Tick a line to add dots to while the erase runs.
            ListBox2.Items.Add("")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1

            Timer2.Enabled = True

            timer_counter = 0

' This polls with DoEvents so Timer2 can tick. It waits until data arrives or timer_counter
' reaches 50 ticks. The first character decides the result: 0x79 is success, and 0x1F or silence
' at the limit is failure. Any other byte keeps the loop waiting.
erasing_loop:
            recv = SerialPort1.ReadExisting()
            If recv = "" And timer_counter < 50 Then
                Application.DoEvents()
                GoTo erasing_loop
            ElseIf recv <> "" AndAlso Asc(recv) = &H79 Then
                Erase_Device = True
                ListBox2.Items.Add("All Memory erased.")
            ElseIf recv = "" OrElse Asc(recv) = &H1F Or timer_counter = 50 Then
                If SerialPort1.IsOpen = True Then
                    SerialPort1.Close()
                End If
                ListBox2.Items.Add("Erase failed.")
            Else
                GoTo erasing_loop
            End If

            Timer2.Enabled = False
        Else
            ListBox2.Items.Add("Erase failed.")
        End If
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
    End Function

    ''' <summary>
    ''' A port in use or unplugged stays closed; callers look at IsOpen.
    ''' </summary>
    Private Sub open_port()
        ' Only IOException and UnauthorizedAccessException are swallowed; any other exception from
        ' Open still reaches the caller.
        Try
            SerialPort1.Open()
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    Private Function open_RS232() As Boolean
        SerialPort1.PortName = COMPORT.Text
        open_port()
        ' The 50 ms pause comes before the port state is checked and logged.
        System.Threading.Thread.Sleep(50)
        If SerialPort1.IsOpen Then
            ListBox2.Items.Add(COMPORT.Text & " is opened!")
            open_RS232 = True
        Else
            ListBox2.Items.Add(COMPORT.Text & " can not be opened!")
            open_RS232 = False
        End If
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
    End Function

    Private Sub Progr_BT_Click(sender As Object, e As EventArgs) Handles Progr_BT.Click
        Dim reader As StreamReader
        Dim i As Integer
        Dim line As String
        Dim Lenth As Integer
        Dim recd_type As Integer

        deactivate_all()

        ' Programming always uses 115200 baud, even parity and 9-byte write chunks, whatever
        ' Baud_Dropbox says; activate_all restores the dropdown settings afterwards.
        SerialPort1.BaudRate = 115200
        SerialPort1.Parity = Parity.Even
        Serial_Daten_Buf_Size = 9

        ' The steps run in a fixed order: open the port, enter boot mode, erase, then write. Each
        ' failure closes the port, re-enables the UI and leaves. A failed open or boot entry does
        ' not reset the device.
        If System.IO.File.Exists(TextBox2.Text) = True Then
            If open_RS232() = False Then
                ListBox2.Items.Add("")
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                activate_all()
                Exit Sub
            End If
            If into_bootload() = False Then
                activate_all()
                If SerialPort1.IsOpen Then
                    SerialPort1.Close()
                End If
                ListBox2.Items.Add(COMPORT.Text + " closed!")
                ListBox2.Items.Add("")
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                Exit Sub
            End If

            If Erase_Device() = False Then
                Blink.BackColor = Progr_BT.BackColor

                If SerialPort1.IsOpen Then
                    SerialPort1.Close()
                End If
                ListBox2.Items.Add(COMPORT.Text + " closed!")
                ListBox2.Items.Add("")
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                activate_all()
                Exit Sub
            End If

            Blink.BackColor = Progr_BT.BackColor

            ListBox2.Items.Add("programming...")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1
            Application.DoEvents()

            ' Each line has the form :LLAAAATT followed by data. Mid positions 2, 4/6 and 8 give
            ' the length, the address bytes and the record type. Reading stops at the first line
            ' that does not start with a colon.
            reader = New StreamReader(TextBox2.Text)
            Data_index = 0
            Do While reader.Peek >= 0
                line = reader.ReadLine
                If Microsoft.VisualBasic.Left(line, 1) <> ":" Then
                    Exit Do
                End If
                ' Lenth holds the byte count minus one, so the loop below runs from 0 to Lenth
                ' inclusive. For example, ":10..." gives 0x10 - 1 = 15, which means 16 bytes.
                Lenth = Convert.ToInt16(Mid(line, 2, 2), 16) - 1
                ' The low 16 address bits are taken only from a block's first record. Later
                ' records only add bytes, so the block is written as one run starting at that
                ' address.
                If Data_index = 0 Then
                    Adr_3 = Convert.ToInt16(Mid(line, 4, 2), 16)
                    Adr_4 = Convert.ToInt16(Mid(line, 6, 2), 16)
                End If
                recd_type = Convert.ToInt16(Mid(line, 8, 2), 16)
                If recd_type = 0 Then
                    For i = 0 To Lenth Step 1
                        Data(Data_index) = Convert.ToInt16(Mid(line, 10 + i * 2, 2), 16)
                        Data_index += 1
                    Next
                End If
                ' A block goes out when exactly 256 bytes are collected, or when a type 4, type 5
                ' or end-of-file record arrives with data pending. The test is for exactly 256,
                ' so record lengths must add up to 256 to close a full block here.
                If Data_index = 256 Or ((recd_type = 4 Or recd_type = 5 Or recd_type = 1) And Data_index <> 0) Then
                    If Progr_Device() = False Then
                        If SerialPort1.IsOpen Then
                            SerialPort1.Close()
                        End If
                        Progr_BT.Enabled = True
                        activate_all()
                        reader.Close()
                        Exit Sub
                    End If
                    Data_index = 0
                End If
                ' The upper address is taken after the pending block went out at the old one.
                If recd_type = 4 Then
                    Adr_1 = Convert.ToInt16(Mid(line, 10, 2), 16)
                    Adr_2 = Convert.ToInt16(Mid(line, 12, 2), 16)
                End If
            Loop
            ' If lines are left unread, the loop stopped at a line that does not start with a
            ' colon.
            If reader.Peek >= 0 Then
                ListBox2.Items.Add("Communicate error.")
            Else
                ListBox2.Items.Add("Successful downloaded.")
            End If
            reader.Close()
        Else
            ListBox2.Items.Add("File can not be found.")
        End If
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If
        ListBox2.Items.Add(COMPORT.Text + " closed!")
        ListBox2.Items.Add("")
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
        ' After a run, successful or not, the device is reset through Reset_Device, which reopens
        ' the port by itself.
        Reset_Device()
        activate_all()
        Blink.BackColor = Progr_BT.BackColor
    End Sub

    Private Function Progr_Device() As Boolean
        Progr_Device = False
        ' The write command goes out as 0x31 then 0xCE, a pair whose XOR is 0xFF, and must be
        ' acknowledged before the address is sent.
        SerialPort1.Write(Chr(&H31))
        SerialPort1.Write(Chr(&HCE))
        If get_ack() = False Then
            ListBox2.Items.Add("Program failed.")
            ListBox2.Items.Add("")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            End If
            Exit Function
        End If
        Serial_Daten_Buf_index = 0
        ' The address goes out most significant byte first, Adr_1 through Adr_4, followed by their
        ' XOR. Only the first 5 buffer slots are sent.
        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Adr_1)
        Serial_Daten_Buf_index += 1
        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Adr_2)
        Serial_Daten_Buf_index += 1
        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Adr_3)
        Serial_Daten_Buf_index += 1
        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Adr_4)
        Serial_Daten_Buf_index += 1
        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Cal_CRC_Adr())
        Serial_Daten_Buf_index += 1
        SerialPort1.Write(Serial_Daten_Buf, 0, 5)
        Serial_Daten_Buf_index = 0
        If get_ack() = False Then
            ListBox2.Items.Add("Program failed.")
            ListBox2.Items.Add("")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            End If
            Exit Function
        End If


        ' Data_index is at least 1 here, because the caller only calls this with data pending. So
        ' the count byte ranges from 0x00 to 0xFF.
        SerialPort1.Write(Chr(Data_index - 1))
        For i As Integer = 0 To Data_index - 1 'After addressing, You always transmit one more than the number of bytes you will transmit. If you will transmit 8 bytes, you send 0x07 (count-1) followed by 8 bytes.
            Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(Data(i))
            Serial_Daten_Buf_index += 1
            ' Data is sent in chunks of Serial_Daten_Buf_Size bytes. With 256 bytes and a chunk of
            ' 9, that is 28 full writes of 9, then 4 bytes in the remainder write below.
            If Serial_Daten_Buf_index >= Serial_Daten_Buf_Size Then
                SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_Size)
                Serial_Daten_Buf_index = 0
            End If
        Next
        If Serial_Daten_Buf_index <> 0 Then
            SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_index)
            Serial_Daten_Buf_index = 0
        End If
        ' The data checksum also covers the count byte; see Cal_CRC_Data.
        SerialPort1.Write(Chr(Cal_CRC_Data()))

        If get_ack() = False Then
            ListBox2.Items.Add("Program failed.")
            ListBox2.Items.Add("")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            End If
            Exit Function
        Else
            ' An address is logged only when Adr_3 is even. With 256-byte blocks at aligned
            ' addresses, that is every second block, or once per 512 bytes. For example, 08 00 02
            ' xx logs as "08000200 ... programed".
            If (Adr_3 Mod 2) = 0 Then
                ListBox2.Items.Add(IIf(Adr_1 > 15, "", "0") & Hex(Adr_1) & IIf(Adr_2 > 15, "", "0") & Hex(Adr_2) & IIf(Adr_3 > 15, "", "0") & Hex(Adr_3) & "00" & " ... programed")
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                ListBox2.Update()
            End If

            Progr_Device = True
            ' Each written block toggles Blink between green and the button color. Update repaints
            ' it at once, since the UI thread is busy.
            If Blink.BackColor = Progr_BT.BackColor Then
                Blink.BackColor = Color.Green
            Else
                Blink.BackColor = Progr_BT.BackColor
            End If
            Blink.Update()
            Me.Update()
        End If

    End Function

    Private Function Cal_CRC_Adr() As Byte
        ' XOR of the four address bytes; for example, 08 00 02 00 gives 0x0A.
        Cal_CRC_Adr = Adr_1 Xor Adr_2 Xor Adr_3 Xor Adr_4
    End Function

    Private Function Cal_CRC_Data() As Byte
        ' The checksum starts with the count byte and XORs in each data byte. For example, two
        ' bytes 0x12 and 0x34 give 0x01 Xor 0x12 Xor 0x34 = 0x27.
        Cal_CRC_Data = Data_index - 1
        For i = 0 To Data_index - 1
            Cal_CRC_Data = Cal_CRC_Data Xor Data(i)
        Next
    End Function

    Private Sub delay_500us()
        Dim delay_count As Long
        ' These are busy-wait loops with no clock behind them, so the real delay depends on CPU
        ' speed and compiler settings, whatever the name says.
        For i As Integer = 1 To 120000
            delay_count += 1
        Next
    End Sub

    Private Sub delay_300us()
        Dim delay_count As Long
        For i As Integer = 1 To 90000
            delay_count += 1
        Next
    End Sub

    Private Sub delay_200us()
        Dim delay_count As Long
        For i As Integer = 1 To 48000
            delay_count += 1
        Next
    End Sub

    Private Sub Reset_Device()
        deactivate_all()
        SerialPort1.PortName = COMPORT.Text
        ' An already open port is used as is; otherwise open_port is tried, and a port that stays
        ' closed ends the reset with a log line.
        If SerialPort1.IsOpen Then
        Else
            open_port()
        End If
        If SerialPort1.IsOpen Then
            ListBox2.Items.Add(COMPORT.Text & " is opened!")
        Else
            ListBox2.Items.Add(COMPORT.Text & " can not be opened!")
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1

            activate_all()
            Exit Sub
        End If

        ' RTS is raised before DTR is pulsed for 50 ms. This differs from into_bootload, which
        ' keeps RTS False through its DTR pulse.
        SerialPort1.RtsEnable = True
        System.Threading.Thread.Sleep(50)
        SerialPort1.DtrEnable = True
        System.Threading.Thread.Sleep(50)
        SerialPort1.DtrEnable = False
        ListBox2.Items.Add("Device reseted!")
        SerialPort1.Close()
        ListBox2.Items.Add(COMPORT.Text & " closed!")
        ListBox2.Items.Add("")
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
        activate_all()
    End Sub

    ''' <summary>
    ''' These controls are disabled during serial work so no second operation can start while the
    ''' port is busy.
    ''' </summary>
    Private Sub deactivate_all()
        AboutToolStripMenuItem.Enabled = False
        TaskToolStripMenuItem.Enabled = False
        COMPORT.Enabled = False
        TextBox2.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Progr_BT.Enabled = False
    End Sub

    Private Sub activate_all()
        AboutToolStripMenuItem.Enabled = True
        TaskToolStripMenuItem.Enabled = True
        COMPORT.Enabled = True
        TextBox2.Enabled = True
        Button1.Enabled = True
        Button2.Enabled = True
        Button3.Enabled = True
        Progr_BT.Enabled = True
        ' Besides re-enabling the controls, this restores the baud rate and chunk size chosen in
        ' Baud_Dropbox and sets parity to None. It undoes the 115200-baud, even-parity setup from
        ' Progr_BT_Click.
        If Baud_Dropbox.SelectedIndex = 0 Then
            SerialPort1.BaudRate = 115200
            Serial_Daten_Buf_Size = 9
        Else
            SerialPort1.BaudRate = 230400
            Serial_Daten_Buf_Size = 18
        End If
        SerialPort1.Parity = Parity.None
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ListBox2.Items.Clear()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Reset_Device()
    End Sub

    Private Sub COMPORT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMPORT.SelectedIndexChanged
        ' This text differs from the one set in RePrgmToolStripMenuItem_Click. Both show the fixed
        ' programming settings rather than the dropdown.
        Label5.Text = "( " & COMPORT.Text & ", Baudrate = always 115200, Databits = 8, Stopbits = 1, Parity Even )"
    End Sub

    Private Sub ImportMenuItem1_Click(sender As Object, e As EventArgs) Handles ImportMenuItem1.Click
        ImportFile.Filter = "TXT Files|*.TXT;*.txt"
        ImportFile.Multiselect = False
        ImportFile.Title = "Select Report Files"
        If (ImportFile.ShowDialog() = DialogResult.OK) Then 'opens the dialog-----prompts you to press okay to select a file
            If ImportFile.FileName <> "" Then
                Dim reader As StreamReader = New StreamReader(ImportFile.FileName)
                Dim line As String = ""
                Dim imagename_last As String = ""
                Dim tab_pos As Integer
                Dim height_tag_pos As Integer
                Dim fonts_tag_pos As Integer
                Dim error_messag As String = " The File(s):" & vbCrLf & vbCrLf
                Dim non_existing As Integer = 0
                Dim file_path As String
                Dim file_path_index As Integer
                ' Importing replaces the current lists and starts the flash count at zero, so the
                ' report alone decides the contents afterwards.
                flash_size_occupied = 0
                ProgressBar1.Value = 0 '0 %
                PICTURELIST.Items.Clear()
                FONTLIST.Items.Clear()
                file_path_index = InStrRev(ImportFile.FileName, "\")
                ' file_path is the report's folder with no trailing backslash, for example C:\proj
                ' for C:\proj\r.txt.
                file_path = Mid(ImportFile.FileName, 1, file_path_index - 1)
                Do While reader.Peek >= 0
                    line = reader.ReadLine
                    file_path_index = InStr(1, line, "$PROJ_DIR$")
                    If file_path_index > 0 Then
                        ' The token is taken to start the line. Mid from 11 drops its 10
                        ' characters, so "$PROJ_DIR$\img\a.bmp" becomes "C:\proj\img\a.bmp".
                        line = file_path & Mid(line, 11)
                    End If
                    ' Only lines that hold a drive path (":\") or a network path ("\\") are read.
                    ' The file name is the text before the first tab.
                    If (InStr(1, line, ":\") > 0 Or InStr(1, line, "\\") > 0) Then
                        tab_pos = InStr(1, line, vbTab)
                        ' A line with no tab is a name alone.
                        If tab_pos = 0 Then tab_pos = Len(line) + 1
                        height_tag_pos = InStr(1, line, vbTab & "img.Height: ")
                        fonts_tag_pos = InStr(1, line, vbTab & "Fonts ")
                        ' A name is skipped only when it equals the one just before it, so repeats
                        ' that are not next to each other are processed again.
                        If Not imagename_last = Microsoft.VisualBasic.Left(line, tab_pos - 1) Then
                            imagename_last = Microsoft.VisualBasic.Left(line, tab_pos - 1)
                            If File.Exists(imagename_last) Then
                                If height_tag_pos > 0 Then
                                    flash_size_occupied += get_image_size(imagename_last)
                                    ' update_flash_indicator returning False means the file did
                                    ' not fit. In that case its size is taken back out of the
                                    ' count and the file is not listed.
                                    If update_flash_indicator() = True Then
                                        PICTURELIST.Items.Add(imagename_last)
                                    Else
                                        flash_size_occupied -= get_image_size(imagename_last)
                                    End If
                                End If
                                If fonts_tag_pos > 0 Then
                                    flash_size_occupied += get_font_size(imagename_last)
                                    If update_flash_indicator() = True Then
                                        FONTLIST.Items.Add(imagename_last)
                                    Else
                                        flash_size_occupied -= get_font_size(imagename_last)
                                    End If
                                End If
                            Else
                                ' Missing files are collected and reported together in one message
                                ' after the whole report has been read.
                                non_existing += 1
                                error_messag += imagename_last & vbCrLf
                            End If
                        End If
                    End If

                Loop
                reader.Close()
                If non_existing > 0 Then
                    error_messag += vbCrLf & vbCrLf & "does(do) not exist, and can not be imported!"
                    MsgBox(error_messag, MsgBoxStyle.Critical, "Warning!")
                End If

            End If
        End If
    End Sub

    Private Sub ExportMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportMenuItem1.Click
        ExportFile.Filter = "TXT Files|*.TXT;*.txt"
        ExportFile.Title = "Save a Report File"
        If ExportFile.ShowDialog() <> DialogResult.OK Then Exit Sub
        If ExportFile.FileName <> "" Then
            ' The fixed report file in the current directory is copied to the chosen name, using
            ' the system copy dialogs. If the user cancels, nothing is copied.
            My.Computer.FileSystem.CopyFile(System.IO.Directory.GetCurrentDirectory() & "\Data_Transfer_report.txt", ExportFile.FileName, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        End If
    End Sub

    Private Sub RefreshComPortStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RefreshComPortStripMenuItem1.Click
        If COMPORT.Enabled = True Then
            refresh_com_port()
        End If
    End Sub

    Private Sub Baud_Dropbox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Baud_Dropbox.SelectedIndexChanged
        ' Index 0 gives 115200 baud and 9-byte chunks; any other index gives 230400 baud and
        ' 18-byte chunks. activate_all repeats this mapping.
        If Baud_Dropbox.SelectedIndex = 0 Then
            SerialPort1.BaudRate = 115200
            Serial_Daten_Buf_Size = 9
        Else
            SerialPort1.BaudRate = 230400
            Serial_Daten_Buf_Size = 18
        End If
        SerialPort1.Parity = Parity.None
    End Sub

    Private Sub Speed_Dropbox_Click(sender As Object, e As EventArgs) Handles Speed_Dropbox.Click
        ' Toggles the check mark by hand, then reopens the drop-down so the menu stays visible
        ' after the click.
        If Speed_Dropbox.Checked = True Then
            Speed_Dropbox.Checked = False
        Else
            Speed_Dropbox.Checked = True
        End If
        SeriellPortToolStripMenuItem.ShowDropDown()
    End Sub
End Class
