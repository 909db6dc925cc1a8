Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransferDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RePrgmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriellPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COMPORT = New System.Windows.Forms.ToolStripComboBox()
        Me.Baud_Dropbox = New System.Windows.Forms.ToolStripComboBox()
        Me.Speed_Dropbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.CONNECT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshComPortStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorDepthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RGB888forDisplay480x272ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RGB565forDisplay320x240ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BT_OpenFonts = New System.Windows.Forms.Button()
        Me.BT_OpenPics = New System.Windows.Forms.Button()
        Me.PICTURELISTDOWN = New System.Windows.Forms.Button()
        Me.PICTURELISTUP = New System.Windows.Forms.Button()
        Me.FONTLISTDOWN = New System.Windows.Forms.Button()
        Me.FONTLISTUP = New System.Windows.Forms.Button()
        Me.FLASH_SIZE = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FONTLIST = New System.Windows.Forms.ListBox()
        Me.PICTURELIST = New System.Windows.Forms.ListBox()
        Me.FONT_OUT = New System.Windows.Forms.Button()
        Me.PIC_OUT = New System.Windows.Forms.Button()
        Me.TRANSFER = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ERASEADRESSE = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ERASEBUTTON = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SUBSECTOR2 = New System.Windows.Forms.ComboBox()
        Me.SUBSECTOR1 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SECTOR = New System.Windows.Forms.ComboBox()
        Me.ERASE3 = New System.Windows.Forms.RadioButton()
        Me.ERASE2 = New System.Windows.Forms.RadioButton()
        Me.ERASE1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.CLEARTABLE = New System.Windows.Forms.Button()
        Me.READDATA = New System.Windows.Forms.Button()
        Me.READEND = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.READSTART = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.READNUMBERS = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.OpenFileDialog_Pics = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog_Fonts = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Blink = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Progr_BT = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.OpenFileDialog_bslFile = New System.Windows.Forms.OpenFileDialog()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ImportFile = New System.Windows.Forms.OpenFileDialog()
        Me.ExportFile = New System.Windows.Forms.SaveFileDialog()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        Me.SerialPort1.ReadTimeout = 5000
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TaskToolStripMenuItem, Me.SeriellPortToolStripMenuItem, Me.ColorDepthToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(556, 24)
        Me.MenuStrip1.TabIndex = 26
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TaskToolStripMenuItem
        '
        Me.TaskToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransferDataToolStripMenuItem, Me.DeleteDataToolStripMenuItem, Me.ReadDataToolStripMenuItem, Me.ToolStripSeparator3, Me.RePrgmToolStripMenuItem, Me.ToolStripSeparator2, Me.ImportMenuItem1, Me.ExportMenuItem1, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.TaskToolStripMenuItem.Name = "TaskToolStripMenuItem"
        Me.TaskToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.TaskToolStripMenuItem.Text = "Task"
        '
        'TransferDataToolStripMenuItem
        '
        Me.TransferDataToolStripMenuItem.Checked = True
        Me.TransferDataToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TransferDataToolStripMenuItem.Name = "TransferDataToolStripMenuItem"
        Me.TransferDataToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.TransferDataToolStripMenuItem.Text = "Transfer Data to Flash Memory"
        '
        'DeleteDataToolStripMenuItem
        '
        Me.DeleteDataToolStripMenuItem.Name = "DeleteDataToolStripMenuItem"
        Me.DeleteDataToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.DeleteDataToolStripMenuItem.Text = "Delete Data in Flash Memory"
        '
        'ReadDataToolStripMenuItem
        '
        Me.ReadDataToolStripMenuItem.Name = "ReadDataToolStripMenuItem"
        Me.ReadDataToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ReadDataToolStripMenuItem.Text = "Read Data from Flash Memory"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(220, 6)
        '
        'RePrgmToolStripMenuItem
        '
        Me.RePrgmToolStripMenuItem.Name = "RePrgmToolStripMenuItem"
        Me.RePrgmToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.RePrgmToolStripMenuItem.Text = "reProgram µController"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(220, 6)
        '
        'ImportMenuItem1
        '
        Me.ImportMenuItem1.Name = "ImportMenuItem1"
        Me.ImportMenuItem1.Size = New System.Drawing.Size(223, 22)
        Me.ImportMenuItem1.Text = "Import ..."
        '
        'ExportMenuItem1
        '
        Me.ExportMenuItem1.Enabled = False
        Me.ExportMenuItem1.Name = "ExportMenuItem1"
        Me.ExportMenuItem1.Size = New System.Drawing.Size(223, 22)
        Me.ExportMenuItem1.Text = "Export ..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(220, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SeriellPortToolStripMenuItem
        '
        Me.SeriellPortToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.COMPORT, Me.Baud_Dropbox, Me.Speed_Dropbox, Me.CONNECT, Me.ToolStripSeparator4, Me.RefreshComPortStripMenuItem1})
        Me.SeriellPortToolStripMenuItem.Name = "SeriellPortToolStripMenuItem"
        Me.SeriellPortToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.SeriellPortToolStripMenuItem.Text = "Serial Port"
        '
        'COMPORT
        '
        Me.COMPORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMPORT.Name = "COMPORT"
        Me.COMPORT.Size = New System.Drawing.Size(120, 21)
        '
        'Baud_Dropbox
        '
        Me.Baud_Dropbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Baud_Dropbox.Items.AddRange(New Object() {"Baudrate: 115200", "Baudrate: 230400"})
        Me.Baud_Dropbox.Name = "Baud_Dropbox"
        Me.Baud_Dropbox.Size = New System.Drawing.Size(120, 21)
        '
        'Speed_Dropbox
        '
        Me.Speed_Dropbox.Checked = True
        Me.Speed_Dropbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Speed_Dropbox.Name = "Speed_Dropbox"
        Me.Speed_Dropbox.Size = New System.Drawing.Size(208, 22)
        Me.Speed_Dropbox.Text = "Turbo ( for ARM Prozessor )"
        '
        'CONNECT
        '
        Me.CONNECT.Name = "CONNECT"
        Me.CONNECT.Size = New System.Drawing.Size(208, 22)
        Me.CONNECT.Text = "connect"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(205, 6)
        '
        'RefreshComPortStripMenuItem1
        '
        Me.RefreshComPortStripMenuItem1.Name = "RefreshComPortStripMenuItem1"
        Me.RefreshComPortStripMenuItem1.Size = New System.Drawing.Size(208, 22)
        Me.RefreshComPortStripMenuItem1.Text = "Refresh all COM Ports"
        '
        'ColorDepthToolStripMenuItem
        '
        Me.ColorDepthToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RGB888forDisplay480x272ToolStripMenuItem, Me.RGB565forDisplay320x240ToolStripMenuItem})
        Me.ColorDepthToolStripMenuItem.Name = "ColorDepthToolStripMenuItem"
        Me.ColorDepthToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.ColorDepthToolStripMenuItem.Text = "Color Depth"
        '
        'RGB888forDisplay480x272ToolStripMenuItem
        '
        Me.RGB888forDisplay480x272ToolStripMenuItem.Checked = True
        Me.RGB888forDisplay480x272ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RGB888forDisplay480x272ToolStripMenuItem.Name = "RGB888forDisplay480x272ToolStripMenuItem"
        Me.RGB888forDisplay480x272ToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.RGB888forDisplay480x272ToolStripMenuItem.Text = "RGB 8:8:8 ( for display 480x272 )"
        '
        'RGB565forDisplay320x240ToolStripMenuItem
        '
        Me.RGB565forDisplay320x240ToolStripMenuItem.Name = "RGB565forDisplay320x240ToolStripMenuItem"
        Me.RGB565forDisplay320x240ToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.RGB565forDisplay320x240ToolStripMenuItem.Text = "RGB 5:6:5 ( for display 320x240 )"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 817)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(556, 24)
        Me.StatusStrip1.TabIndex = 27
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(150, 19)
        Me.ToolStripStatusLabel1.Text = "COM Port  disconnected"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(150, 19)
        Me.ToolStripStatusLabel2.Text = "Color Depth:   RGB 8:8:8"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.BT_OpenFonts)
        Me.GroupBox1.Controls.Add(Me.BT_OpenPics)
        Me.GroupBox1.Controls.Add(Me.PICTURELISTDOWN)
        Me.GroupBox1.Controls.Add(Me.PICTURELISTUP)
        Me.GroupBox1.Controls.Add(Me.FONTLISTDOWN)
        Me.GroupBox1.Controls.Add(Me.FONTLISTUP)
        Me.GroupBox1.Controls.Add(Me.FLASH_SIZE)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.FONTLIST)
        Me.GroupBox1.Controls.Add(Me.PICTURELIST)
        Me.GroupBox1.Controls.Add(Me.FONT_OUT)
        Me.GroupBox1.Controls.Add(Me.PIC_OUT)
        Me.GroupBox1.Controls.Add(Me.TRANSFER)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(530, 484)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        '
        'BT_OpenFonts
        '
        Me.BT_OpenFonts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_OpenFonts.Location = New System.Drawing.Point(371, 226)
        Me.BT_OpenFonts.Name = "BT_OpenFonts"
        Me.BT_OpenFonts.Size = New System.Drawing.Size(115, 23)
        Me.BT_OpenFonts.TabIndex = 69
        Me.BT_OpenFonts.Text = "Browse Fonts"
        Me.BT_OpenFonts.UseVisualStyleBackColor = True
        Me.BT_OpenFonts.Visible = False
        '
        'BT_OpenPics
        '
        Me.BT_OpenPics.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_OpenPics.Location = New System.Drawing.Point(371, 25)
        Me.BT_OpenPics.Name = "BT_OpenPics"
        Me.BT_OpenPics.Size = New System.Drawing.Size(115, 23)
        Me.BT_OpenPics.TabIndex = 68
        Me.BT_OpenPics.Text = "Browse Pictures"
        Me.BT_OpenPics.UseVisualStyleBackColor = True
        Me.BT_OpenPics.Visible = False
        '
        'PICTURELISTDOWN
        '
        Me.PICTURELISTDOWN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PICTURELISTDOWN.Location = New System.Drawing.Point(491, 171)
        Me.PICTURELISTDOWN.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.PICTURELISTDOWN.Name = "PICTURELISTDOWN"
        Me.PICTURELISTDOWN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PICTURELISTDOWN.Size = New System.Drawing.Size(28, 27)
        Me.PICTURELISTDOWN.TabIndex = 66
        Me.PICTURELISTDOWN.Text = "▼"
        Me.PICTURELISTDOWN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PICTURELISTDOWN.UseVisualStyleBackColor = True
        '
        'PICTURELISTUP
        '
        Me.PICTURELISTUP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PICTURELISTUP.Location = New System.Drawing.Point(491, 63)
        Me.PICTURELISTUP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.PICTURELISTUP.Name = "PICTURELISTUP"
        Me.PICTURELISTUP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PICTURELISTUP.Size = New System.Drawing.Size(28, 27)
        Me.PICTURELISTUP.TabIndex = 65
        Me.PICTURELISTUP.Text = "▲"
        Me.PICTURELISTUP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PICTURELISTUP.UseVisualStyleBackColor = True
        '
        'FONTLISTDOWN
        '
        Me.FONTLISTDOWN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FONTLISTDOWN.Location = New System.Drawing.Point(491, 372)
        Me.FONTLISTDOWN.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.FONTLISTDOWN.Name = "FONTLISTDOWN"
        Me.FONTLISTDOWN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FONTLISTDOWN.Size = New System.Drawing.Size(28, 27)
        Me.FONTLISTDOWN.TabIndex = 64
        Me.FONTLISTDOWN.Text = "▼"
        Me.FONTLISTDOWN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FONTLISTDOWN.UseVisualStyleBackColor = True
        '
        'FONTLISTUP
        '
        Me.FONTLISTUP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FONTLISTUP.Location = New System.Drawing.Point(491, 264)
        Me.FONTLISTUP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.FONTLISTUP.Name = "FONTLISTUP"
        Me.FONTLISTUP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FONTLISTUP.Size = New System.Drawing.Size(28, 27)
        Me.FONTLISTUP.TabIndex = 63
        Me.FONTLISTUP.Text = "▲"
        Me.FONTLISTUP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FONTLISTUP.UseVisualStyleBackColor = True
        '
        'FLASH_SIZE
        '
        Me.FLASH_SIZE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FLASH_SIZE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FLASH_SIZE.FormattingEnabled = True
        Me.FLASH_SIZE.Items.AddRange(New Object() {"16M", "32M"})
        Me.FLASH_SIZE.Location = New System.Drawing.Point(107, 440)
        Me.FLASH_SIZE.Name = "FLASH_SIZE"
        Me.FLASH_SIZE.Size = New System.Drawing.Size(53, 24)
        Me.FLASH_SIZE.TabIndex = 59
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 445)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "flash assignment:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(15, 226)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(471, 23)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Drag and drop font files in the box below :"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(15, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(471, 23)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Drag and drop font files in the box below :"
        '
        'FONTLIST
        '
        Me.FONTLIST.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FONTLIST.FormattingEnabled = True
        Me.FONTLIST.HorizontalScrollbar = True
        Me.FONTLIST.ItemHeight = 16
        Me.FONTLIST.Location = New System.Drawing.Point(15, 248)
        Me.FONTLIST.Name = "FONTLIST"
        Me.FONTLIST.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.FONTLIST.Size = New System.Drawing.Size(471, 164)
        Me.FONTLIST.TabIndex = 54
        '
        'PICTURELIST
        '
        Me.PICTURELIST.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PICTURELIST.FormattingEnabled = True
        Me.PICTURELIST.HorizontalScrollbar = True
        Me.PICTURELIST.ItemHeight = 16
        Me.PICTURELIST.Location = New System.Drawing.Point(15, 47)
        Me.PICTURELIST.Name = "PICTURELIST"
        Me.PICTURELIST.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.PICTURELIST.Size = New System.Drawing.Size(471, 164)
        Me.PICTURELIST.TabIndex = 53
        '
        'FONT_OUT
        '
        Me.FONT_OUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FONT_OUT.Image = CType(resources.GetObject("FONT_OUT.Image"), System.Drawing.Image)
        Me.FONT_OUT.Location = New System.Drawing.Point(491, 313)
        Me.FONT_OUT.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.FONT_OUT.Name = "FONT_OUT"
        Me.FONT_OUT.Size = New System.Drawing.Size(28, 40)
        Me.FONT_OUT.TabIndex = 50
        Me.FONT_OUT.UseVisualStyleBackColor = True
        '
        'PIC_OUT
        '
        Me.PIC_OUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PIC_OUT.Image = CType(resources.GetObject("PIC_OUT.Image"), System.Drawing.Image)
        Me.PIC_OUT.Location = New System.Drawing.Point(491, 112)
        Me.PIC_OUT.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.PIC_OUT.Name = "PIC_OUT"
        Me.PIC_OUT.Size = New System.Drawing.Size(28, 40)
        Me.PIC_OUT.TabIndex = 49
        Me.PIC_OUT.UseVisualStyleBackColor = True
        '
        'TRANSFER
        '
        Me.TRANSFER.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TRANSFER.Location = New System.Drawing.Point(419, 436)
        Me.TRANSFER.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TRANSFER.Name = "TRANSFER"
        Me.TRANSFER.Size = New System.Drawing.Size(67, 30)
        Me.TRANSFER.TabIndex = 43
        Me.TRANSFER.Text = "transfer"
        Me.TRANSFER.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "checked.bmp")
        Me.ImageList1.Images.SetKeyName(1, "unchecked.bmp")
        Me.ImageList1.Images.SetKeyName(2, "driver.bmp")
        Me.ImageList1.Images.SetKeyName(3, "folder.bmp")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.ERASEADRESSE)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.ERASEBUTTON)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.SUBSECTOR2)
        Me.GroupBox2.Controls.Add(Me.SUBSECTOR1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.SECTOR)
        Me.GroupBox2.Controls.Add(Me.ERASE3)
        Me.GroupBox2.Controls.Add(Me.ERASE2)
        Me.GroupBox2.Controls.Add(Me.ERASE1)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(591, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 385)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(147, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 29)
        Me.Label4.TabIndex = 28
        '
        'ERASEADRESSE
        '
        Me.ERASEADRESSE.AutoSize = True
        Me.ERASEADRESSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ERASEADRESSE.Location = New System.Drawing.Point(162, 342)
        Me.ERASEADRESSE.Name = "ERASEADRESSE"
        Me.ERASEADRESSE.Size = New System.Drawing.Size(251, 16)
        Me.ERASEADRESSE.TabIndex = 27
        Me.ERASEADRESSE.Text = "Adr. 0x000000 ~ 0x3FFFFF will be erased"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(190, 47)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(186, 13)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "( Attention! Total Flash will be erased )"
        '
        'ERASEBUTTON
        '
        Me.ERASEBUTTON.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ERASEBUTTON.Location = New System.Drawing.Point(33, 330)
        Me.ERASEBUTTON.Name = "ERASEBUTTON"
        Me.ERASEBUTTON.Size = New System.Drawing.Size(114, 37)
        Me.ERASEBUTTON.TabIndex = 25
        Me.ERASEBUTTON.Text = "! ERASE !"
        Me.ERASEBUTTON.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(300, 195)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(103, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "<-- Select Subsector"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(300, 155)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(86, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "<-- Select Sector"
        '
        'SUBSECTOR2
        '
        Me.SUBSECTOR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SUBSECTOR2.FormattingEnabled = True
        Me.SUBSECTOR2.Location = New System.Drawing.Point(193, 192)
        Me.SUBSECTOR2.Name = "SUBSECTOR2"
        Me.SUBSECTOR2.Size = New System.Drawing.Size(89, 21)
        Me.SUBSECTOR2.TabIndex = 22
        '
        'SUBSECTOR1
        '
        Me.SUBSECTOR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SUBSECTOR1.FormattingEnabled = True
        Me.SUBSECTOR1.Location = New System.Drawing.Point(193, 152)
        Me.SUBSECTOR1.Name = "SUBSECTOR1"
        Me.SUBSECTOR1.Size = New System.Drawing.Size(89, 21)
        Me.SUBSECTOR1.TabIndex = 21
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(300, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(86, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "<-- Select Sector"
        '
        'SECTOR
        '
        Me.SECTOR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SECTOR.FormattingEnabled = True
        Me.SECTOR.Location = New System.Drawing.Point(193, 97)
        Me.SECTOR.Name = "SECTOR"
        Me.SECTOR.Size = New System.Drawing.Size(89, 21)
        Me.SECTOR.TabIndex = 19
        '
        'ERASE3
        '
        Me.ERASE3.AutoSize = True
        Me.ERASE3.Location = New System.Drawing.Point(32, 153)
        Me.ERASE3.Name = "ERASE3"
        Me.ERASE3.Size = New System.Drawing.Size(103, 17)
        Me.ERASE3.TabIndex = 18
        Me.ERASE3.Text = "Erase Subsector"
        Me.ERASE3.UseVisualStyleBackColor = True
        '
        'ERASE2
        '
        Me.ERASE2.AutoSize = True
        Me.ERASE2.Location = New System.Drawing.Point(32, 98)
        Me.ERASE2.Name = "ERASE2"
        Me.ERASE2.Size = New System.Drawing.Size(86, 17)
        Me.ERASE2.TabIndex = 17
        Me.ERASE2.Text = "Erase Sector"
        Me.ERASE2.UseVisualStyleBackColor = True
        '
        'ERASE1
        '
        Me.ERASE1.AutoSize = True
        Me.ERASE1.Checked = True
        Me.ERASE1.Location = New System.Drawing.Point(32, 45)
        Me.ERASE1.Name = "ERASE1"
        Me.ERASE1.Size = New System.Drawing.Size(76, 17)
        Me.ERASE1.TabIndex = 16
        Me.ERASE1.TabStop = True
        Me.ERASE1.Text = "Erase Bulk"
        Me.ERASE1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListBox1)
        Me.GroupBox3.Controls.Add(Me.CLEARTABLE)
        Me.GroupBox3.Controls.Add(Me.READDATA)
        Me.GroupBox3.Controls.Add(Me.READEND)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.READSTART)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.READNUMBERS)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Location = New System.Drawing.Point(591, 418)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(517, 385)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(17, 79)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(482, 290)
        Me.ListBox1.TabIndex = 20
        '
        'CLEARTABLE
        '
        Me.CLEARTABLE.Location = New System.Drawing.Point(373, 45)
        Me.CLEARTABLE.Name = "CLEARTABLE"
        Me.CLEARTABLE.Size = New System.Drawing.Size(127, 24)
        Me.CLEARTABLE.TabIndex = 19
        Me.CLEARTABLE.Text = "clear Table"
        Me.CLEARTABLE.UseVisualStyleBackColor = True
        '
        'READDATA
        '
        Me.READDATA.Location = New System.Drawing.Point(17, 46)
        Me.READDATA.Name = "READDATA"
        Me.READDATA.Size = New System.Drawing.Size(91, 24)
        Me.READDATA.TabIndex = 18
        Me.READDATA.Text = "read"
        Me.READDATA.UseVisualStyleBackColor = True
        '
        'READEND
        '
        Me.READEND.Enabled = False
        Me.READEND.Location = New System.Drawing.Point(438, 19)
        Me.READEND.Name = "READEND"
        Me.READEND.Size = New System.Drawing.Size(53, 20)
        Me.READEND.TabIndex = 17
        Me.READEND.Text = "000000"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(352, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "to Addresse  0x"
        '
        'READSTART
        '
        Me.READSTART.Location = New System.Drawing.Point(293, 19)
        Me.READSTART.Name = "READSTART"
        Me.READSTART.Size = New System.Drawing.Size(53, 20)
        Me.READSTART.TabIndex = 15
        Me.READSTART.Text = "000000"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(141, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(146, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Bytes Data from Addresse  0x"
        '
        'READNUMBERS
        '
        Me.READNUMBERS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.READNUMBERS.FormattingEnabled = True
        Me.READNUMBERS.Location = New System.Drawing.Point(48, 19)
        Me.READNUMBERS.Name = "READNUMBERS"
        Me.READNUMBERS.Size = New System.Drawing.Size(87, 21)
        Me.READNUMBERS.TabIndex = 13
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(14, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "read"
        '
        'OpenFileDialog_Pics
        '
        Me.OpenFileDialog_Pics.FileName = "OpenFileDialog_Pics"
        '
        'OpenFileDialog_Fonts
        '
        Me.OpenFileDialog_Fonts.FileName = "OpenFileDialog_Fonts"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.Blink)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Progr_BT)
        Me.GroupBox4.Controls.Add(Me.ListBox2)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(1029, 27)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(460, 385)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "reProgram µController"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(369, 330)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(78, 46)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "Reset Device"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(319, 100)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(44, 23)
        Me.Button2.TabIndex = 31
        Me.Button2.Text = "clear"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Blink
        '
        Me.Blink.AutoSize = True
        Me.Blink.BackColor = System.Drawing.Color.Red
        Me.Blink.Location = New System.Drawing.Point(402, 200)
        Me.Blink.Name = "Blink"
        Me.Blink.Size = New System.Drawing.Size(13, 13)
        Me.Blink.TabIndex = 30
        Me.Blink.Text = "  "
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(15, 84)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(430, 5)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(274, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "( Baudrate=115200, Databits=8, Stopbits=1, Parity Even)"
        '
        'Progr_BT
        '
        Me.Progr_BT.Location = New System.Drawing.Point(369, 100)
        Me.Progr_BT.Name = "Progr_BT"
        Me.Progr_BT.Size = New System.Drawing.Size(78, 125)
        Me.Progr_BT.TabIndex = 25
        Me.Progr_BT.Text = "Program (Erase, Program, Reset and Restart)"
        Me.Progr_BT.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 16
        Me.ListBox2.Location = New System.Drawing.Point(15, 100)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(348, 276)
        Me.ListBox2.TabIndex = 24
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(15, 46)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(348, 20)
        Me.TextBox2.TabIndex = 22
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(369, 46)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 31)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Open File"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(81, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "( File will be auto reloaded each time )"
        '
        'OpenFileDialog_bslFile
        '
        Me.OpenFileDialog_bslFile.FileName = "OpenFileDialog1"
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(172, 444)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(236, 13)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 70
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(556, 841)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Transfer Wizard"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
