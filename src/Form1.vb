' Holds the main window of a serial transfer tool and keeps its settings in
' DataTransfer_Wizard.ini in the current directory. Form1_Load reads that file back into the COM
' index, colour-depth and baud controls. It also fills the sector and read-count lists and shows
' the first panel. On close, edit_init_file writes the same settings again, and an open port is
' sent a start code and a dummy byte before it is closed. form_selection switches between four
' panels, and paint_form2 and paint_form3 show helper windows while this form is disabled.
Imports System.IO.Ports
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Win32 millisecond count since system start, returned as a 32-bit Integer, so it turns
    ''' negative after about 24.9 days of uptime.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32" Alias "GetTickCount" () As Integer

    ''' <summary>
    ''' Data(255) gives 256 bytes, indices 0 to 255.
    ''' </summary>
    Dim Data_index As Integer, Data(255) As Byte
    Dim Adr_1, Adr_2, Adr_3, Adr_4 As Byte
    Dim checker_256 As Integer

    Dim timer_counter As Long
    Private Software_Version As String = "9.5"
    Dim current_com As Integer = 1

    ''' <summary>
    ''' The ^ operator yields a Double, so 2 * 2^20 = 2,097,152 is converted to ULong on assignment.
    ''' </summary>
    Dim flash_size_16m As ULong = 2 * 2 ^ 20          'in bytes, 2Mbytes =   8 * 16Mbit / 8 = 2 * 2^20 Byte
    ''' <summary>
    ''' 4 * 2^20 = 4,194,304 bytes.
    ''' </summary>
    Dim flash_size_32m As ULong = 4 * 2 ^ 20          'in bytes, 4Mbytes =   8 * 32Mbit / 8 = 4 * 2^20 Byte
    ''' <summary>
    ''' Applied to FLASH_SIZE.SelectedIndex in Form1_Load, so the dropdown starts on this entry.
    ''' </summary>
    Dim flash_size_choose As Integer = 1                        '0 for 4M; 1 for 2M
    Dim flash_addr_start As ULong = 256 'in bytes; flash address starts at 0x 00 FF FF F0 for MSP430F5438; 0x00 FF FF F0 ~ 0x 00 FF FF FF for Code_Start_Address, and 0x1000- for main RAM
    ''' <summary>
    ''' Bounds (0, 3) give one row of four ULong entries, indices 0 to 3.
    ''' </summary>
    Dim flash_fonts_info(0, 3) As ULong       '1st number counts the font.id (starts at 0) the first port of a font.id stores fonts infomation, so this port is always 0, the 2nd port is the size of Font, and third port is the starting address of each Fonts or Pics
    Dim flash_size_occupied As ULong    'in bytes
    Dim flash_transf_addr_start, flash_transf_addr_end As ULong

    Dim Serial_Daten_Buf_Size As Byte = 9
    ''' <summary>
    ''' Bound 30 gives 31 chars, room for the largest Serial_Daten_Buf_Size (18, at 230400 baud).
    ''' </summary>
    Dim Serial_Daten_Buf(30) As Char
    Dim Serial_Daten_Buf_index As Byte

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RGB888forDisplay480x272ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RGB565forDisplay320x240ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BT_OpenFonts As System.Windows.Forms.Button
    Friend WithEvents BT_OpenPics As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_Pics As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog_Fonts As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RePrgmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Blink As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Progr_BT As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog_bslFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ImportMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ExportMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshComPortStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COMPORT As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Baud_Dropbox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Speed_Dropbox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows Form2 as a progress window with this form disabled, or hides it again when show is
    ''' False. Bar values are percentages, and / gives a Double that is rounded on assignment: file
    ''' 3 of 4 sets 75. With show True, file_nr and proce_nr must be nonzero. A zero gives Infinity
    ''' or NaN, which cannot convert to Integer. The False branch divides nothing, so Form1_Load can
    ''' pass zeros.
    ''' </summary>
    Private Sub paint_form2(ByVal show As Boolean, ByVal file_counter As Integer, ByVal file_nr As Integer, ByVal proce_counter As Integer, ByVal proce_nr As Integer)

        If show Then
            Me.Enabled = False
            Form2.Enabled = True
            Form2.Visible = True
            Form2.Top = Me.Top + 50
            Form2.Left = Me.Left + 100
            Form2.Label1.Text = "File " & CStr(file_counter) & " of " & CStr(file_nr) & " :"
            Form2.Label2.Text = "transfer " & CStr(proce_counter) & " of " & CStr(proce_nr) & " Bytes:"
            Form2.ProgressBar1.Value = file_counter * 100 / file_nr
            Form2.ProgressBar2.Value = proce_counter * 100 / proce_nr
            ' Lets Form2 repaint when this is called from a long loop on the UI thread.
            Application.DoEvents()
        Else
            Me.Enabled = True
            Form2.Enabled = False
            Form2.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Disables this form and shows Form3 with the given report text. Nothing in this method
    ''' re-enables this form.
    ''' </summary>
    Private Sub paint_form3(ByVal str_text As String)

        Me.Enabled = False
        Form3.Visible = True
        Form3.Enabled = True
        Form3.Top = Me.Top + 100
        Form3.Left = Me.Left + 100
        Form3.REPORT_TEXT.Text = str_text

    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Saves settings before the port is touched, so the ini is written even if the serial
        ' calls fail.
        edit_init_file(COMPORT.SelectedIndex)

        If SerialPort1.IsOpen Then
            ' Both writes need the port still open, so they must come before Close.
            send_startcode(0)
            send_dummy_byte()
            SerialPort1.Close()
        End If

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any runtime error, such as CInt on a non-digit after "(", skips to the next statement
        ' instead of stopping the load.
        On Error Resume Next

        paint_form2(False, 0, 0, 0, 0)
        Form3.Visible = False
        Form3.Enabled = False
        ' Characters sent or read as strings map to single bytes in the machine's ANSI code page.
        SerialPort1.Encoding = System.Text.Encoding.GetEncoding(System.Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage)

        If IO.File.Exists(System.Environment.CurrentDirectory & "\" & "DataTransfer_Wizard.ini") Then
            Dim myStreamReader As New IO.StreamReader(System.Environment.CurrentDirectory & "\" & "DataTransfer_Wizard.ini")
            ' A file that cannot be opened leaves the reader Nothing, and nothing is read.
            While myStreamReader IsNot Nothing AndAlso myStreamReader.Peek >= 0
                Dim str_temp As String = myStreamReader.ReadLine
                ' Matches only three-character values such as "(3)". "(12)" and "(-1)" have ")" at
                ' position 4, and "(888)" has it at 5, so none of these is taken as a port.
                If InStr(1, str_temp, "(") = 1 And InStr(1, str_temp, ")") = 3 Then
                    current_com = CInt(Mid(str_temp, 2, 1))
                End If
                ' The status label text set here is what edit_init_file compares against, so the
                ' strings must match exactly.
                If str_temp = "(888)" Then
                    RGB888forDisplay480x272ToolStripMenuItem.Checked = True
                    RGB565forDisplay320x240ToolStripMenuItem.Checked = False
                    ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8"
                End If
                If str_temp = "(565)" Then
                    RGB888forDisplay480x272ToolStripMenuItem.Checked = False
                    RGB565forDisplay320x240ToolStripMenuItem.Checked = True
                    ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5"
                End If
                ' Maps the saved baud rate back to its dropdown index: 0 for 115200, 1 for 230400.
                If str_temp = "(115200)" Then
                    Baud_Dropbox.SelectedIndex = 0
                End If
                If str_temp = "(230400)" Then
                    Baud_Dropbox.SelectedIndex = 1
                End If
            End While
            myStreamReader.Close()
        End If

        ' Starts on GroupBox1 with the transfer item checked.
        form_selection(0)
        TransferDataToolStripMenuItem.Checked = True
        TRANSFER.Enabled = False
        PICTURELIST.AllowDrop = True
        FONTLIST.AllowDrop = True
        FLASH_SIZE.SelectedIndex = flash_size_choose
        flash_size_occupied = 0
        Dim counter_sectors As Integer
        Dim strbuffer As String

        For counter_sectors = 0 To &H3F
            ' Left-pads to two hex digits, so 5 becomes "05" and 63 becomes "3F", giving 64
            ' entries.
            strbuffer = StrDup(2 - Len(Hex(counter_sectors)), "0") & Hex(counter_sectors)
            SECTOR.Items.Add(strbuffer)
            SUBSECTOR1.Items.Add(strbuffer)
        Next

        ' Sixteen single hex digits, "0" to "F".
        For counter_sectors = 0 To &HF
            strbuffer = Hex(counter_sectors)
            SUBSECTOR2.Items.Add(strbuffer)
        Next

        ' Holds the values 1 to 256, so index 0 selects 1.
        For counter_sectors = 1 To 256
            READNUMBERS.Items.Add(counter_sectors)
        Next
        READNUMBERS.SelectedIndex = 0

        erase1_deactivate()
        erase2_deactivate()
        erase3_deactivate()
        ERASEBUTTON.Enabled = False
        READDATA.Enabled = False
        refresh_com_port()

    End Sub

    ''' <summary>
    ''' Moves the chosen panel to (12, 27) and shows and enables it. The other three are hidden and
    ''' disabled, and the window is resized to fit. A num outside 0 to 3 changes nothing.
    ''' </summary>
    Private Sub form_selection(ByVal num As Integer)

        Select Case num
            Case 0
                GroupBox1.Left = 12
                GroupBox1.Top = 27
                GroupBox1.Visible = True
                GroupBox1.Enabled = True
                GroupBox2.Visible = False
                GroupBox2.Enabled = False
                GroupBox3.Visible = False
                GroupBox3.Enabled = False
                GroupBox4.Visible = False
                GroupBox4.Enabled = False
                Me.Width = 560
                Me.Height = 570
            Case 1
                GroupBox1.Visible = False
                GroupBox1.Enabled = False
                GroupBox2.Left = 12
                GroupBox2.Top = 27
                GroupBox2.Visible = True
                GroupBox2.Enabled = True
                GroupBox3.Visible = False
                GroupBox3.Enabled = False
                GroupBox4.Visible = False
                GroupBox4.Enabled = False
                Me.Width = 455
                Me.Height = 480
            Case 2
                GroupBox1.Visible = False
                GroupBox1.Enabled = False
                GroupBox2.Visible = False
                GroupBox2.Enabled = False
                GroupBox3.Left = 12
                GroupBox3.Top = 27
                GroupBox3.Visible = True
                GroupBox3.Enabled = True
                GroupBox4.Visible = False
                GroupBox4.Enabled = False
                Me.Width = 545
                Me.Height = 470
            Case 3
                GroupBox1.Visible = False
                GroupBox1.Enabled = False
                GroupBox2.Visible = False
                GroupBox2.Enabled = False
                GroupBox3.Visible = False
                GroupBox3.Enabled = False
                GroupBox4.Left = 12
                GroupBox4.Top = 27
                GroupBox4.Visible = True
                GroupBox4.Enabled = True
                Me.Width = 490
                Me.Height = 470
        End Select

    End Sub

    ''' <summary>
    ''' Rewrites the ini from scratch (append False) as pairs of lines: a label, then a value in
    ''' parentheses that Form1_Load matches. A colour line is written only when the status label
    ''' holds one of the two exact texts.
    ''' </summary>
    Private Sub edit_init_file(ByVal com_port As Integer)

        Dim my_ini_file As String = System.Environment.CurrentDirectory & "\" & "DataTransfer_Wizard.ini"

        Dim myStreamWriter As New IO.StreamWriter(my_ini_file, False)
        ' The index is written as-is. A value of 10 or more, or -1 when nothing is selected, gives
        ' a line the loader ignores.
        myStreamWriter.Write("COM-PORT:" & vbCrLf & "(" & com_port & ")" & vbCrLf)

        If ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8" Then
            myStreamWriter.Write("COLOR-DEPTH:" & vbCrLf & "(888)" & vbCrLf)
        End If
        If ToolStripStatusLabel2.Text = "Color Depth:   RGB 5:6:5" Then
            myStreamWriter.Write("COLOR-DEPTH:" & vbCrLf & "(565)" & vbCrLf)
        End If

        ' Any index other than 0, including -1, is saved as 230400.
        If Baud_Dropbox.SelectedIndex = 0 Then
            myStreamWriter.Write("Baudrate for Pics & Fonts Transfer:" & vbCrLf & "(115200)" & vbCrLf)
        Else
            myStreamWriter.Write("Baudrate for Pics & Fonts Transfer:" & vbCrLf & "(230400)" & vbCrLf)
        End If

        myStreamWriter.Close()

    End Sub

End Class
