Partial Class Kalender
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.RadioButton1 = New System.Windows.Forms.RadioButton()
    Me.RadioButton2 = New System.Windows.Forms.RadioButton()
    Me.Label2 = New System.Windows.Forms.Label()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
    Me.Panel1.Location = New System.Drawing.Point(0, 16)
    Me.Panel1.Size = New System.Drawing.Size(160, 156)
    '
    'Button1
    '
    Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
    Me.Button1.Location = New System.Drawing.Point(160, 16)
    Me.Button1.Size = New System.Drawing.Size(24, 16)
    Me.Button1.Text = "x"
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
    Me.Label1.ForeColor = System.Drawing.Color.Black
    Me.Label1.Size = New System.Drawing.Size(112, 16)
    Me.Label1.Text = "Kalender..."
    '
    'Button2
    '
    Me.Button2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.Button2.Location = New System.Drawing.Point(160, 32)
    Me.Button2.Size = New System.Drawing.Size(24, 16)
    Me.Button2.Text = "OK"
    '
    'RadioButton1
    '
    Me.RadioButton1.Checked = True
    Me.RadioButton1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.RadioButton1.Location = New System.Drawing.Point(48, 176)
    Me.RadioButton1.Size = New System.Drawing.Size(56, 16)
    Me.RadioButton1.Text = "Datum"
    '
    'RadioButton2
    '
    Me.RadioButton2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.RadioButton2.Location = New System.Drawing.Point(100, 176)
    Me.RadioButton2.Size = New System.Drawing.Size(56, 16)
    Me.RadioButton2.Text = "Uhrzeit"
    '
    'Label2
    '
    Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.Label2.ForeColor = System.Drawing.Color.Black
    Me.Label2.Location = New System.Drawing.Point(4, 176)
    Me.Label2.Size = New System.Drawing.Size(44, 16)
    Me.Label2.Text = "Einf.:"
    '
    'Kalender
    '
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.ClientSize = New System.Drawing.Size(240, 224)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.RadioButton2)
    Me.Controls.Add(Me.RadioButton1)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Panel1)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
    Me.Text = "Kalender..."

  End Sub
End Class
