<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.REPORT_OK = New System.Windows.Forms.Button
        Me.REPORT_TEXT = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'REPORT_OK
        '
        Me.REPORT_OK.Location = New System.Drawing.Point(15, 119)
        Me.REPORT_OK.Name = "REPORT_OK"
        Me.REPORT_OK.Size = New System.Drawing.Size(127, 24)
        Me.REPORT_OK.TabIndex = 0
        Me.REPORT_OK.Text = "OK"
        Me.REPORT_OK.UseVisualStyleBackColor = True
        '
        'REPORT_TEXT
        '
        Me.REPORT_TEXT.Location = New System.Drawing.Point(12, 24)
        Me.REPORT_TEXT.Name = "REPORT_TEXT"
        Me.REPORT_TEXT.Size = New System.Drawing.Size(221, 82)
        Me.REPORT_TEXT.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(162, 119)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(71, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "open File"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(245, 155)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.REPORT_TEXT)
        Me.Controls.Add(Me.REPORT_OK)
        Me.Name = "Form3"
        Me.Text = "Information"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents REPORT_OK As System.Windows.Forms.Button
    Friend WithEvents REPORT_TEXT As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
