' Drives a serial link to a flash-programming device from a Windows form: connecting and
' disconnecting, sizing dropped image and font files against the selected flash capacity, and
' streaming image pixels to the device. Every device operation begins with send_startcode, which
' writes a start byte, a command byte and, for the listed commands, six parameter bytes, pausing
' between bytes through delay unless Speed_Dropbox is checked. The shared flash_size_occupied
' total grows as files are dropped and is checked by update_flash_indicator, which also drives
' ProgressBar1. TRANSFER_Click resets the report file and flash_transf_addr_end, then sends
' pictures before fonts. send_pictures advances both transfer addresses per image so consecutive
' images land at 16-byte-aligned flash addresses. get_answer is consulted after connect,
' disconnect and each image to decide whether to go on.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The button caption is the connection state, so its text decides between the connect and
    ''' disconnect branches.
    ''' </summary>
    Private Sub CONNECT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CONNECT.Click
        ' Any runtime error, such as Open failing on a busy or missing port, jumps to ErrComPort,
        ' which puts the UI back into the disconnected state.
        On Error GoTo ErrComPort

        If CONNECT.Text = "connect" Then
            CONNECT.Text = "disconnect"

            COMPORT.Enabled = False
            ' The port is named from the combo selection before Open, so the selection must be a
            ' valid port name.
            SerialPort1.PortName = COMPORT.SelectedItem

            SerialPort1.Open()
            ' Announces the session to the device with command &HFF and its six zero parameter
            ' bytes, followed by one extra zero byte.
            send_startcode(&HFF)
            send_dummy_byte()
            TRANSFER.Enabled = True
            ERASEBUTTON.Enabled = True
            READDATA.Enabled = True

            ToolStripStatusLabel1.Text = COMPORT.SelectedItem & " connected"
            ToolStripStatusLabel1.ForeColor = Color.Blue
            ToolStripStatusLabel1.BackColor = Color.GreenYellow

            edit_init_file(COMPORT.SelectedIndex)

            ' Only a True answer returns normally; on False, execution continues into ErrComPort
            ' below, which shows the error message, closes the port and disables the device
            ' buttons.
            If get_answer() = True Then
                Exit Sub
            End If
        Else
            CONNECT.Text = "connect"

            COMPORT.Enabled = True
            ' Sends command &H0 to end the session; the port is closed only after the device
            ' answers True.
            send_startcode(&H0)
            send_dummy_byte()
            TRANSFER.Enabled = False
            ERASEBUTTON.Enabled = False
            READDATA.Enabled = False
            ToolStripStatusLabel1.Text = "COM Port disconnected"
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.BackColor = BackColor
            ' A False answer here also falls through into ErrComPort, which closes the port if it
            ' is still open.
            If get_answer() = True Then
                SerialPort1.Close()
                Reset_Device()
                Exit Sub
            End If
        End If

