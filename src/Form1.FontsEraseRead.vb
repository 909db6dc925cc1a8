' Uploads font files to the device over the serial port, drives the flash erase and flash read
' panels, keeps the picture and font lists in order, and sets the colour depth. send_fonts writes
' each font's bitmap map and its index into flash blocks aligned to 16 bytes, appends each block's
' range to Data_Transfer_report.txt, and records the addresses and metrics in flash_fonts_info.
' send_fonts_info then sends that table. Every exchange goes through send_startcode, then the data
' bytes, then get_answer, which waits for one reply byte and then closes and reopens the port.
' flash_transf_addr_start and flash_transf_addr_end carry the running flash position from one
' block to the next.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    Public Function send_fonts() As Boolean
        Dim l As Integer = 0
        Dim all_fonts_chars() As String
        Dim font_line_break() As String
        Dim font_char_break() As String
        Dim font_space_break() As String
        Dim char_breaked As String
        Dim i As Long = 0
        ' One row per font in list order. Column 0 is the map start, 1 is the index start, 2 is
        ' the character height and 3 is the space width. ReDim without Preserve discards the rows
        ' from any earlier call.
        ReDim flash_fonts_info(0 To FONTLIST.Items.Count - 1, 0 To 3)
        Dim byte_to_write As Byte
        Dim opening_bracket_pos As Integer
        Dim next_comma_pos As Integer
        Dim report_line As String
        For l = 0 To FONTLIST.Items.Count - 1
            ' Each font file must contain at least two "};" markers, giving three parts: the hex
            ' bitmap bytes, the character index entries, and a tab-separated block with the font
            ' metrics.
            all_fonts_chars = Split(My.Computer.FileSystem.ReadAllText(FONTLIST.Items(l).ToString), "};") '0x3f} = ?
            ' The element before the first "0x" holds no byte and is never sent. Each later
            ' element starts with the two hex digits of one bitmap byte.
            font_line_break = Split(all_fonts_chars(0), "0x") '0xFF 0xFF 0xFF 0x80 0xC0 0x80 0x40 0x80 0x82 0xFF
            font_char_break = Split(all_fonts_chars(1), "},") '0x00,0x07, {0x11, 0x11, 0x11, 0x1f, 0x11, 0x11, 0x11}, 
            font_space_break = Split(all_fonts_chars(2), vbTab)

            'Index Adressen
            flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16 '9599 -> 9600
            ' UBound bytes follow the leading element, so the block ends at start + UBound - 1.
            ' For example, 100 bytes from 9600 end at 9699. The first start is taken from whatever
            ' end address earlier code left behind.
            flash_transf_addr_end = flash_transf_addr_start + UBound(font_line_break) - LBound(font_line_break) - 1
            flash_fonts_info(l, 0) = flash_transf_addr_start
            ' The start code is sent only after this block's start and end addresses are set.
            send_startcode(2)
            For i = 1 To UBound(font_line_break)
                ' Only the first two characters count, so trailing commas and spaces are ignored.
                ' "FF, " becomes &HFF, which is 255.
                byte_to_write = Int("&H" + Strings.Left(font_line_break(i), 2)) 'first BYTE
                SerialPort1.Write(Chr(byte_to_write))
                ' The arguments are the overall item number (pictures come first, then this font),
                ' the total number of pictures and fonts, and the step within this font out of its
                ' map bytes plus index entries.
                paint_form2(True, PICTURELIST.Items.Count + l + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, i, UBound(font_line_break) + UBound(font_char_break))
            Next

            ' One line per block is appended to the report in the working directory, and the file
            ' grows across runs.
            report_line = FONTLIST.Items(l).ToString + vbTab + vbTab + "Fonts Map starts:" + vbTab + "0x" + Hex(flash_transf_addr_start) + " ~ " + "0x" + Hex(flash_transf_addr_end) + vbNewLine
            My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory() + "\" + "Data_Transfer_report.txt", report_line, True)

            ' A missing reply stops the upload at once. Later fonts are not sent and their
            ' flash_fonts_info rows are not filled.
            If get_answer() = False Then
                send_fonts = False
                Exit Function
            End If
            delay(80000)

            'Font Adressen
            flash_transf_addr_start = (Fix(flash_transf_addr_end / 16) + 1) * 16 '76799 -> 76800
            ' Each index entry takes three bytes. The text after the last "}," is not an entry, so
            ' there are UBound entries. For example, 95 entries give 285 bytes, ending at start +
            ' 284.
            flash_transf_addr_end = flash_transf_addr_start + 3 * (UBound(font_char_break) - LBound(font_char_break)) - 1
            flash_fonts_info(l, 1) = flash_transf_addr_start
            send_startcode(3)

            For i = 0 To UBound(font_char_break) - 1
                ' The first value sits between the last "{" and the last "," of the entry. The
                ' second value starts two characters after that comma.
                opening_bracket_pos = InStrRev(font_char_break(i), "{")
                next_comma_pos = InStrRev(font_char_break(i), ",")
                byte_to_write = CULng(Mid(font_char_break(i), opening_bracket_pos + 1, next_comma_pos - opening_bracket_pos - 1)) 'first BYTE
                SerialPort1.Write(Chr(byte_to_write))
                char_breaked = Mid(font_char_break(i), next_comma_pos + 2)
                ' The second value goes out as a 16-bit number, high byte first. For example, an
                ' entry " {8, 300" sends 8, then 1 (Int(300/256)), then 44 (300 Mod 256).
                byte_to_write = Int(CULng(char_breaked) / 256) 'first BYTE
                SerialPort1.Write(Chr(byte_to_write))
                byte_to_write = CULng(char_breaked) Mod 256 'first BYTE
                SerialPort1.Write(Chr(byte_to_write))

                paint_form2(True, PICTURELIST.Items.Count + l + 1, PICTURELIST.Items.Count + FONTLIST.Items.Count, UBound(font_line_break) + i, UBound(font_line_break) + UBound(font_char_break))
            Next
            report_line = FONTLIST.Items(l).ToString + vbTab + vbTab + "Fonts Index starts:" + vbTab + "0x" + Hex(flash_transf_addr_start) + " ~ " + "0x" + Hex(flash_transf_addr_end) + vbNewLine
            My.Computer.FileSystem.WriteAllText(Directory.GetCurrentDirectory() + "\" + "Data_Transfer_report.txt", report_line, True)
            If get_answer() = False Then
                send_fonts = False
                Exit Function
            End If
            delay(80000)

            'Font Infos
            For i = LBound(font_space_break) To UBound(font_space_break)
                ' A metric is the decimal number before the first comma of the tab-separated piece
                ' that contains the label. For example, a piece starting "16," stores 16.
                If InStr(font_space_break(i), "Character height") Then
                    next_comma_pos = InStr(font_space_break(i), ",")
                    flash_fonts_info(l, 2) = CULng(Mid(font_space_break(i), 1, next_comma_pos - 1))
                End If
                If InStr(font_space_break(i), "Width, in pixels, of space character") Then
                    next_comma_pos = InStr(font_space_break(i), ",")
                    flash_fonts_info(l, 3) = CULng(Mid(font_space_break(i), 1, next_comma_pos - 1))
                End If
            Next
        Next
        send_fonts = True
    End Function

    ''' <summary>
    ''' Sends the table that send_fonts built, so it is meaningful only after a complete send_fonts.
    ''' Each font takes eight bytes: map start and index start as three bytes each, high byte first,
    ''' then height and space width.
    ''' </summary>
    Private Sub send_fonts_info()
        'send data_addressen
        flash_transf_addr_start = 0
        ' One count byte plus eight bytes per font. For example, 3 fonts give 25 bytes, at
        ' addresses 0 to 24.
        flash_transf_addr_end = FONTLIST.Items.Count * 8 + 1 - 1 '8*n+1
        send_startcode(3)
        SerialPort1.Write(Chr(FONTLIST.Items.Count))

        Dim i As Integer = 0

        For i = 0 To FONTLIST.Items.Count - 1
            ' A 24-bit address split high to low. 76800 (0x012C00) goes out as 1, 44, 0.
            SerialPort1.Write(Chr(Fix(flash_fonts_info(i, 0) / 65536)))
            SerialPort1.Write(Chr(Fix((flash_fonts_info(i, 0) Mod 65536) / 256)))
            SerialPort1.Write(Chr(flash_fonts_info(i, 0) Mod 256))
            SerialPort1.Write(Chr(Fix(flash_fonts_info(i, 1) / 65536)))
            SerialPort1.Write(Chr(Fix((flash_fonts_info(i, 1) Mod 65536) / 256)))
            SerialPort1.Write(Chr(flash_fonts_info(i, 1) Mod 256))
            ' Height and space width each go out as a single byte.
            SerialPort1.Write(Chr(flash_fonts_info(i, 2)))
            SerialPort1.Write(Chr(flash_fonts_info(i, 3)))
        Next
        ' The reply is awaited, but its result is not used here.
        get_answer()
    End Sub

    ''' <summary>
    ''' Returns True when one reply byte arrives within SerialPort1.ReadTimeout. Only a timeout is
    ''' caught, and it shows a message and returns False.
    ''' </summary>
    Public Function get_answer() As Boolean
        get_answer = True
        Try
            ' Lets the form repaint before the blocking read, so that status text set just before
            ' the call, such as "Waiting ...", becomes visible.
            System.Windows.Forms.Application.DoEvents()
            SerialPort1.ReadByte()
        Catch ex As TimeoutException
            MsgBox("Communication Error !")
            get_answer = False
        End Try
        ' The port is reopened whether or not the reply came, so the next exchange starts from a
        ' fresh port.
        SerialPort1.Close()
        SerialPort1.Open()
    End Function

#End Region

#Region "GUI-Programmierung"

#Region "read programmable"
    ''' <summary>
    ''' The three erase modes each have an activate and deactivate pair. A mode's click handler
    ''' enables its own controls and disables the other two groups.
    ''' </summary>
    Private Sub erase1_activate()
        Label19.Enabled = True
    End Sub
    Private Sub erase1_deactivate()
        Label19.Enabled = False
    End Sub
    Private Sub erase2_activate()
        Label16.Enabled = True
        SECTOR.Enabled = True
    End Sub
    Private Sub erase2_deactivate()
        Label16.Enabled = False
        SECTOR.Enabled = False
    End Sub
    Private Sub erase3_activate()
        Label17.Enabled = True
        Label18.Enabled = True
        SUBSECTOR1.Enabled = True
        SUBSECTOR2.Enabled = True
    End Sub
    Private Sub erase3_deactivate()
        Label17.Enabled = False
        Label18.Enabled = False
        SUBSECTOR1.Enabled = False
        SUBSECTOR2.Enabled = False
    End Sub

    Private Sub ERASE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ERASE1.Click
        erase1_activate()
        erase2_deactivate()
        erase3_deactivate()
        ' Mode 1 covers the whole 4 MB range.
        ERASEADRESSE.Text = "Adr. 0x000000 ~ 0x3FFFFF will be erased"
    End Sub

    Private Sub ERASE2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ERASE2.Click
        erase1_deactivate()
        erase2_activate()
        erase3_deactivate()
        ' Runs the sector handler so that the address text matches the sector already selected.
        ' With no selection the text is cleared.
        SECTOR_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub ERASE3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ERASE3.Click
        erase1_deactivate()
        erase2_deactivate()
        erase3_activate()
        SUBSECTOR1_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub SECTOR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SECTOR.SelectedIndexChanged
        If SECTOR.SelectedIndex <> -1 Then
            ' The selected sector forms the top digits of the address. For example, an item "3F"
            ' gives 0x3F0000 ~ 0x3FFFFF.
            ERASEADRESSE.Text = "Adr. 0x" & SECTOR.SelectedItem & "0000 ~ 0x" & SECTOR.SelectedItem & "FFFF will be erased"
        Else
            ERASEADRESSE.Text = ""
        End If
    End Sub

    Private Sub SUBSECTOR1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SUBSECTOR1.SelectedIndexChanged
        ' Both lists must have a selection, otherwise the text is empty and the erase button does
        ' nothing. For example, "3F" and "A" give 0x3FA000 ~ 0x3FAFFF. The second list's handler
        ' below is identical.
        If SUBSECTOR1.SelectedIndex <> -1 And SUBSECTOR2.SelectedIndex <> -1 Then
            ERASEADRESSE.Text = "Adr. 0x" & SUBSECTOR1.Text & SUBSECTOR2.SelectedItem & "000 ~ 0x" & SUBSECTOR1.SelectedItem & SUBSECTOR2.Text & "FFF will be erased"
        Else
            ERASEADRESSE.Text = ""
        End If
    End Sub

    Private Sub SUBSECTOR2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SUBSECTOR2.SelectedIndexChanged
        If SUBSECTOR1.SelectedIndex <> -1 And SUBSECTOR2.SelectedIndex <> -1 Then
            ERASEADRESSE.Text = "Adr. 0x" & SUBSECTOR1.Text & SUBSECTOR2.SelectedItem & "000 ~ 0x" & SUBSECTOR1.SelectedItem & SUBSECTOR2.Text & "FFF will be erased"
        Else
            ERASEADRESSE.Text = ""
        End If
    End Sub

    Private Sub ERASEBUTTON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ERASEBUTTON.Click
        Dim erase_mode As Int16
        ' The address text acts as the guard. It is empty whenever the chosen mode has an
        ' incomplete selection.
        If ERASEADRESSE.Text <> "" Then
            If ERASE1.Checked = True Then
                erase_mode = 1
            End If
            If ERASE2.Checked = True Then
                erase_mode = 2
            End If
            If ERASE3.Checked = True Then
                erase_mode = 3
            End If
            erase1_deactivate()
            erase2_deactivate()
            erase3_deactivate()
            ERASEBUTTON.Enabled = False
            ' The erase reply is awaited with a 40 s timeout, and the timeout goes back to 3 s
            ' afterwards.
            SerialPort1.ReadTimeout = 40000
            ' Erase modes 1, 2 and 3 are sent as start codes 4, 5 and 6.
            send_startcode(erase_mode + 3)
            send_dummy_byte()
            Label4.Text = "Waiting ..."
            get_answer()
            Label4.Text = ""
            SerialPort1.ReadTimeout = 3000
            ' Only the group of the checked mode is enabled again.
            If erase_mode = 1 Then erase1_activate()
            If erase_mode = 2 Then erase2_activate()
            If erase_mode = 3 Then erase3_activate()
            ERASEBUTTON.Enabled = True
        End If

    End Sub

#End Region

#Region "Send_pics_font"
    Private Sub FONTLISTUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FONTLISTUP.Click
        ' Reordering needs exactly one selected item. Any other selection is cleared and nothing
        ' moves.
        If FONTLIST.SelectedItems.Count > 1 Or FONTLIST.SelectedItems.Count = 0 Then
            FONTLIST.SelectedItems.Clear()
            Exit Sub
        End If
        If FONTLIST.SelectedIndex <> 0 Then
            Dim index_selected As Integer = FONTLIST.SelectedIndex
            Dim index_previous As Integer = index_selected - 1
            ' Swaps the item with the one above it. Selecting B in [A,B,C] first inserts A after
            ' B, giving [A,B,A,C], then removes the first A, giving [B,A,C]. The order matters
            ' because send_fonts uploads fonts in list order.
            FONTLIST.Items.Insert(index_selected + 1, FONTLIST.Items(index_previous))
            FONTLIST.Items.RemoveAt(index_previous)
        End If
    End Sub

    Private Sub FONTLISTDOWN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FONTLISTDOWN.Click
        If FONTLIST.SelectedItems.Count > 1 Or FONTLIST.SelectedItems.Count = 0 Then
            FONTLIST.SelectedItems.Clear()
            Exit Sub
        End If
        If FONTLIST.SelectedIndex <> FONTLIST.Items.Count - 1 Then
            Dim index_selected As Integer = FONTLIST.SelectedIndex
            Dim index_next As Integer = index_selected + 1
            ' Swaps the item with the one below it. Selecting B in [A,B,C] first inserts C before
            ' B, giving [A,C,B,C], then removes the later C, giving [A,C,B].
            FONTLIST.Items.Insert(index_selected, FONTLIST.Items(index_next))
            FONTLIST.Items.RemoveAt(index_next + 1)
        End If
    End Sub

    ''' <summary>
    ''' The picture list uses the same swap logic as the font list.
    ''' </summary>
    Private Sub PICTURELISTUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PICTURELISTUP.Click
        If PICTURELIST.SelectedItems.Count > 1 Or PICTURELIST.SelectedItems.Count = 0 Then
            PICTURELIST.SelectedItems.Clear()
            Exit Sub
        End If
        If PICTURELIST.SelectedIndex <> 0 Then
            Dim index_selected As Integer = PICTURELIST.SelectedIndex
            Dim index_previous As Integer = index_selected - 1
            PICTURELIST.Items.Insert(index_selected + 1, PICTURELIST.Items(index_previous))
            PICTURELIST.Items.RemoveAt(index_previous)
        End If
    End Sub

    Private Sub PICTURELISTDOWN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PICTURELISTDOWN.Click
        If PICTURELIST.SelectedItems.Count > 1 Or PICTURELIST.SelectedItems.Count = 0 Then
            PICTURELIST.SelectedItems.Clear()
            Exit Sub
        End If
        If PICTURELIST.SelectedIndex <> PICTURELIST.Items.Count - 1 Then
            Dim index_selected As Integer = PICTURELIST.SelectedIndex
            Dim index_next As Integer = index_selected + 1
            PICTURELIST.Items.Insert(index_selected, PICTURELIST.Items(index_next))
            PICTURELIST.Items.RemoveAt(index_next + 1)
        End If
    End Sub
#End Region

#Region "Read_Data_from_Flash"

    Private Sub READNUMBERS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles READNUMBERS.SelectedIndexChanged
        update_read_endadresse()
    End Sub
    Private Sub update_read_endadresse()
        ' SelectedIndex n means n + 1 bytes, so the end is start + n. For example, 0x000100 with
        ' index 15 gives 0x00010F. An empty start address leaves the end as it is.
        If READSTART.Text = "" Then Exit Sub
        ' Conversion.Int parses the "&H" prefix as hex. Hex returns no leading zeros, so the next
        ' line pads the result to six digits.
        Dim temp As String = Hex(Int("&H" + READSTART.Text) + READNUMBERS.SelectedIndex)
        READEND.Text = StrDup((6 - Len(temp)), "0") + temp
    End Sub
    Private Sub READSTART_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles READSTART.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter normalises the start address to six hex digits. The address is
            ' rejected when the end address, start plus the byte count minus one, falls outside
            ' the accepted range.
            If IsCorrect(3, READSTART.Text) Then
                READSTART.Text = correct_format(READSTART.Text)
                update_read_endadresse()
                If Not IsCorrect(3, READEND.Text) Then
                    MsgBox("Start Address is too big !" + vbNewLine + "Try again.")
                    READSTART.Text = ""
                    Exit Sub
                End If
            Else
                MsgBox("False Start Address !" + vbNewLine + "Try again.")
                READSTART.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Option 1 checks a decimal width from 1 to 480, option 2 a decimal height from 1 to 272, and
    ''' option 3 a hex flash address. Every other option returns False.
    ''' </summary>
    Public Function IsCorrect(ByVal option_value As Integer, ByVal string_value As String) As Boolean
        Select Case option_value
            Case 1
                If IsDec(string_value) Then
                    If Int(string_value) > 0 And Int(string_value) < 480 + 1 Then 'Bildpunkte Breite
                        IsCorrect = True
                    Else
                        IsCorrect = False
                    End If
                Else
                    IsCorrect = False
                End If
            Case 2
                If IsDec(string_value) Then
                    If Int(string_value) > 0 And Int(string_value) < 272 + 1 Then 'Bildpunkte Höhe
                        IsCorrect = True
                    Else
                        IsCorrect = False
                    End If
                Else
                    IsCorrect = False
                End If
            Case 3
                If IsHex(string_value) Then
                    If Int("&H" + string_value) >= 0 And Int("&H" + string_value) < 4194303 Then 'Maximale Kapazität 4mb => 0x3FFFFF
                        IsCorrect = True
                    Else
                        IsCorrect = False
                    End If
                Else
                    IsCorrect = False
                End If
            Case Else
                IsCorrect = False
        End Select
    End Function

    Public Function correct_format(ByVal value As String) As String
        ' Normalises to six uppercase hex digits. For example, "ff" becomes "0000FF" and "00100"
        ' becomes "000100".
        Dim temp As String = Hex(Int("&H" + value))
        correct_format = StrDup((6 - Len(temp)), "0") + temp
    End Function

    Public Function IsHex(ByVal value As String) As Boolean
        IsHex = True
        ' An empty string is not hex. Letters are accepted in either case.
        If Len(value) = 0 Then IsHex = False : Exit Function
        For i = 1 To Len(value)
            If InStr("0123456789ABCDEF", UCase(Mid$(value, i, 1))) = 0 Then IsHex = False : Exit Function
        Next i
    End Function

    Public Function IsDec(ByVal value As String) As Boolean
        IsDec = True
        ' Only plain digits pass, so "-5" and "1.5" return False.
        If Len(value) = 0 Then IsDec = False : Exit Function
        For i = 1 To Len(value)
            If InStr("0123456789", UCase(Mid$(value, i, 1))) = 0 Then IsDec = False : Exit Function
        Next i
    End Function

    Private Sub READDATA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles READDATA.Click
        ' Reading needs an open port and a start address. The controls are disabled so that the
        ' selection cannot change during the read.
        If Not SerialPort1.IsOpen Or READSTART.Text = "" Then Exit Sub
        READDATA.Enabled = False
        CLEARTABLE.Enabled = False
        READNUMBERS.Enabled = False
        READSTART.Enabled = False
        update_read_endadresse()
        send_startcode(7)
        send_dummy_byte()

        Dim read_array(256) As Byte
        Dim byte_counter As Integer = 0
        Dim read_loop_counter As Integer = 0
        Dim pointer As Integer = 0
        ' SelectedIndex n requests n + 1 bytes, matching the end address shown in READEND.
        Dim remaining As Integer = READNUMBERS.SelectedIndex + 1
        Try
            Do
                ' Read can return fewer bytes than requested, so the loop keeps reading into the
                ' rest of the buffer until all bytes have arrived. On a timeout the loop stops and
                ' only the bytes received so far are listed.
                byte_counter = SerialPort1.Read(read_array, pointer, remaining)
                pointer += byte_counter
                remaining -= byte_counter
                read_loop_counter += byte_counter
            Loop Until read_loop_counter >= READNUMBERS.SelectedIndex + 1
        Catch ex As TimeoutException
            MsgBox("Error by Read!")
        End Try

        Dim i As Integer
        Dim start_adresse_add_array As String = "0x" + StrDup((6 - Len(Hex(Int("&H" + READSTART.Text)))), "0") + Hex(Int("&H" + READSTART.Text))
        Dim entry_line As String = ""

        ' Eight bytes per line, each line labelled with its own address. For example, 20 bytes
        ' from 0x000100 give lines at 0x000100, 0x000108 and 0x000110, the last with 4 bytes.
        ' Only the bytes that arrived are listed.
        For i = 1 To pointer ' maximal 8 Words on one line on the table
            entry_line += vbTab + "0x" + StrDup((2 - Len(Hex(read_array(i - 1)))), "0") + Hex(read_array(i - 1))
            If (i Mod 8 = 0) And i <> 0 Then
                ListBox1.Items.Add(start_adresse_add_array + entry_line)
                ListBox1.SelectedIndex = (ListBox1.Items.Count - 1)
                System.Windows.Forms.Application.DoEvents()
                ' The next line's address is the start plus the bytes already listed. For example,
                ' 0x000100 + 8 gives 0x000108.
                start_adresse_add_array = "0x" + StrDup((6 - Len(Hex(Int("&H" + READSTART.Text) + i))), "0") + Hex(Int("&H" + READSTART.Text) + i)
                entry_line = ""
            End If
        Next
        If entry_line <> "" Then
            ListBox1.Items.Add(start_adresse_add_array + entry_line)
            System.Windows.Forms.Application.DoEvents()
        End If
        ListBox1.Items.Add("")
        ListBox1.SelectedIndex = (ListBox1.Items.Count - 1)
        ' Closing and reopening the port clears it for the next exchange, just as get_answer does.
        SerialPort1.Close()
        SerialPort1.Open()
        READDATA.Enabled = True
        CLEARTABLE.Enabled = True
        READNUMBERS.Enabled = True
        READSTART.Enabled = True
    End Sub

    Private Sub CLEARTABLE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLEARTABLE.Click
        ListBox1.Items.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Runs when the field loses focus and applies the same checks as pressing Enter. Any text that
    ''' fails, including an empty field, shows the message and clears the field.
    ''' </summary>
    Private Sub READSTART_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles READSTART.Validating
        If IsCorrect(3, READSTART.Text) Then
            READSTART.Text = correct_format(READSTART.Text)
            update_read_endadresse()
            If Not IsCorrect(3, READEND.Text) Then
                MsgBox("Start Address is too big !" + vbNewLine + "Try again.")
                READSTART.Text = ""
                Exit Sub
            Else
                Exit Sub
            End If
        End If
        MsgBox("False Start Address !" + vbNewLine + "Try again.")
        READSTART.Text = ""
    End Sub

#Region "ColorDepth"
    Private Sub RGB888forDisplay480x272ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RGB888forDisplay480x272ToolStripMenuItem.Click
        ' The two colour depths exclude each other. Each click saves the settings through
        ' edit_init_file and reopens the menu so that the new check mark stays visible.
        RGB888forDisplay480x272ToolStripMenuItem.Checked = True
        RGB565forDisplay320x240ToolStripMenuItem.Checked = False
        ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8"
        edit_init_file(COMPORT.SelectedIndex)
        ColorDepthToolStripMenuItem.ShowDropDown()
    End Sub

    Private Sub RGB565forDisplay320x240ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RGB565forDisplay320x240ToolStripMenuItem.Click
        RGB888forDisplay480x272ToolStripMenuItem.Checked = False
        RGB565forDisplay320x240ToolStripMenuItem.Checked = True
        ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5"
        edit_init_file(COMPORT.SelectedIndex)
        ColorDepthToolStripMenuItem.ShowDropDown()
    End Sub
#End Region

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        edit_init_file(COMPORT.SelectedIndex)
        ' Start code 0 goes out on the port, opened for it where it was closed; the port is closed
        ' before Reset_Device. A port in use or unplugged gets no start code.
        If Not SerialPort1.IsOpen Then open_port()
        If SerialPort1.IsOpen Then send_startcode(0) : send_dummy_byte() : SerialPort1.Close()
        Reset_Device()
        Close()
    End Sub

    Private Sub BT_OpenPics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_OpenPics.Click
        ' The chosen BMP paths are appended to the picture list without a duplicate check. Their
        ' order in the list decides the upload order and the progress numbering that send_fonts
        ' continues after the pictures.
        OpenFileDialog_Pics.Filter = "BMP Files|*.BMP;*.bmp"
        OpenFileDialog_Pics.Multiselect = True
        OpenFileDialog_Pics.Title = "Select Picture Files"
        If OpenFileDialog_Pics.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For i = 0 To OpenFileDialog_Pics.FileNames.Length - 1
                PICTURELIST.Items.Add(OpenFileDialog_Pics.FileNames(i))
            Next
        End If
    End Sub

#End Region

End Class
