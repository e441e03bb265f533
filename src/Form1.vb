' Loads an LDIF text file into a DataTable with one row per entry and one column per attribute
' name, shows it in a grid, and exports it as CSV or XML. Button3 reads all lines into radky and
' previews some in rtb. ZjistitSloupce then scans those lines for attribute names to build the
' columns, and CteniDat parses each attribute line into an LDIFradek and hands it to PridejData.
' PridejData keeps the row being filled in dr, appending each value plus a separator, and adds
' that row to dt when the next "dn" line or the end of the data arrives. Both scanning loops call
' Application.DoEvents so Button4 can clear running and stop them, and status texts come from Msg,
' filled from Messages.xml at load.
Imports System.IO
Imports System.Text
Public Class Form1
    ''' <summary>
    ''' Every line of the loaded file, in order; both passes read from it, and CteniDat moves
    ''' through it by index.
    ''' </summary>
    Private radky As New ArrayList
    ''' <summary>
    ''' Equals radky.Count after a load and is the maximum of both progress passes.
    ''' </summary>
    Private PocetRadku As Integer = 0
    Private sloupce As New ArrayList
    Private dt As New DataTable("LDIFdata")
    ''' <summary>
    ''' Row of the entry being assembled; it is Nothing until the first "dn" line and is shared
    ''' across PridejData calls.
    ''' </summary>
    Private dr As DataRow
    ' run task?
    Dim running As Boolean = False
    'Message catalogue
    Dim Msg As New Hashtable
    ' record
    Private Structure LDIFradek
        Public Promenna As String
        Public Hodnota As String
        ''' <summary>
        ''' True when the line used "name::", meaning the value is base64 and may be decoded in
        ''' PridejData.
        ''' </summary>
        Public Base64 As Boolean
    End Structure

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim vstup As New OpenFileDialog
        With vstup
            ' Msg(5) is used directly as the filter, so it must be in the "text|pattern" form;
            ' otherwise setting Filter throws.
            .Filter = Msg(5)
            If (.ShowDialog <> Windows.Forms.DialogResult.OK) Then Exit Sub
            TextBox1.Text = .FileName
        End With
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Start As DateTime = Now
        ' set cursor to watch
        Cursor.Current = Cursors.AppStarting
        'run
        running = True
        ' Clears everything a previous load left behind so lines, columns and rows do not
        ' accumulate across runs.
        rtb.Text = ""
        PocetRadku = 0
        radky.Clear()
        sloupce.Clear()
        dr = Nothing
        dt = New DataTable("LDIFdata")

        Dim ctecka As StreamReader = Nothing
        Dim pocet, i As Integer
        ' go
        Try
            ctecka = New StreamReader(TextBox1.Text)
            ' read
            While Not ctecka.EndOfStream
                radky.Add(ctecka.ReadLine)
                PocetRadku += 1
            End While
            ctecka.Close()
            ' number of lines - preview
            pocet = CInt(TextBox3.Text)
            If radky.Count <= pocet Then pocet = radky.Count - 1
            For i = 0 To pocet
                rtb.Text &= radky(i) & vbNewLine
            Next
            ' process
            ZjistitSloupce()
            ' Runs after ZjistitSloupce has added the columns, because PridejData writes cells by
            ' attribute name.
            CteniDat()
            ' write data to grid
            dgv.DataSource = dt
            dgv.Refresh()
            ' finished
            Cursor.Current = Cursors.Default
            'stav
            stavpanel.Items(0).Text = String.Format(Msg(4), dt.Rows.Count, (Now - Start))
        Catch ex As Exception
            ' Any failure, such as a non-numeric preview count, a missing file or invalid base64,
            ' ends the load here and only shows the message.
            stavpanel.Items(0).Text = ex.Message
        End Try
    End Sub

    Private Sub ZjistitSloupce()
        Dim i As Integer = 0
        Dim pozice As Integer = 0
        Dim text As String = ""
        Dim radek() As String = Nothing
        ' nacist do list
        ' nacist jmena a pridat do tabulky dt
        ' nevkladat comments
        Dim ctecka As New StreamReader(TextBox1.Text)
        Dim prom As String
        'ProgressBar
        With pb
            .Minimum = 0
            .Maximum = PocetRadku
            .Step = 1
            .Value = 0
            .Visible = True
        End With
        stavpanel.Items(0).Text = Msg(3)
        For Each text In radky
            ' comment pass; a line starting with a space continues the value above it
            If text.StartsWith("#") Or text.StartsWith(" ") Then GoTo posun
            ' Only a colon after the first character marks an attribute line; a line starting with
            ' ":" or lacking one adds no column.
            pozice = text.IndexOf(":")
            If pozice > 0 Then
                'Title = Value
                radek = text.Split(":")
                ' Two parts are "name: value". Three or more parts are "name:: value" or a value
                ' holding colons. Both fall through to register the name.
                Select Case radek.Length
                    Case 0, 1
                        ' other can exclude
                        GoTo posun
                    Case 2
                    Case Is > 2
                    Case Else
                        GoTo posun
                End Select
                ' Names are trimmed and compared case-sensitively, "version" in any case never
                ' becomes a column, and first-seen order sets the column order.
                If (Not sloupce.Contains(radek(0).Trim) And (Not (radek(0).ToLower = "version")) = True) Then
                    sloupce.Add(radek(0).Trim)
                End If
            End If
posun:      i += 1
            pb.Value = i
            Application.DoEvents()
            ' Button4 clears running; the DoEvents call above lets that click be handled while
            ' this loop runs.
            If running = False Then
                MsgBox(Msg(1), MsgBoxStyle.Critical)
                Exit For
            End If
        Next
        ' columns
        For Each prom In sloupce
            dt.Columns.Add(prom)
        Next
        pb.Visible = False
        ctecka.Close()
    End Sub

    Private Sub CteniDat()
        Dim i, pozice As Integer
        Dim flag As Boolean
        Dim text As String

        Dim radek() As String = Nothing
        Dim slouc As LDIFradek
        pozice = 0
        slouc = New LDIFradek
        flag = False
        text = ""
        ' ProgressBar
        With pb
            .Minimum = 0
            .Maximum = PocetRadku
            .Step = 1
            .Visible = True
            .Value = 0
        End With

        ' Inside the cases i is advanced to consume continuation lines, so the loop does not visit
        ' them again.
        For i = 0 To radky.Count - 1
            ' data line
            text = radky(i)
            ' comment, blank line (entry separator) or a continuation of a skipped line - pass
            If text.StartsWith("#") Or text = "" Or text.StartsWith(" ") Then GoTo posun
            ' pos ":"
            pozice = text.IndexOf(":")
            ' With no name found, radek has one element and the line is ignored below, while slouc
            ' keeps the previous name.
            If pozice > 0 Then
                radek = text.Split(":")
                slouc.Promenna = radek(0).Trim
            Else
                radek = New String() {text}
            End If
            ' split
            Select Case radek.Length
                Case 0, 1
                    ' other can exclude
                Case 2
                    ' "dn:"
                    slouc.Hodnota = radek(1).Trim
                    slouc.Base64 = False
                    ' value in more lines? Each continuation drops its leading space.
                    Do While i < radky.Count - 1 AndAlso radky(i + 1).ToString.StartsWith(" ")
                        i += 1
                        slouc.Hodnota &= radky(i).ToString.Substring(1)
                    Loop
                    If radek(0).ToLower <> "version" Then PridejData(slouc)
                Case Is > 2
                    ' strip ":"
                    If radek(1) = "" Then
                        slouc.Base64 = True
                        slouc.Hodnota = radek(2).Trim
                    Else
                        slouc.Base64 = False
                        slouc.Hodnota = text.Substring(pozice + 1).Trim
                    End If
                    ' value in more lines?
                    Do
                        ' Reads ahead until a line that does not start with a space, or the end of
                        ' radky.
                        i += 1
                        If i > radky.Count - 1 Then Exit Do
                        text = radky(i)
                        If radky(i).ToString.StartsWith(" ") Then
                            flag = False
                            slouc.Hodnota &= text.Substring(1)
                        Else
                            flag = True
                        End If
                    Loop Until flag
                    ' value
                    PridejData(slouc)
                    ' Steps back so the For increment lands on the line that ended the
                    ' continuation; at the end of the data i returns to radky.Count - 1 and the
                    ' loop ends.
                    i -= 1
            End Select
posun:
            stavpanel.Items(0).Text = i & "/" & PocetRadku
            Application.DoEvents()
            If running = False Then
                MsgBox(Msg(1), MsgBoxStyle.Critical)
                Exit For
            End If
            ' Counts loop passes only, and continuation lines consumed inside a case add nothing,
            ' so the bar stays at or below PocetRadku.
            pb.Value += 1

        Next


        ' Flushes the last entry, which no later "dn" line would add; nothing happens if no
        ' attribute was ever parsed.
        PridejData(slouc, True)
        'FIN 
        pb.Visible = False
    End Sub

    Private Sub PridejData(ByVal Data As LDIFradek, Optional ByVal PosledniZaznam As Boolean = False)
        ' Promenna is Nothing only before any attribute line has been parsed.
        Select Case Data.Promenna Is Nothing
            Case True
                Exit Sub
        End Select
        If (Data.Base64 = True And CheckBox1.Checked = True) Then
            ' Invalid base64 throws here and aborts the whole load through the Try in
            ' Button3_Click.
            Dim znak As Byte() = Convert.FromBase64String(Data.Hodnota)
            ' CheckBox2 picks UTF-8; otherwise the system default code page is used.
            If CheckBox2.Checked Then
                Data.Hodnota = System.Text.Encoding.UTF8.GetString(znak)
            Else
                Data.Hodnota = System.Text.Encoding.Default.GetString(znak)
            End If
        End If
        If CheckBox3.Checked Then
            ' Line breaks become spaces, so CR LF yields two spaces inside the value before the
            ' Trim below.
            Data.Hodnota = Data.Hodnota.Replace(vbLf, " ")
            Data.Hodnota = Data.Hodnota.Replace(vbCr, " ")
        End If
        Data.Hodnota = Data.Hodnota.Trim
        Dim i As Integer
        ' A "dn" attribute, in any case, closes the previous entry and starts a new row with the
        ' dn as its first value.
        If (Data.Promenna.ToLower = "dn") Or PosledniZaznam = True Then
            ' new line
            If Not dr Is Nothing Then
                For i = 0 To dr.ItemArray.Length - 1
                    ' due to \0 at end
                    dr(i) = dr(i).ToString
                    ' Removes the separator added after the last value, so "a|b|" becomes "a|b"
                    ' and an empty value's "|" becomes "".
                    If dr(i).Length > 0 Then dr(i) = dr(i).Substring(0, dr(i).ToString.Length - 1)
                Next
                ' Columns absent from the entry end up as empty strings because of the ToString
                ' pass above.
                dt.Rows.Add(dr)
            End If
            ' new
            dr = dt.NewRow
            ' TextBox2 holds a character code that Chr turns into the separator, so 124 gives "|";
            ' each value is followed by it, so repeated attributes share one cell.
            dr(Data.Promenna) &= Data.Hodnota & Chr(TextBox2.Text)
        Else
            ' value
            dr(Data.Promenna) &= Data.Hodnota & Chr(TextBox2.Text)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim uloz As New SaveFileDialog
        Dim zapisovac As StreamWriter
        With uloz
            ' This filter is fixed text, and the chosen file's extension, not the filter index,
            ' decides the format.
            .Filter = "CSV soubor (*.csv)|*.csv|XML soubor (*.xml)|*.xml|All files (*.*)|*.*"
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' prepsat
            Dim extenze As String = System.IO.Path.GetExtension(.FileName).ToLower.Trim
            Select Case extenze
                Case ".csv"
                    zapisovac = New StreamWriter(.FileName, False, Encoding.Default)
                    ' column names
                    Dim radek As New ArrayList
                    Dim sloupec As DataColumn
                    For Each sloupec In dt.Columns
                        radek.Add(sloupec.ColumnName)
                    Next
                    ' Header and data fields are joined with ";" as they are, without quoting.
                    zapisovac.WriteLine(Join(radek.ToArray, ";"))
                    radek.Clear()
                    ' data
                    Dim giveme As DataRow
                    For Each giveme In dt.Rows
                        radek.Clear()
                        For Each zaznam As Object In giveme.ItemArray
                            radek.Add(zaznam.ToString)
                        Next
                        zapisovac.WriteLine(Join(radek.ToArray, ";"))
                    Next
                    zapisovac.Close()
                Case ".xml"
                    ' Writes the rows under the table name "LDIFdata" without a schema.
                    dt.WriteXml(.FileName)
                Case Else
                    ' neither csv nor xml: nothing is written
                    Exit Sub
            End Select
            ' stav
            stavpanel.Items(0).Text = Msg(2) & uloz.FileName
        End With
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' stop running
        running = False
    End Sub

    ''' <summary>
    ''' Fills Msg with id-to-text pairs from Messages.xml beside the executable, using the column
    ''' for the current two-letter language or else "en"; on any error Msg keeps whatever was
    ''' already added.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DS As New DataSet
        Dim Culture As String = "en"
        Try
            ' Read messages catalogue
            DS.ReadXml(Path.GetDirectoryName(Application.ExecutablePath) & "\Messages.xml")
            ' Culture
            If DS.Tables(0).Columns.Contains(System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName) Then
                Culture = System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName
            Else
                Culture = "en"
            End If
            ' Fill HashTable
            For Each Zprava As DataRow In DS.Tables(0).Rows
                ' Callers look up keys 1 to 5; a missing key yields Nothing from the Hashtable.
                Msg.Add(CInt(Zprava("id")), Zprava(Culture))
            Next
        Catch ex As Exception
            MsgBox(String.Format("Message file not found or other exception ({0})", ex.Message), MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ' encoded?
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The UTF-8 choice only matters when base64 decoding is on, so it is disabled and cleared
        ' otherwise.
        CheckBox2.Enabled = CheckBox1.Checked
        If Not CheckBox1.Checked Then CheckBox2.Checked = False
    End Sub
End Class