' Reached by an exception or by a False answer in either branch; it leaves the form as if never
' connected.
ErrComPort:
        MsgBox("Serial Port Error !!!" & vbNewLine & "Please select the correct COM Port from PC !")

        CONNECT.Text = "connect"
        ToolStripStatusLabel1.Text = "COM Port disconnected"

        If SerialPort1.IsOpen = True Then
            SerialPort1.Close()
        End If

        COMPORT.Enabled = True
        READDATA.Enabled = False
        ERASEBUTTON.Enabled = False
        TRANSFER.Enabled = False
        ToolStripStatusLabel1.ForeColor = Color.Black
        ToolStripStatusLabel1.BackColor = BackColor
    End Sub
    ''' <summary>
    ''' Every frame starts with the same start byte and then the command byte. Commands 0 to 12 and
    ''' 255 add six parameter bytes, for eight bytes in all, while any other value sends only two.
    ''' When Speed_Dropbox is unchecked, each byte is followed by a DoEvents pause.
    ''' </summary>
    Private Sub send_startcode(ByVal value As Integer)
        SerialPort1.Write(Chr(104))
        If Speed_Dropbox.Checked = False Then delay(80000)

        SerialPort1.Write(Chr(value))
        If Speed_Dropbox.Checked = False Then delay(80000)

        Select Case value
            ' Sends the start and end transfer addresses as three bytes each, most significant
            ' first. Example: 74565 (0x012345) gives Int(74565/65536)=1, Int(9029/256)=35 (0x23)
            ' and 74565 Mod 256=69 (0x45).
            Case 1, 2, 3
                SerialPort1.Write(Chr(Int(flash_transf_addr_start / 65536)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(Int((flash_transf_addr_start Mod 65536) / 256)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(flash_transf_addr_start Mod 256))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(Int(flash_transf_addr_end / 65536)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(Int((flash_transf_addr_end Mod 65536) / 256)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(flash_transf_addr_end Mod 256))
                If Speed_Dropbox.Checked = False Then delay(80000)
            Case 4
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
            Case 5
                ' The sector combo holds hex text; prefixing "&H" lets Int convert it, then the
                ' bytes 00 01 00 00 00 follow.
                SerialPort1.Write(Chr(Int("&H" & SECTOR.SelectedItem)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(&H1))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
            Case 6
                SerialPort1.Write(Chr(Int("&H" & SUBSECTOR1.SelectedItem)))
                If Speed_Dropbox.Checked = False Then delay(80000)
                ' Appending "0" shifts the second sub-sector digit into the high nibble, e.g. "3"
                ' becomes &H30 = 48.
                SerialPort1.Write(Chr(Int("&H" & SUBSECTOR2.SelectedItem & "0")))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(Chr(&H1))
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)

            Case 7
                ' READSTART and READEND are expected as six hex digits split into three byte
                ' pairs, e.g. "01A000" gives 0x01, 0xA0, 0x00. The pauses here are ten times
                ' shorter than in the other cases.
                SerialPort1.Write(Chr(Int("&H" & Mid(READSTART.Text, 1, 2))))
                If Speed_Dropbox.Checked = False Then delay(8000)
                SerialPort1.Write(Chr(Int("&H" & Mid(READSTART.Text, 3, 2))))
                If Speed_Dropbox.Checked = False Then delay(8000)
                SerialPort1.Write(Chr(Int("&H" & Mid(READSTART.Text, 5, 2))))
                If Speed_Dropbox.Checked = False Then delay(8000)
                SerialPort1.Write(Chr(Int("&H" & Mid(READEND.Text, 1, 2))))
                If Speed_Dropbox.Checked = False Then delay(8000)
                SerialPort1.Write(Chr(Int("&H" & Mid(READEND.Text, 3, 2))))
                If Speed_Dropbox.Checked = False Then delay(8000)
                SerialPort1.Write(Chr(Int("&H" & Mid(READEND.Text, 5, 2))))
            Case 8, 9, 10, 11, 12
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
            Case 0, 255
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
                SerialPort1.Write(vbNullChar)
                If Speed_Dropbox.Checked = False Then delay(80000)
        End Select
        ' A final pause after the frame, which also covers the last byte of case 7, since that
        ' byte has no pause of its own.
        If Speed_Dropbox.Checked = False Then delay(80000)
    End Sub
    ''' <summary>
    ''' Busy-waits for value+1 iterations, pumping the message queue each time so the form stays
    ''' responsive. The real duration depends on machine speed and pending messages.
    ''' </summary>
    Private Sub delay(ByVal value As Long)
        Dim i As Long

        For i = 0 To value
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    Private Sub send_dummy_byte()
        SerialPort1.Write(vbNullChar)
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("PRITEVIO GmbH" & vbNewLine & "Data Transfer Wizard V" & Software_Version)
    End Sub

    Private Sub tipps_Paint()

    End Sub


    Private Sub TransferDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransferDataToolStripMenuItem.Click
        ' Each menu handler passes its own page index to form_selection and keeps exactly one of
        ' the four mode items checked.
        form_selection(0)
        TransferDataToolStripMenuItem.Checked = True
        DeleteDataToolStripMenuItem.Checked = False
        ReadDataToolStripMenuItem.Checked = False
        RePrgmToolStripMenuItem.Checked = False
        CONNECT.Enabled = True
        StatusStrip1.Enabled = True
        ColorDepthToolStripMenuItem.Enabled = True
    End Sub

    Private Sub DeleteDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDataToolStripMenuItem.Click
        form_selection(1)
        TransferDataToolStripMenuItem.Checked = False
        DeleteDataToolStripMenuItem.Checked = True
        ReadDataToolStripMenuItem.Checked = False
        RePrgmToolStripMenuItem.Checked = False
        CONNECT.Enabled = True
        StatusStrip1.Enabled = True
        ColorDepthToolStripMenuItem.Enabled = True
        ' The delete page opens with only the first erase option active.
        erase1_activate()
        erase2_deactivate()
        erase3_deactivate()
    End Sub

    Private Sub ReadDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadDataToolStripMenuItem.Click
        form_selection(2)
        TransferDataToolStripMenuItem.Checked = False
        DeleteDataToolStripMenuItem.Checked = False
        ReadDataToolStripMenuItem.Checked = True
        RePrgmToolStripMenuItem.Checked = False
        CONNECT.Enabled = True
        StatusStrip1.Enabled = True
        ColorDepthToolStripMenuItem.Enabled = True
    End Sub

    Private Sub PICTURELIST_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PICTURELIST.DragDrop
        Dim Str As String
        Dim I As Integer

        ' Handles every dropped path; only .jpg and .bmp, matched case-insensitively on the last
        ' four characters, are considered.
        For I = 0 To e.Data.GetData(DataFormats.FileDrop).Length - 1
            Str = e.Data.GetData(DataFormats.FileDrop).GetValue(I).ToString
            Select Case LCase(Microsoft.VisualBasic.Right(Str, 4))
                Case ".jpg", ".bmp"
                    ' The size is added first so update_flash_indicator can test the new total,
                    ' and it is subtracted again if the file would not fit, leaving the list and
                    ' the total consistent.
                    flash_size_occupied += get_image_size(Str)
                    If update_flash_indicator() = True Then
                        PICTURELIST.Items.Add(Str)
                    Else
                        flash_size_occupied -= get_image_size(Str)
                    End If
                Case Else
                    Continue For
            End Select
        Next I
    End Sub
    Private Sub PICTURELIST_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PICTURELIST.DragEnter
        ' Accepts the drag only when file paths are being dragged, so DragDrop can assume FileDrop
        ' data.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All Else e.Effect = DragDropEffects.None
    End Sub

    Private Sub FONTLIST_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FONTLIST.DragDrop
        Dim Str As String
        Dim I As Integer

        For I = 0 To e.Data.GetData(DataFormats.FileDrop).Length - 1
            Str = e.Data.GetData(DataFormats.FileDrop).GetValue(I).ToString
            ' Only the last two characters are compared, so ".c" and ".h" files are accepted.
            Select Case LCase(Microsoft.VisualBasic.Right(Str, 2))
                Case ".c", ".h"
                    flash_size_occupied = flash_size_occupied + get_font_size(Str)
                    If update_flash_indicator() = True Then
                        FONTLIST.Items.Add(Str)
                    Else
                        flash_size_occupied = flash_size_occupied - get_font_size(Str)
                    End If
                Case Else
                    Continue For
            End Select
        Next I
    End Sub
    Private Sub FONTLIST_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FONTLIST.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All Else e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Returns the bytes the image will take in flash for the depth shown in ToolStripStatusLabel2,
    ''' e.g. 320x240 at RGB 5:6:5 gives 320*240*2 = 153600. Any other label text gives 0.
    ''' </summary>
    Function get_image_size(ByVal image_path As String) As Long
        Dim img As Image
        img = Image.FromFile(image_path)

        If ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8" Then
            get_image_size = img.Height * img.Width * 3
        ElseIf ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5" Then
            get_image_size = img.Height * img.Width * 2
        Else
            get_image_size = 0
        End If
        img.Dispose()
    End Function

    ''' <summary>
    ''' Counts one unit per comma in the file, plus one for each line containing "},". Example: the
    ''' line "{0x01, 0x02}," has two commas and contains "},", so it adds 3; "0x01, 0x02" adds 2. A
    ''' read error shows a message and returns 0.
    ''' </summary>
    Function get_font_size(ByVal font_path As String) As Long
        Dim line_counter As Long = 0

        Dim sr As New StreamReader(font_path)
        Try
            While sr.Peek() <> -1
                Dim content As String = sr.ReadLine()

                Dim comma_index As Long = 1

                Do
                    ' Each search starts just past the previous comma. When none remains, InStr
                    ' returns 0, so comma_index becomes 1, which ends the inner loop.
                    comma_index = InStr(comma_index, content, ",", CompareMethod.Text) + 1

                    If comma_index = 1 Then
                        If InStr(content, "},", CompareMethod.Text) = 0 Then
                            Exit Do
                        End If
                        line_counter += 1
                        Exit Do
                    Else
                        line_counter += 1
                    End If
                Loop
            End While
            sr.Close()
            get_font_size = line_counter
        Catch em As Exception
            MessageBox.Show("Exception: " + em.Message)
            get_font_size = 0
        End Try
    End Function

    Private Function update_flash_indicator() As Boolean
        Dim percentage As Object
        ' The bar width cancels out: percentage < width means occupied < capacity, and the bar
        ' value becomes occupied*100/capacity. Example: a total half the capacity sets 50. A
        ' nonzero FLASH_SIZE index selects flash_size_32m; index 0 selects flash_size_16m.
        percentage = flash_size_occupied * ProgressBar1.Width / IIf(FLASH_SIZE.SelectedIndex <> 0, flash_size_32m, flash_size_16m)

        If percentage < ProgressBar1.Width Then
            ProgressBar1.Value = percentage * 100 / ProgressBar1.Width
            update_flash_indicator = True
        Else
            paint_form3("too much for Flash !")
            update_flash_indicator = False
        End If
    End Function
    Private Sub FLASH_SIZE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FLASH_SIZE.SelectedIndexChanged
        ' Rescales the bar when the size changes: halved for a nonzero index, doubled for index 0.
        ' Example: 60 doubled is 120, over 100, so the selection is forced back to index 1. That
        ' nested event sees no change because flash_size_choose still holds the old index.
        If FLASH_SIZE.SelectedIndex <> flash_size_choose Then
            Dim temp As Long
            temp = ProgressBar1.Value * IIf(FLASH_SIZE.SelectedIndex <> 0, 1 / 2, 2)
            If temp > 100 Then
                FLASH_SIZE.SelectedIndex = 1
            Else
                ProgressBar1.Value = temp
            End If
        End If
        flash_size_choose = FLASH_SIZE.SelectedIndex
    End Sub

    Private Sub TRANSFER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRANSFER.Click
        Dim fs As String, write_status As Boolean = True

        ' Opening with append=False truncates the report, so each transfer starts a fresh file in
        ' the working directory.
        fs = System.IO.Directory.GetCurrentDirectory & "\Data_Transfer_report.txt"
        Dim sw As New StreamWriter(fs, False)
        sw.Write("Report of Data Transfer" & vbNewLine & vbNewLine & vbNewLine)
        sw.Close()

        ' Seeds the end address one below the flash start, so the first image's aligned start
        ' becomes flash_addr_start rounded up to 16.
        flash_transf_addr_end = flash_addr_start - 1

        ' Count And True (-1 as an integer) is the count itself, so this is nonzero only for a
        ' non-empty list while no earlier step has failed.
        If PICTURELIST.Items.Count And write_status Then
            If Speed_Dropbox.Checked = True Then
                write_status = send_pictures_turbo()
            Else
                write_status = send_pictures()
            End If

        End If

        If FONTLIST.Items.Count And write_status Then
            If Speed_Dropbox.Checked = True Then
                write_status = send_fonts_turbo()
            Else
                write_status = send_fonts()
            End If
        End If

        ' Font information is sent only if the font transfer reported success.
        If FONTLIST.Items.Count And write_status Then send_fonts_info()
        paint_form2(False, Nothing, Nothing, Nothing, Nothing)

        paint_form3("Report File is saved in:" & vbNewLine & System.IO.Directory.GetCurrentDirectory & "\Data_Transfer_report.txt")
        ExportMenuItem1.Enabled = True
    End Sub
    ''' <summary>
    ''' Streams each listed image at the current color depth, appends its flash range to the report
    ''' and asks get_answer before the next one. A False answer stops the loop and makes the result
    ''' False.
    ''' </summary>
    Function send_pictures() As Boolean
        Dim j As Integer, img As Bitmap, size_occupied As Long, temp1 As Long, temp2 As Long, c As Color, report_content As String
        send_pictures = True

        For j = 0 To PICTURELIST.Items.Count - 1
            size_occupied = 0
            img = New Bitmap(PICTURELIST.Items(j).ToString)
            If ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8" Then
                ' Starts at the next multiple of 16 strictly above the previous end. Example: end
                ' 4095 gives Fix(255.9)+1 = 256, times 16 = 4096.
                flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16
                flash_transf_addr_end = img.Height * img.Width * 3 - 1 + flash_transf_addr_start
                send_startcode(&H1)
                delay(80000)
                For temp2 = 0 To img.Height - 1
                    For temp1 = 0 To img.Width - 1
                        ' Pixels go row by row, each as blue, green, red bytes.
                        c = img.GetPixel(temp1, temp2)

                        SerialPort1.Write(Chr(c.B))
                        SerialPort1.Write(Chr(c.G))
                        SerialPort1.Write(Chr(c.R))
                    Next temp1
                    size_occupied += 3 * img.Width
                    ' Progress is reported after each row: 1-based item number, total of pictures
                    ' and fonts, bytes sent so far and bytes in this image.
                    paint_form2(True, j + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, size_occupied, 3 * img.Width * img.Height)
                Next temp2
            End If

            ' If the label matches neither depth, nothing is sent for the image, but a report line
            ' is still written with the addresses left from before.
            If ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5" Then
                flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16
                flash_transf_addr_end = img.Height * img.Width * 2 - 1 + flash_transf_addr_start
                send_startcode(&H1)
                delay(80000)
                For temp2 = 0 To img.Height - 1
                    For temp1 = 0 To img.Width - 1
                        c = img.GetPixel(temp1, temp2)
                        ' Packs RGB 5:6:5 into two bytes, low byte first: the top five bits of
                        ' blue plus three green bits, then the top three green bits plus the top
                        ' five red bits. Example: pure red gives 0x00 then 0xF8.
                        SerialPort1.Write(Chr(((c.B >> 3) + ((c.G >> 2) << 5)) Mod 256))
                        SerialPort1.Write(Chr(((c.G >> 5) + ((c.R >> 3) << 3)) Mod 256))
                    Next temp1
                    size_occupied += 2 * img.Width
                    paint_form2(True, j + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, size_occupied, 2 * img.Width * img.Height)
                Next temp2
            End If

            report_content = PICTURELIST.Items(j) & vbTab & "0x" & Hex(flash_transf_addr_start) & " ~ " & "0x" & Hex(flash_transf_addr_end) & vbTab & "img.Height: " & img.Height & vbTab & "img.Width: " & img.Width & vbNewLine
            My.Computer.FileSystem.WriteAllText(System.IO.Directory.GetCurrentDirectory & "\Data_Transfer_report.txt", report_content, True)
            img.Dispose()

            If get_answer() = False Then
                send_pictures = False
                Exit For
            End If

        Next j

        ' A blank line closes the picture section of the report.
        report_content = vbNewLine
        My.Computer.FileSystem.WriteAllText(System.IO.Directory.GetCurrentDirectory & "\Data_Transfer_report.txt", report_content, True)
    End Function
End Class
