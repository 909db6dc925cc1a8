' Streams each picture and each font file listed on the form to a serial-attached device as raw
' bytes, and logs where each block lands in the device's flash. Both send methods share
' flash_transf_addr_start and flash_transf_addr_end: each block begins at the first multiple of 16
' above the previous block's end, so the address chain carries on across calls and across both
' methods. Bytes are collected in Serial_Daten_Buf and written through SerialPort1 whenever
' Serial_Daten_Buf_Size is reached, with a final partial write after each block. Each block is
' preceded by send_startcode(1), (2) or (3) for picture, font pixel table and font index table.
' After each block a line is appended to Data_Transfer_report.txt, and get_answer decides whether
' to go on; False stops the loop and the method returns False.
Imports System.IO            ' for reading files
Imports System.Drawing       ' for picture element


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Function send_pictures_turbo() As Boolean
        ' Stays True unless get_answer declines a further transfer.
        Dim ret_value As Boolean = True

        ' The buffer index is shared with send_fonts_turbo, so it starts at 0 and nothing left
        ' over from an earlier call is resent.
        Serial_Daten_Buf_index = 0

        For number_pictures = 0 To PICTURELIST.Items.Count - 1
            Dim ibytecounter As Long = 0
            ' Each list item is used as a bitmap file path, and pictures go out in list order.
            Dim image As Bitmap = New Bitmap(PICTURELIST.Items.Item(number_pictures).ToString)

            ' The exact status-label text selects the format. If it matches neither string, no
            ' pixels are sent, but the report line still repeats the previous address range.
            If ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8" Then
                ' Start is the first multiple of 16 strictly above the previous end. End 0x1F
                ' gives 0x20, and end 0x20 gives 0x30. A 240x320 image starting at 0x20 then ends
                ' at 0x3841F.
                flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16
                ' The TFT-LCD Segment: 240*320*3 bytes pixel color data
                flash_transf_addr_end = image.Height * image.Width * 3 - 1 + flash_transf_addr_start
                send_startcode(1)
                If Speed_Dropbox.Checked Then delay(80000)     'transfer rate dependent; must be optimized somehow.
                Dim row, col As Long
                'Color
                For row = 0 To image.Height - 1
                    For col = 0 To image.Width - 1

                        ' Pixels go out row by row, left to right, as three bytes each in blue,
                        ' green, red order.
                        Dim pixel As Color = image.GetPixel(col, row)

                        'write to data to buffer
                        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(pixel.B)
                        Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(pixel.G)
                        Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                        Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(pixel.R)
                        Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                        ' The check runs after each whole pixel. A full buffer goes out in one
                        ' write of Serial_Daten_Buf_Size bytes, and filling restarts at 0.
                        If Serial_Daten_Buf_index >= Serial_Daten_Buf_Size Then
                            SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_Size)
                            Serial_Daten_Buf_index = 0
                        End If
                    Next
                    ibytecounter = ibytecounter + 3 * image.Width
                    ' ibytecounter only grows by multiples of 3, so the Mod test always holds and
                    ' progress is updated once per row, in bytes against the picture's total.
                    If ibytecounter Mod 3 = 0 Then paint_form2(True, number_pictures + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, ibytecounter, 3 * image.Width * image.Height)
                Next

                ' Sends the partly filled remainder, so the picture is complete before get_answer
                ' is asked.
                If Serial_Daten_Buf_index <> 0 Then
                    SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_index)
                    Serial_Daten_Buf_index = 0
                End If

            End If      ' Color Depth = 24  end

            If ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5" Then
                ' Same 16-byte alignment as above, but two bytes per pixel, so a 240x320 image
                ' covers 153600 bytes.
                flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16
                ' the TFT-LCD Segment: 240*320 16 bits color data (or 240*320*2 bytes)
                flash_transf_addr_end = image.Height * image.Width * 2 - 1 + flash_transf_addr_start

                send_startcode(1)
                If Speed_Dropbox.Checked Then delay(80000)  'transfer rate dependent; must be optimized somehow.
                Dim row, col As Long
                For row = 0 To image.Height - 1
                    For col = 0 To image.Width - 1

                        ' In this format each pixel is written straight to SerialPort1 as two
                        ' bytes, bypassing the buffer.
                        Dim pixel As Color = image.GetPixel(col, row)

                        ' This low byte goes first. It holds blue's top 5 bits, plus the low 3
                        ' bits of 6-bit green in bits 5 to 7. For R=255, G=128, B=64 the byte is
                        ' 8.
                        SerialPort1.Write(Chr(((pixel.B >> 3) + ((pixel.G >> 2) << 5)) Mod 256))

                        ' This high byte holds green's top 3 bits in bits 0 to 2 and red's top 5
                        ' bits in bits 3 to 7. For the same pixel it is 4 + 248 = 252, so the word
                        ' is 0xFC08.
                        SerialPort1.Write(Chr(((pixel.G >> 5) + ((pixel.R >> 3) << 3)) Mod 256))

                    Next
                    ibytecounter = ibytecounter + 2 * image.Width
                    paint_form2(True, number_pictures + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, ibytecounter, 2 * image.Width * image.Height)
                Next

            End If

            'report
            Dim Data_in_Text As String
            ' The report line holds the file name, hex flash range and image size, and is appended
            ' for every picture.
            Data_in_Text = PICTURELIST.Items.Item(number_pictures) & vbTab & "0x" & Hex(flash_transf_addr_start) & " ~ " & "0x" & Hex(flash_transf_addr_end) & vbTab & "img.Height: " & image.Height & vbTab & "img.Width: " & image.Width & vbCrLf
            My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory + "\Data_Transfer_report.txt", Data_in_Text, True)
            image.Dispose()

            ' Asked after every picture, including the last.
            If get_answer() = False Then ' user not want to send the next file.
                ret_value = False
                Exit For

            End If

        Next

        ' A blank line closes the picture section of the report, also after an early stop.
        My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory + "\Data_Transfer_report.txt", vbCrLf, True)

        Return ret_value

    End Function

    ''' <summary>
    ''' Sends each font file as two flash blocks, a pixel table then an index table, and records per
    ''' font the two block starts, the character height and the space width.
    ''' </summary>
    Public Function send_fonts_turbo() As Boolean
        Dim ret_value As Boolean = True

        Dim number_fonts As Integer
        Dim splits_1, splits_2, splits_3 As Long
        Dim font_line_break() As String, font_char_break() As String, font_space_break() As String
        Serial_Daten_Buf_index = 0

        Dim data As Byte
        Dim opening_bracket_pos, next_comma_pos As Integer

        ' ReDim without Preserve clears the array. Columns are 0 pixel-table start, 1 index-table
        ' start, 2 character height, 3 space width. Columns not reached before a stop stay 0.
        ReDim flash_fonts_info(FONTLIST.Items.Count - 1, 3)

        For number_fonts = 0 To FONTLIST.Items.Count - 1
            'read data block from text file
            Dim splitsText() As String = Split(My.Computer.FileSystem.ReadAllText(FONTLIST.Items.Item(number_fonts).ToString), "};")
            ' The file needs at least two "};" markers so that splitsText(2) exists. After the
            ' split on "0x", every element but the first starts with one pixel byte's two hex
            ' digits.
            font_line_break = Split(splitsText(0), "0x")     '#define UIF_CG_Pixel_Table {0x00(100F~0211) ~ 0xF9F9
            ' Every element but the last is one index entry. The last is the text after the final
            ' "}," and is not sent.
            font_char_break = Split(splitsText(1), "},")     '{ 0x,0x,0x,0x,0x,0x,0x,0x,0x,0x,0x,0x(1004~100F) ~ 0x,0x,0x,0x
            font_space_break = Split(splitsText(2), vbTab)    '0x013C - Pixel table; Character height;	0x0015 - Index table; Width, in pixels, of space character

            flash_transf_addr_start = ((Fix(flash_transf_addr_end / 16)) + 1) * 16
            ' LBound is 0, so the table holds UBound bytes. For example, 300 bytes starting at
            ' 0x100 end at 0x22B.
            flash_transf_addr_end = flash_transf_addr_start + UBound(font_line_break) - LBound(font_line_break) - 1

            flash_fonts_info(number_fonts, 0) = flash_transf_addr_start

            'transfer start signal
            send_startcode(2)

            'Write Pixel Table Data
            For splits_1 = 1 To UBound(font_line_break)

                ' Only two characters after "0x" are used, so "0F," gives 15. The value must fit
                ' the Byte data.
                data = Int("&H" + Strings.Left(font_line_break(splits_1), 2)) 'to byte;

                'with buffer
                Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(data)
                Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                If Serial_Daten_Buf_index >= Serial_Daten_Buf_Size Then
                    SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_Size)
                    Serial_Daten_Buf_index = 0
                End If

                ' The progress total counts pixel bytes plus index entries, so the index loop
                ' continues from UBound(font_line_break).
                If splits_1 Mod 12 = 0 Then paint_form2(True, PICTURELIST.Items.Count + number_fonts + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, splits_1, UBound(font_line_break) + UBound(font_char_break))
            Next

            If Serial_Daten_Buf_index <> 0 Then
                SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_index)
                Serial_Daten_Buf_index = 0
            End If

            'report
            Dim Data_in_Text As String
            Data_in_Text = FONTLIST.Items.Item(number_fonts).ToString + vbTab + vbTab + "Fonts Map starts:" + vbTab + "0x" + Hex(flash_transf_addr_start) + " ~ " + "0x" + Hex(flash_transf_addr_end) + vbCrLf
            My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory + "\Data_Transfer_report.txt", Data_in_Text, True)

            ' False here ends the method before this font's index table and metrics.
            If get_answer() = False Then ' user not want to send the next file.
                ret_value = False
                Exit For
            End If


            flash_transf_addr_start = ((Fix(flash_transf_addr_end / 16)) + 1) * 16

            ' Each entry takes three bytes, and UBound entries are sent.
            flash_transf_addr_end = flash_transf_addr_start + 3 * (UBound(font_char_break) - LBound(font_char_break)) - 1 '3 Bytes for each Char

            flash_fonts_info(number_fonts, 1) = flash_transf_addr_start

            'transfer start signal
            send_startcode(3)

            For splits_2 = 0 To UBound(font_char_break) - 1

                ' The first value lies between the last "{" and the last ",". The second starts
                ' two characters after that comma.
                opening_bracket_pos = InStrRev(font_char_break(splits_2), "{")
                next_comma_pos = InStrRev(font_char_break(splits_2), ",")
                ' Assigning the CULng result to the Byte data throws if it exceeds 255.
                data = CULng(Mid(font_char_break(splits_2), opening_bracket_pos + 1, next_comma_pos - opening_bracket_pos - 1)) 'to byte
                Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(data)
                Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1


                'write to data to buffer
                Dim char_breaked As String
                char_breaked = Mid(font_char_break(splits_2), next_comma_pos + 2)
                ' The second value goes out high byte first. An entry "{ 5, 300" sends 5, then
                ' Int(300/256) = 1, then 300 Mod 256 = 44. The value must stay at or below 65535.
                data = Int(CULng(char_breaked) / 256)

                Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(data)
                Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                data = CULng(char_breaked) Mod 256
                Serial_Daten_Buf(Serial_Daten_Buf_index) = Chr(data)
                Serial_Daten_Buf_index = Serial_Daten_Buf_index + 1

                'Transmit Serial Data
                If Serial_Daten_Buf_index >= Serial_Daten_Buf_Size Then

                    SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_Size)
                    Serial_Daten_Buf_index = 0
                End If


                ' Index progress continues from the pixel byte count, so one bar covers both
                ' tables.
                If splits_2 Mod 12 = 0 Then paint_form2(True, PICTURELIST.Items.Count + number_fonts + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, UBound(font_line_break) + splits_2, UBound(font_line_break) + UBound(font_char_break))
            Next

            If Serial_Daten_Buf_index <> 0 Then
                SerialPort1.Write(Serial_Daten_Buf, 0, Serial_Daten_Buf_index)
                Serial_Daten_Buf_index = 0
            End If

            'report
            Data_in_Text = FONTLIST.Items.Item(number_fonts).ToString + vbTab + vbTab + "Fonts Index starts:" + vbTab + "0x" + Hex(flash_transf_addr_start) + " ~ " + "0x" + Hex(flash_transf_addr_end) + vbCrLf
            My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory + "\Data_Transfer_report.txt", Data_in_Text, True)

            If get_answer() = False Then ' user not want to send the next file.
                ret_value = False
                Exit For
            End If

            ' The metrics are read from the third part only after both tables are sent. They are
            ' stored in flash_fonts_info, not transmitted.
            For splits_3 = LBound(font_space_break) To UBound(font_space_break)
                If InStr(font_space_break(splits_3), "Character height") Then
                    next_comma_pos = InStr(font_space_break(splits_3), ",")
                    ' The value is the text before the first comma of the tab-separated piece
                    ' holding the label. A piece without a comma makes Mid throw.
                    flash_fonts_info(number_fonts, 2) = CULng(Mid(font_space_break(splits_3), 1, next_comma_pos - 1))
                End If

                If InStr(font_space_break(splits_3), "Width, in pixels, of space character") Then
                    next_comma_pos = InStr(font_space_break(splits_3), ",")
                    flash_fonts_info(number_fonts, 3) = CULng(Mid(font_space_break(splits_3), 1, next_comma_pos - 1))
                End If
            Next

        Next

        Return ret_value

    End Function

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base Dispose runs in Finally, so it still runs if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
