Partial Public Class Form1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates the controls of the main window for the device's 240-pixel-wide screen: the header
    ''' row, the database window (Panel00) and the views, which Annimation slides in at Top 16.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim components As New System.ComponentModel.Container
        Me.SuspendLayout()
        Me.Font = New Font("Tahoma", 7.0!)
        Me.Timer1 = New Timer(components) With {.Interval = 300}
        Me.Timer2 = New Timer(components) With {.Interval = 60000}
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.ImageList1 = New ImageList(components)
        Me.ImageList1.Images.Add(New Bitmap(16, 16))

        ' Header row
        Me.Label2 = New Label With {.Bounds = New Rectangle(2, 0, 150, 16), .Font = New Font("Tahoma", 8, FontStyle.Bold)}
        Me.Button23 = New Button With {.Text = "<", .Bounds = New Rectangle(154, 0, 20, 16), .Visible = False, .Font = New Font("Tahoma", 6.0!)}
        Me.Button20 = New Button With {.Text = "VGA", .Bounds = New Rectangle(176, 0, 40, 16), .Font = New Font("Tahoma", 6.0!)}
        Me.PictureBox12 = New PictureBox With {.Bounds = New Rectangle(220, 0, 16, 16), .BackColor = Color.Firebrick}

        ' Database window
        Me.Panel00 = New Panel With {.Bounds = New Rectangle(0, 16, 240, 252)}
        Me.Button11 = New Button With {.Text = "Öffnen", .Bounds = New Rectangle(2, 2, 76, 20), .BackColor = Color.White}
        Me.Button12 = New Button With {.Text = "Tabelle", .Bounds = New Rectangle(80, 2, 78, 20), .BackColor = Color.White, .Enabled = False}
        Me.Button14 = New Button With {.Text = "Formular", .Bounds = New Rectangle(160, 2, 78, 20), .BackColor = Color.White, .Enabled = False}
        Me.Button13 = New Button With {.Text = "Abfrage", .Bounds = New Rectangle(2, 24, 76, 20), .BackColor = Color.White, .Enabled = False}
        Me.Button15 = New Button With {.Text = "Eigenschaften", .Bounds = New Rectangle(80, 24, 100, 20), .BackColor = Color.White, .Enabled = False}
        Me.TextBox4 = New TextBox With {.Text = "*", .Bounds = New Rectangle(2, 48, 140, 20)}
        Me.Button21 = New Button With {.Text = "*", .Bounds = New Rectangle(144, 48, 20, 20)}
        Me.Button18 = New Button With {.Text = "?", .Bounds = New Rectangle(166, 48, 20, 20)}
        Me.CheckBox3 = New CheckBox With {.Text = "Feld", .Bounds = New Rectangle(190, 48, 48, 20)}
        Me.Panel17 = New Panel With {.Bounds = New Rectangle(2, 70, 236, 24), .Visible = False}
        Me.ComboBox5 = New ComboBox With {.Bounds = New Rectangle(0, 0, 236, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Panel17.Controls.Add(Me.ComboBox5)
        Me.ListView2 = New ListView With {.Bounds = New Rectangle(2, 96, 236, 152), .View = View.List, .SmallImageList = Me.ImageList1, .HideSelection = False, .MultiSelect = False}
        Me.Panel00.Controls.AddRange(New Control() {Me.Button11, Me.Button12, Me.Button14, Me.Button13, Me.Button15, Me.TextBox4, Me.Button21, Me.Button18, Me.CheckBox3, Me.Panel17, Me.ListView2})

        ' Open (ID 0)
        Me.Panel11 = NewView()
        Me.RadioButton1 = New RadioButton With {.Text = "Objektspeicher", .Bounds = New Rectangle(4, 4, 230, 20)}
        Me.RadioButton2 = New RadioButton With {.Text = "Durchsuchen...", .Bounds = New Rectangle(4, 26, 230, 20), .Checked = True}
        Me.RadioButton3 = New RadioButton With {.Text = "Zuletzt geöffnet:", .Bounds = New Rectangle(4, 48, 230, 20)}
        Me.ListView1 = New ListView With {.Bounds = New Rectangle(4, 70, 232, 150), .View = View.List, .HideSelection = False, .MultiSelect = False}
        Me.Button4 = New Button With {.Text = "OK", .Bounds = New Rectangle(100, 224, 66, 22)}
        Me.Button3 = New Button With {.Text = "Abbrechen", .Bounds = New Rectangle(170, 224, 66, 22)}
        Me.Panel11.Controls.AddRange(New Control() {Me.RadioButton1, Me.RadioButton2, Me.RadioButton3, Me.ListView1, Me.Button4, Me.Button3})

        ' Table view (ID 1)
        Me.Panel22 = NewView()
        ' As on the device, a header click does not sort: the Sort button does.
        Me.DataGrid1 = New DataGrid With {.Bounds = New Rectangle(0, 0, 240, 180), .ReadOnly = True, .CaptionVisible = False, .AllowSorting = False}
        Me.TextBox2 = New TextBox With {.Bounds = New Rectangle(2, 182, 190, 20)}
        Me.CheckBox2 = New CheckBox With {.Bounds = New Rectangle(2, 182, 190, 20), .Visible = False}
        Me.Button2 = New Button With {.Text = "...", .Bounds = New Rectangle(194, 182, 20, 20)}
        Me.Button1 = New Button With {.Text = "OK", .Bounds = New Rectangle(216, 182, 22, 20)}
        Me.Button22 = New Button With {.Text = "Sort", .Bounds = New Rectangle(2, 206, 40, 20)}
        Me.Button31 = New Button With {.Text = "?", .Bounds = New Rectangle(44, 206, 20, 20)}
        Me.Button28 = New Button With {.Text = "Neu", .Bounds = New Rectangle(66, 206, 40, 20)}
        Me.Label6 = New Label With {.Bounds = New Rectangle(110, 208, 128, 40)}
        Me.Panel22.Controls.AddRange(New Control() {Me.DataGrid1, Me.TextBox2, Me.CheckBox2, Me.Button2, Me.Button1, Me.Button22, Me.Button31, Me.Button28, Me.Label6})

        ' Pick list from a second table, over the table view
        Me.Panel26 = New Panel With {.Visible = False, .BackColor = Color.LightSteelBlue, .Bounds = New Rectangle(0, 16, 240, 252)}
        Me.Panel27 = New Panel With {.Bounds = New Rectangle(4, 4, 232, 150), .BackColor = SystemColors.Control}
        Me.ComboBox7 = New ComboBox With {.Bounds = New Rectangle(4, 4, 224, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboBox6 = New ComboBox With {.Bounds = New Rectangle(4, 30, 224, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboBox8 = New ComboBox With {.Bounds = New Rectangle(4, 56, 224, 21)}
        Me.Button34 = New Button With {.Text = "OK", .Bounds = New Rectangle(120, 84, 60, 22)}
        Me.Button35 = New Button With {.Text = "x", .Bounds = New Rectangle(184, 84, 44, 22)}
        Me.Panel27.Controls.AddRange(New Control() {Me.ComboBox7, Me.ComboBox6, Me.ComboBox8, Me.Button34, Me.Button35})
        Me.Panel26.Controls.Add(Me.Panel27)

        ' Form view (ID 3)
        Me.Panel44 = NewView()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid With {.Bounds = New Rectangle(0, 0, 240, 160)}
        Me.TextBox3 = New TextBox With {.Bounds = New Rectangle(2, 162, 190, 20)}
        Me.Button5 = New Button With {.Text = "...", .Bounds = New Rectangle(194, 162, 20, 20)}
        Me.Button6 = New Button With {.Text = "OK", .Bounds = New Rectangle(216, 162, 22, 20)}
        Me.Button9 = New Button With {.Text = "|<", .Bounds = New Rectangle(2, 186, 28, 20)}
        Me.Button7 = New Button With {.Text = "<", .Bounds = New Rectangle(32, 186, 28, 20)}
        Me.Button8 = New Button With {.Text = ">", .Bounds = New Rectangle(62, 186, 28, 20)}
        Me.Button10 = New Button With {.Text = ">|", .Bounds = New Rectangle(92, 186, 28, 20)}
        Me.Button19 = New Button With {.Text = "#", .Bounds = New Rectangle(122, 186, 24, 20)}
        Me.Button29 = New Button With {.Text = "Neu", .Bounds = New Rectangle(148, 186, 40, 20)}
        Me.Label7 = New Label With {.Bounds = New Rectangle(190, 188, 48, 16)}
        Me.ComboBox1 = New ComboBox With {.Bounds = New Rectangle(2, 210, 190, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Button17 = New Button With {.Text = "Liste", .Bounds = New Rectangle(194, 210, 44, 20)}
        Me.Panel44.Controls.AddRange(New Control() {Me.C1FlexGrid1, Me.TextBox3, Me.Button5, Me.Button6, Me.Button9, Me.Button7, Me.Button8, Me.Button10, Me.Button19, Me.Button29, Me.Label7, Me.ComboBox1, Me.Button17})

        ' Properties (ID 4)
        Me.Panel66 = NewView()
        Me.ColumnHeader4 = New ColumnHeader With {.Text = "Feld", .Width = 80}
        Me.ColumnHeader5 = New ColumnHeader With {.Text = "Typ", .Width = 60}
        Me.ColumnHeader6 = New ColumnHeader With {.Text = "Größe", .Width = 45}
        Me.ColumnHeader7 = New ColumnHeader With {.Text = "Länge", .Width = 45}
        Me.ListView4 = New ListView With {.Bounds = New Rectangle(0, 0, 240, 220), .View = View.Details, .FullRowSelect = True}
        Me.ListView4.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.Label8 = New Label With {.Bounds = New Rectangle(2, 224, 236, 16)}
        Me.Panel66.Controls.AddRange(New Control() {Me.ListView4, Me.Label8})

        ' Query (ID 5)
        Me.Panel77 = NewView()
        Me.ListBox1 = New ListBox With {.Bounds = New Rectangle(2, 2, 236, 80)}
        Me.Label12 = New Label With {.Text = "Abfrage:", .Bounds = New Rectangle(2, 84, 236, 16)}
        Me.TextBox5 = New TextBox With {.Bounds = New Rectangle(2, 100, 236, 80), .Multiline = True, .ScrollBars = ScrollBars.Vertical}
        Me.Button24 = New Button With {.Text = "SQL", .Bounds = New Rectangle(2, 184, 56, 20)}
        Me.Button25 = New Button With {.Text = "Speichern", .Bounds = New Rectangle(60, 184, 76, 20)}
        Me.Button26 = New Button With {.Text = "Start", .Bounds = New Rectangle(138, 184, 56, 20)}
        Me.RadioButton4 = New RadioButton With {.Text = "Tabelle", .Bounds = New Rectangle(2, 208, 80, 20), .Checked = True}
        Me.RadioButton5 = New RadioButton With {.Text = "Formular", .Bounds = New Rectangle(84, 208, 90, 20)}
        Me.Panel77.Controls.AddRange(New Control() {Me.ListBox1, Me.Label12, Me.TextBox5, Me.Button24, Me.Button25, Me.Button26, Me.RadioButton4, Me.RadioButton5})

        ' Search and replace (ID 6)
        Me.Panel88 = NewView()
        Me.Label14 = New Label With {.Text = "Suchen:", .Bounds = New Rectangle(2, 4, 236, 16)}
        Me.TextBox6 = New TextBox With {.Bounds = New Rectangle(2, 20, 236, 20)}
        Me.Label15 = New Label With {.Text = "Ersetzen durch:", .Bounds = New Rectangle(2, 44, 236, 16)}
        Me.TextBox7 = New TextBox With {.Bounds = New Rectangle(2, 60, 236, 20)}
        Me.CheckBox1 = New CheckBox With {.Text = "Bestätigen", .Bounds = New Rectangle(2, 84, 120, 20), .Checked = True}
        Me.Button27 = New Button With {.Text = "Ersetzen", .Bounds = New Rectangle(150, 84, 88, 20)}
        Me.ProgressBar1 = New ProgressBar With {.Bounds = New Rectangle(2, 110, 236, 16)}
        Me.TextBox8 = New TextBox With {.Visible = False}
        Me.Panel88.Controls.AddRange(New Control() {Me.Label14, Me.TextBox6, Me.Label15, Me.TextBox7, Me.CheckBox1, Me.Button27, Me.ProgressBar1, Me.TextBox8})

        ' Link to a second table (ID 7)
        Me.Panel99 = NewView()
        Me.TextBox9 = New TextBox With {.Bounds = New Rectangle(2, 4, 236, 20), .ReadOnly = True}
        Me.TextBox10 = New TextBox With {.Bounds = New Rectangle(2, 28, 236, 20)}
        Me.ComboBox2 = New ComboBox With {.Bounds = New Rectangle(2, 56, 236, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboBox3 = New ComboBox With {.Bounds = New Rectangle(2, 82, 236, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.RadioButton7 = New RadioButton With {.Text = "Tabelle", .Bounds = New Rectangle(2, 108, 80, 20), .Checked = True}
        Me.RadioButton6 = New RadioButton With {.Text = "Formular", .Bounds = New Rectangle(84, 108, 90, 20)}
        Me.Button30 = New Button With {.Text = "OK", .Bounds = New Rectangle(178, 108, 60, 20)}
        Me.Panel99.Controls.AddRange(New Control() {Me.TextBox9, Me.TextBox10, Me.ComboBox2, Me.ComboBox3, Me.RadioButton7, Me.RadioButton6, Me.Button30})

        ' New field (ID 8)
        Me.Panel33 = NewView()
        Me.TextBox11 = New TextBox With {.Bounds = New Rectangle(2, 4, 236, 20), .ReadOnly = True}
        Me.TextBox12 = New TextBox With {.Bounds = New Rectangle(2, 28, 236, 20)}
        Me.ComboBox4 = New ComboBox With {.Bounds = New Rectangle(2, 52, 236, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.ComboBox4.Items.AddRange(New Object() {"bit", "datetime", "float", "smallint", "int", "varchar(50)", "varchar(255)", "text"})
        Me.ComboBox4.SelectedIndex = 7
        Me.Button33 = New Button With {.Text = "Hinzufügen", .Bounds = New Rectangle(90, 78, 86, 20)}
        Me.Button32 = New Button With {.Text = "Abbr.", .Bounds = New Rectangle(178, 78, 60, 20)}
        Me.Panel33.Controls.AddRange(New Control() {Me.TextBox11, Me.TextBox12, Me.ComboBox4, Me.Button33, Me.Button32})

        ' Menu
        Me.MenuItem28 = New MenuItem("Aktualisieren")
        Me.MenuItem7 = New MenuItem("Neue Datenbank/Tabelle...")
        Me.MenuItem8 = New MenuItem("Kalender")
        Me.MenuItem2 = New MenuItem("Schließen")
        Me.MenuItem3 = New MenuItem("Beenden")
        Me.MenuItem1 = New MenuItem("Datei", New MenuItem() {Me.MenuItem28, Me.MenuItem7, Me.MenuItem8, Me.MenuItem2, Me.MenuItem3})
        Me.MenuItem16 = New MenuItem("Ausschneiden")
        Me.MenuItem17 = New MenuItem("Kopieren")
        Me.MenuItem18 = New MenuItem("Einfügen")
        Me.MenuItem19 = New MenuItem("Löschen")
        Me.MenuItem14 = New MenuItem("Alles markieren")
        Me.MenuItem4 = New MenuItem("Suchen/Ersetzen...") With {.Enabled = False}
        Me.MenuItem9 = New MenuItem("Bearbeiten", New MenuItem() {Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, Me.MenuItem19, Me.MenuItem14, Me.MenuItem4})
        Me.MenuItem11 = New MenuItem("Neu")
        Me.MenuItem12 = New MenuItem("Löschen")
        Me.MenuItem10 = New MenuItem("Datensatz", New MenuItem() {Me.MenuItem11, Me.MenuItem12})
        Me.MenuItem29 = New MenuItem("Tabelle umbenennen")
        Me.MenuItem21 = New MenuItem("Tabelle löschen")
        Me.MenuItem33 = New MenuItem("Feld hinzufügen")
        Me.MenuItem30 = New MenuItem("Feld umbenennen")
        Me.MenuItem32 = New MenuItem("Feld löschen")
        Me.MenuItem20 = New MenuItem("Tabelle", New MenuItem() {Me.MenuItem29, Me.MenuItem21, Me.MenuItem33, Me.MenuItem30, Me.MenuItem32})
        Me.MenuItem23 = New MenuItem("Hilfe")
        Me.MenuItem25 = New MenuItem("Info")
        Me.MenuItem26 = New MenuItem("E-Mail")
        Me.MenuItem27 = New MenuItem("Internet")
        Me.MenuItem6 = New MenuItem("Hilfe", New MenuItem() {Me.MenuItem23, Me.MenuItem25, Me.MenuItem26, Me.MenuItem27})
        Me.MainMenu1 = New MainMenu(New MenuItem() {Me.MenuItem1, Me.MenuItem9, Me.MenuItem10, Me.MenuItem20, Me.MenuItem6})

        Me.Controls.AddRange(New Control() {Me.Label2, Me.Button23, Me.Button20, Me.PictureBox12, Me.Panel26, Me.Panel11, Me.Panel22, Me.Panel44, Me.Panel66, Me.Panel77, Me.Panel88, Me.Panel99, Me.Panel33, Me.Panel00})
        Me.ClientSize = New Size(240, 268)
        Me.Menu = Me.MainMenu1
        Me.Text = "Access Manager"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' A view panel, hidden until Annimation slides it in.
    ''' </summary>
    Private Function NewView() As Panel
        Return New Panel With {.Bounds = New Rectangle(0, 16, 240, 252), .Visible = False}
    End Function

    ''' <summary>
    ''' Start-up: points the module's aliases at this window's controls, reads the language, the
    ''' settings and the recent list, and reopens the last file when that is set.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FX = Me : L1 = ListView1 : L2 = ListView2 : L4 = ListView4 : DG = DataGrid1 : GX = DataGrid1
        CX = C1FlexGrid1 : P0 = Panel00 : P11 = Panel11 : C2 = ComboBox2 : C7 = ComboBox7
        TEX2 = TextBox2 : TEX3 = TextBox3
        readSprache()
        lesen()
        readlist()
        AddContextmenu()
        AddContextmenu2()
        abfrage = "-1"
        sort = -1
        Panel00.Visible = True
        If lastfile And dropfile <> "" Then oeffnen() : buttontrue()
    End Sub

End Class
