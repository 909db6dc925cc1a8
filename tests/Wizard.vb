Imports System.Reflection
Imports DataTransfer_Wizard

''' <summary>
''' Runs the program's main form against the board's stand-in: each test gets a new working
''' folder (where the ini file and the report go) and the default Form1, as the program starts it.
''' Modal dialogs are answered by a timer: message boxes are recorded and closed, file dialogs get
''' the next name from FileAnswers (Nothing cancels).
''' </summary>
Public MustInherit Class Wizard
    Protected Form As Form1
    Protected Work As String
    Protected Messages As New List(Of String)
    Protected FileAnswers As New Queue(Of String)
    Private WithEvents closer As Timer
    Private log_start As Long

    Protected Shared ReadOnly Port As String = If(Environment.GetEnvironmentVariable("DEVICE_PORT"), "/dev/ttyUSB0")

    <SetUp>
    Public Sub Start()
        Work = Path.Combine(Path.GetTempPath(), "wizard-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Work)
        Messages.Clear()
        FileAnswers.Clear()
        Environment.CurrentDirectory = Work
        log_start = New FileInfo(Environment.GetEnvironmentVariable("DEVICE_LOG")).Length
        closer = New Timer With {.Interval = 100}
        closer.Start()
    End Sub

    <TearDown>
    Public Sub Finish()
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then
            Form.Close()
            Form.Dispose()
        End If
        Form = Nothing
        Threading.Thread.Sleep(200)  ' lets the stand-in log the stop code before the next test
        Global.DataTransfer_Wizard.My.MyProject.Forms.Form3.Hide()
        closer.Stop()
        Environment.CurrentDirectory = Path.GetTempPath()
    End Sub

    ''' <summary>Shows the program's main form; an ini file may be written first.</summary>
    Protected Sub Open(Optional ByVal ini As String = Nothing)
        If ini IsNot Nothing Then File.WriteAllText(Path.Combine(Work, "DataTransfer_Wizard.ini"), ini)
        Form = Global.DataTransfer_Wizard.My.MyProject.Forms.Form1
        Form.Show()
    End Sub

    Protected Sub Connect()
        If Form Is Nothing Then Open()
        Form.COMPORT.SelectedItem = Port
        Form.Baud_Dropbox.SelectedIndex = 0
        Form.CONNECT.PerformClick()
        Assert.AreEqual(Port & " connected", Form.ToolStripStatusLabel1.Text, String.Join(" | ", Messages))
    End Sub

    ''' <summary>Clicks a menu item that opens its menu again, then closes the menu.</summary>
    Protected Sub Choose(ByVal item As ToolStripMenuItem)
        item.PerformClick()
        CType(item.OwnerItem, ToolStripMenuItem).HideDropDown()
    End Sub

    ''' <summary>Lines the stand-in printed since the test began.</summary>
    Protected Function DeviceLog() As String()
        Threading.Thread.Sleep(300)
        Using s As New FileStream(Environment.GetEnvironmentVariable("DEVICE_LOG"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            s.Position = log_start
            Return New StreamReader(s).ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Protected Sub Drop(ByVal list As ListBox, ParamArray files() As String)
        Dim data As New DataObject(DataFormats.FileDrop, files)
        Dim raise As MethodInfo = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        raise.Invoke(list, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
    End Sub

    Protected Function Picture(ByVal name As String, ByVal width As Integer, ByVal height As Integer, ByVal seed As Integer) As String
        Dim file As String = Path.Combine(Work, name)
        Using image As New Bitmap(width, height)
            For y As Integer = 0 To height - 1
                For x As Integer = 0 To width - 1
                    image.SetPixel(x, y, Color.FromArgb(255, (seed + 40 * x) Mod 256, (seed + 90 * y) Mod 256, (seed * 7 + x + y) Mod 256))
                Next
            Next
            image.Save(file, Imaging.ImageFormat.Bmp)
        End Using
        Return file
    End Function

    ''' <summary>A font table as the program reads it: pixel map, index entries, then the info.</summary>
    Protected Function FontFile(ByVal name As String, ByVal map As String, ByVal index As String, Optional ByVal height As Integer = 16, Optional ByVal space As Integer = 5) As String
        Dim file As String = Path.Combine(Work, name)
        System.IO.File.WriteAllText(file, "const unsigned char map[] = {" & vbLf & map & vbLf & "};" & vbLf &
            "const unsigned short index[][2] = {" & vbLf & index & vbLf & "};" & vbLf &
            "const unsigned char info[] = {" & vbLf & vbTab & height & ", // Character height" & vbLf &
            vbTab & space & ", // Width, in pixels, of space character" & vbLf & "};" & vbLf)
        Return file
    End Function

    ''' <summary>Task > Read Data of count bytes from start; returns the table's lines.</summary>
    Protected Function ReadFlash(ByVal start As String, ByVal count As Integer) As String()
        Form.ReadDataToolStripMenuItem.PerformClick()
        Form.ListBox1.Items.Clear()
        Form.READSTART.Text = start
        Form.READNUMBERS.SelectedIndex = count - 1
        Form.READDATA.PerformClick()
        Return Form.ListBox1.Items.Cast(Of String).Where(Function(l) l <> "").ToArray()
    End Function

    ''' <summary>Clicks OK on the report dialog that a transfer leaves open.</summary>
    Protected Sub CloseReport()
        Global.DataTransfer_Wizard.My.MyProject.Forms.Form3.REPORT_OK.PerformClick()
    End Sub

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal OrElse Not dialog.Visible Then Continue For
            Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(dialog)))
                dialog.Close()
            Else
                answer_file_dialog(dialog)
            End If
        Next
    End Sub

    Private Sub answer_file_dialog(ByVal dialog As Form)
        For Each box As FileDialog In {Form.ImportFile, Form.ExportFile, Form.OpenFileDialog_bslFile}
            Dim owner As FieldInfo = GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance)
            If owner.GetValue(box) IsNot dialog Then Continue For
            Dim answer As String = If(FileAnswers.Count > 0, FileAnswers.Dequeue(), Nothing)
            If answer Is Nothing Then
                CType(GetType(FileDialog).GetField("cancelButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box), Button).PerformClick()
            Else
                CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box), ComboBox).Text = answer
                CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box), Button).PerformClick()
            End If
        Next
    End Sub
End Class
