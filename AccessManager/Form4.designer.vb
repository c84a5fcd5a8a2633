<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(4, 4)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(220, 72)
        Me.TextBox1.Text = ""
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(4, 96)
        Me.ListBox1.Size = New System.Drawing.Size(80, 119)
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 80)
        Me.Label1.Size = New System.Drawing.Size(76, 12)
        Me.Label1.Text = "Felder:"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(88, 80)
        Me.Label2.Size = New System.Drawing.Size(88, 12)
        Me.Label2.Text = "Funktionen:"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(4, 224)
        Me.Label3.Size = New System.Drawing.Size(212, 44)
        Me.Label3.Text = "Beispiel: SELECT * FROM [Tabellenname] WHERE [Feldname] LIKE '%Maier%' ORDER BY " & _
            "[Feldname] ASC"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(88, 96)
        Me.Button1.Size = New System.Drawing.Size(96, 20)
        Me.Button1.Text = "SELECT * FROM"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button3.Location = New System.Drawing.Point(184, 120)
        Me.Button3.Size = New System.Drawing.Size(16, 20)
        Me.Button3.Text = "="
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button4.Location = New System.Drawing.Point(88, 120)
        Me.Button4.Size = New System.Drawing.Size(52, 20)
        Me.Button4.Text = "WHERE"
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button5.Location = New System.Drawing.Point(144, 120)
        Me.Button5.Size = New System.Drawing.Size(36, 20)
        Me.Button5.Text = "LIKE"
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Button6.Location = New System.Drawing.Point(164, 196)
        Me.Button6.Size = New System.Drawing.Size(60, 20)
        Me.Button6.Text = "OK"
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button7.Location = New System.Drawing.Point(88, 196)
        Me.Button7.Text = "Abbrechen"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button2.Location = New System.Drawing.Point(188, 96)
        Me.Button2.Size = New System.Drawing.Size(16, 20)
        Me.Button2.Text = "*"
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button8.Location = New System.Drawing.Point(208, 96)
        Me.Button8.Size = New System.Drawing.Size(16, 20)
        Me.Button8.Text = "'"
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button9.Location = New System.Drawing.Point(88, 144)
        Me.Button9.Size = New System.Drawing.Size(36, 20)
        Me.Button9.Text = "AND"
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button10.Location = New System.Drawing.Point(128, 144)
        Me.Button10.Size = New System.Drawing.Size(32, 20)
        Me.Button10.Text = "OR"
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button11.Location = New System.Drawing.Point(164, 144)
        Me.Button11.Size = New System.Drawing.Size(36, 20)
        Me.Button11.Text = "NOT"
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button12.Location = New System.Drawing.Point(204, 120)
        Me.Button12.Size = New System.Drawing.Size(20, 20)
        Me.Button12.Text = "%"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(208, 252)
        Me.Button13.Size = New System.Drawing.Size(16, 16)
        Me.Button13.Text = "?"
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button14.Location = New System.Drawing.Point(88, 168)
        Me.Button14.Size = New System.Drawing.Size(68, 20)
        Me.Button14.Text = "ORDER BY"
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button15.Location = New System.Drawing.Point(160, 168)
        Me.Button15.Size = New System.Drawing.Size(36, 20)
        Me.Button15.Text = "ASC"
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button16.Location = New System.Drawing.Point(200, 168)
        Me.Button16.Size = New System.Drawing.Size(24, 20)
        Me.Button16.Text = "DESC"
        '
        'Button17
        '
        Me.Button17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button17.Location = New System.Drawing.Point(204, 144)
        Me.Button17.Size = New System.Drawing.Size(20, 20)
        Me.Button17.Text = "<>"
        '
        'Button18
        '
        Me.Button18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button18.Location = New System.Drawing.Point(208, 76)
        Me.Button18.Size = New System.Drawing.Size(16, 16)
        Me.Button18.Text = "c"
        '
        'Form4
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(302, 270)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "SQL-Editor"

    End Sub
End Class
