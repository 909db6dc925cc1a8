''' <summary>
''' Report dialog: both buttons close it and restore Form1; Button1 first opens the file named after
''' the report text's first line break, and does nothing if that file is missing.
''' </summary>
Public Class Form3
    Private Sub REPORT_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles REPORT_OK.Click
        Me.Visible = False
        Me.Enabled = False
        Me.Close()
        Form1.Visible = True
        Form1.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tekst As String
        tekst = REPORT_TEXT.Text
        ' InStr is 1-based and returns 0 when there is no CRLF, so Mid then skips only the first
        ' character.
        Dim positie As Integer = InStr(tekst, vbCrLf)
        Dim pad As String
        pad = Mid(tekst, positie + 2)

        If System.IO.File.Exists(pad) Then
            System.Diagnostics.Process.Start(pad)
            Me.Visible = False
            Me.Enabled = False
            Me.Close()
            Form1.Visible = True
            Form1.Enabled = True
        End If

    End Sub
End Class
