' A query builder dialog: when it is activated it reloads the column names of the current table
' into a list and seeds the query text from TEX5, and its buttons append SQL keywords, operators
' and bracketed field names to that text. OK copies the text back to TEX5 and hides the form,
' while Cancel hides it without copying. The form shares tabelle, cn, rs3, Sprache and tast with
' the rest of the program. A help button shows a German or English explanation chosen by Sprache.
Imports System.Data
Imports InTheHand
Imports System.Data.Common
Imports InTheHand.Data.Common
Imports InTheHand.Data.Adoce
Imports Access_Manager.AccessManager
Public Class Form4

    'Bei zusätzlichen Konstruktoren hinzuzufügender Code
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Replaces the whole text rather than appending. For tabelle "My Table" it gives "SELECT *
        ' FROM [My Table] ", where the brackets allow names with spaces and the trailing space
        ' separates the next appended word.
        TextBox1.Text = "SELECT * FROM [" & tabelle & "] "
    End Sub

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clear is coloured red and help is coloured green.
        Button18.BackColor = Color.Red
        Button18.ForeColor = Color.White

        Button13.BackColor = Color.Green
        Button13.ForeColor = Color.White
        ' The menu takes its height from the client area here: the designer's area is set again.
        Me.ClientSize = New Size(302, 270)
        ' Relabels the controls after the layout is set.
        initsprache()
    End Sub
    Sub initsprache()
        ' Sprache 0 keeps the designer's German texts, and any other value switches the labels to
        ' English.
        If Sprache = 0 Then Exit Sub
        Label1.Text = "Fields:"
        Label2.Text = "Functions:"
        Button7.Text = "Cancel"
        Label3.Text = "Example: SELECT * FROM [Tablenname] WHERE [Fieldname] LIKE '%Maier%' ORDER BY [Fieldname] ASC"
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Appends the chosen field in brackets with a trailing space. For example, "... WHERE "
        ' plus Name becomes "... WHERE [Name] ".
        TextBox1.Text = TextBox1.Text & "[" & ListBox1.Items(ListBox1.SelectedIndex) & "] "
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Hiding keeps the instance alive, so the next Activated event reloads the fields and
        ' seeds the text from TEX5 again.
        TEX5.Text = TextBox1.Text
        Me.Hide()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Hide()
    End Sub

    Private Sub Form4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Any failing step, such as closing rs3 when it is not open or an open error, is skipped.
        ' Execution goes on to the next line, so the text box is still seeded.
        On Error Resume Next
        ListBox1.Items.Clear()
        ' The shared recordset is closed before it is replaced so that it is not left open.
        rs3.Close()
        rs3 = New InTheHand.Data.Adoce.Recordset
        ' The whole table is opened only to read its column names from Fields.
        rs3.Open("SELECT * FROM [" & tabelle & "]", cn, LockType.Optimistic)
        Dim fel As InTheHand.Data.Adoce.Field
        Dim s As Object

        For Each fel In rs3.Fields
            s = fel.Name.ToString
            ListBox1.Items.Add(s)
        Next fel

        ' This runs on every activation, so edits that were not confirmed with OK are discarded
        ' when the form comes back.
        TextBox1.Text = TEX5.Text
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TextBox1.Text = TextBox1.Text & "WHERE "
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Inserts an empty wildcard pattern for the user to fill between the percent signs.
        TextBox1.Text = TextBox1.Text & "LIKE '%%' "

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Operators and single characters are appended without a trailing space, unlike keywords.
        ' This lets a value or field follow them directly.
        TextBox1.Text = TextBox1.Text & "*"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TextBox1.Text = TextBox1.Text & "="

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        ' The input panel is enabled only when tast is set.
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        TextBox1.Text = TextBox1.Text & "'"

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        TextBox1.Text = TextBox1.Text & "%"
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        TextBox1.Text = TextBox1.Text & "AND "
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        TextBox1.Text = TextBox1.Text & "OR "
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        TextBox1.Text = TextBox1.Text & "NOT "
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        TextBox1.Text = TextBox1.Text & "ORDER BY "
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' ASC and DESC get no trailing space because they usually end the query.
        TextBox1.Text = TextBox1.Text & "ASC"
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        TextBox1.Text = TextBox1.Text & "DESC"
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        TextBox1.Text = TextBox1.Text & "<>"
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' Empties the query completely, and nothing else is reset.
        TextBox1.Text = ""
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Two line breaks separate the paragraphs of the help text.
        Dim s As Object = vbCrLf & vbCrLf
        Dim e2 As Object
        ' Sprache 0 selects the German help text and any other value selects English, which
        ' matches initsprache.
        If Sprache = 0 Then

            e2 = "'SELECT * FROM [Tabellenname]' bedeutet 'Öffnet alle Felder aus der Tabelle', wobei Sie statt * auch mehrere Feldnamen durch Komma getrennt verwenden können. z.B: SELECT [Feldname],[Feldname] FROM [Tabellenname]." & s
            e2 = e2 & "'WHERE [Feldname] = 100' öffnet nur Datenstätze mit dem Inhalt 100 im Feldnamen." & s
            e2 = e2 & "'WHERE [Feldname] LIKE '%Maier%' öffnet alle Datensätze in einem Textfeld mit dem Wort 'Maier', also z.B. Mustermaier oder Maierbier. Das %Zeichen ist ein Jocker." & s
            e2 = e2 & "'WHERE [Feldname] >= 50 AND [Feldname] <= 100' öffnet alle Datensätze im Bereich 50 bis 100." & s
            e2 = e2 & "'WHERE [Feldname] = 88 OR [Feldname] = 99' öffnet die Datensätze mit den Werten 88 und 99." & s
            e2 = e2 & "'WHERE [Feldname] = TRUE öffnet alle Datensätze in einem Bitfeld mit Inhalt TRUE (Ja, 1)." & s
            e2 = e2 & "'ORDER BY [Feldname] ASC' sortiert die Datensätze: ASC = vorwärts (A-Z), DESC rückwärts (Z-A)." & s
            e2 = e2 & "Benutzen Sie Klammern [] für die Feldnamen, wenn diese ein Leerzeichen enthalten." & s
            e2 = e2 & "Alle Wörter und Befehle im SQL String müssen in der richtigen Reihenfolge stehen. Siehe Beispiel. Wenn Ihre Abfrage funktioniert, dann speichern Sie sie ab."
        Else
            e2 = "'SELECT * FROM [Tablename]'  'Open all Fields Felder from Table', for * you can also use more Fieldnames with comma ',' i.e. SELECT [fieldname1],[fieldname2] FROM [Tabelname]." & s
            e2 = e2 & "'WHERE [Fieldname] = 100' Open only records with content 100 in Fieldname." & s
            e2 = e2 & "'WHERE [Fieldname] LIKE '%Maier%' open all records in textfield with the word 'Maier', so i.e. Mustermaier or Maierbier. The char % is a Joker." & s
            e2 = e2 & "'WHERE [Fieldname] >= 50 AND [Fieldname] <= 100' open all records in a range from  50 to 100." & s
            e2 = e2 & "'WHERE [Fieldname] = 88 OR [Fieldname] = 99' open the records with the value 88 and 99." & s
            e2 = e2 & "'WHERE [Fieldname] = TRUE open all record in a bitfield with the content TRUE (Yes, 1)." & s
            e2 = e2 & "'ORDER BY [Fieldname] ASC' sort the records: ASC = forward (A-Z), DESC backward (Z-A)." & s
            e2 = e2 & "Please use bracket [] for the Fieldnames, if you have space char in the Fieldname." & s
            e2 = e2 & "All word and command must be exactly and in the right sequence. See example. If work you Query then save it."
        End If
        ' Shows the text that was built with a question icon.
        MsgBoxB(e2, vbQuestion, "SQL...")
    End Sub
End Class
