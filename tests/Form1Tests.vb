<Assembly: Xunit.v3.Parallelization(Mode:=Xunit.Sdk.ParallelMode.None)>

''' <summary>
''' Drives Form1 as a user would: sets its controls, clicks its buttons, and answers its dialogs
''' from a Windows Forms timer.
''' </summary>
Public Class Form1Tests
    Private Const Sample As String =
        "version: 1" & vbLf & "# people" & vbLf & "dn: cn=Ann,o=x" & vbLf & "cn: Ann" & vbLf &
        "mail: a@x" & vbLf & "mail: b@x" & vbLf & "description:: xb1sdcWlDQprxa/FiA==" & vbLf & vbLf &
        "dn: cn=Bob,o=x" & vbLf & "cn: Bob" & vbLf

    ''' <summary>
    ''' Builds a unique path in the temp folder from a 32-digit GUID; the file is written only when
    ''' text is given, so callers that pass none get a path that does not exist yet.
    ''' </summary>
    Private Shared Function TempFile(ByVal extension As String, Optional ByVal text As String = Nothing) As String
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        If text IsNot Nothing Then File.WriteAllText(name, text)
        Return name
    End Function

    Private Shared Function Status(ByVal f As LDIF2CSV.Form1) As String
        ' Reads the text of the first status bar item, where the form reports load counts, save
        ' targets and errors.
        Return f.stavpanel.Items(0).Text
    End Function

    ''' <summary>
    ''' Flattens the grid's DataTable into rows of strings; missing attribute values are DBNull,
    ''' whose ToString gives "", which is why an entry without an attribute shows empty cells.
    ''' </summary>
    Private Shared Function Cells(ByVal f As LDIF2CSV.Form1) As String()()
        Dim dt As DataTable = CType(f.dgv.DataSource, DataTable)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray.Select(Function(c) c.ToString).ToArray).ToArray
    End Function

    Private Shared Function Columns(ByVal f As LDIF2CSV.Form1) As String()
        Return CType(f.dgv.DataSource, DataTable).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray
    End Function

    ''' <summary>Shows a new Form1, runs the job on it, then closes and disposes it.</summary>
    Private Shared Sub WithForm(ByVal job As Action(Of LDIF2CSV.Form1))
        Dim f As New LDIF2CSV.Form1
        Try
            f.Show()
            job(f)
        Finally
            ' Closing in Finally keeps a failed test from leaving a form in Application.OpenForms,
            ' which later tests search for dialogs.
            f.Close()
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the action while a timer ticks; each tick hands the open modal dialog, if any, to answer.
    ''' Returns how many dialogs were answered.
    ''' </summary>
    Private Shared Function Answering(ByVal answer As Action(Of Form), ByVal action As Action, Optional ByVal tick As Action = Nothing) As Integer
        Dim answered As Integer = 0
        ' The Windows Forms timer ticks only while a message loop runs, so it fires inside the
        ' modal dialog's loop that action() blocks in.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick,
                Sub()
                    ' The optional tick runs before the dialog lookup on every tick, even when no
                    ' dialog is open.
                    If tick IsNot Nothing Then tick()
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Modal)
                    If dialog Is Nothing Then Exit Sub
                    ' A dialog that stays open across ticks is handed over and counted again on
                    ' each tick.
                    answered += 1
                    answer(dialog)
                End Sub
            t.Start()
            action()
        End Using
        Return answered
    End Function

    ''' <summary>Types the file name into a file dialog and accepts it.</summary>
    Private Shared Function Choose(ByVal fileName As String) As Action(Of Form)
        Return Sub(dialog)
                   ' The exact-type check skips ComboBox subclasses, leaving the editable
                   ' file-name box.
                   Dim box As ComboBox = dialog.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = fileName
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Sub Accept(ByVal dialog As Form)
        ' Clicks the dialog's first button, enough for a message box with one button.
        dialog.Controls.OfType(Of Button).First().PerformClick()
    End Sub

    Private Shared Sub Load(ByVal f As LDIF2CSV.Form1, ByVal text As String)
        ' The path goes into TextBox1, then Button3 loads it.
        f.TextBox1.Text = TempFile(".ldif", text)
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainFormThatLoadsAFile()
        Dim images As Boolean = False
        Dim shown As String = Nothing
        ' Fires once after the application's own message loop has shown the main form; closing
        ' that form ends Run and the test.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    t.Stop()
                    Dim f As LDIF2CSV.Form1 = Application.OpenForms.OfType(Of LDIF2CSV.Form1).Single()
                    images = f.Button2.Image IsNot Nothing AndAlso f.Button3.Image IsNot Nothing AndAlso f.Button4.Image IsNot Nothing
                    Load(f, "dn: cn=Ann" & vbLf & "cn: Ann" & vbLf)
                    shown = Status(f)
                    f.Close()
                End Sub
            t.Start()
            Global.LDIF2CSV.My.MyProject.Application.Run(New String() {})
        End Using
        Assert.True(images)
        Assert.Matches("^1 rows loaded in \d", shown)
    End Sub

    <Fact>
    Public Sub LoadTurnsEntriesIntoRowsAndColumns()
        WithForm(
            Sub(f)
                Assert.False(f.CheckBox2.Enabled)
                f.CheckBox1.Checked = True
                Assert.True(f.CheckBox2.Enabled)
                f.CheckBox2.Checked = True
                f.TextBox3.Text = "3"
                Load(f, Sample)
                ' Columns follow the order attributes are first met; a repeated attribute such as
                ' mail stays one column with its values joined by "|", and the double-colon value
                ' comes out as readable text.
                Assert.Equal(New String() {"dn", "cn", "mail", "description"}, Columns(f))
                Assert.Equal(New String() {"cn=Ann,o=x", "Ann", "a@x|b@x", "Žluť  kůň"}, Cells(f)(0))
                Assert.Equal(New String() {"cn=Bob,o=x", "Bob", "", ""}, Cells(f)(1))
                Assert.Equal(2, Cells(f).Length)
                ' Blank lines aside, the rich text box holds the first four lines of the file.
                Assert.Equal(Sample.Split(CChar(vbLf)).Take(4), f.rtb.Lines.Where(Function(l) l <> ""))

                Load(f, "dn: cn=Cyd" & vbLf & "sn: Cyd" & vbLf)
                ' A second load replaces the previous columns rather than adding to them.
                Assert.Equal(New String() {"dn", "sn"}, Columns(f))

                Load(f, "-" & vbLf & "dn: cn=Dee,o=x" & vbLf & "labeledURI: http://h:80/lo" & vbLf & " ng" & vbLf &
                     "description: one t" & vbLf & " wo: three" & vbLf & "mail: d@x" & vbLf & "-" & vbLf & "note:" & vbLf)
                Assert.Equal(New String() {"dn", "labeledURI", "description", "mail", "note"}, Columns(f))
                ' Lines of "-" are skipped, a line starting with a space continues the one before
                ' it, and "note:" with no value still gets a column.
                Assert.Equal(New String() {"cn=Dee,o=x", "http://h:80/long", "one two: three", "d@x", ""}, Cells(f).Single())

                f.CheckBox1.Checked = False
                Assert.False(f.CheckBox2.Enabled)
                Assert.False(f.CheckBox2.Checked)
                Load(f, Sample)
                ' With CheckBox1 off, the double-colon value stays as written in the file.
                Assert.Equal("xb1sdcWlDQprxa/FiA==", Cells(f)(0)(3))
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadOfNoFileShowsTheError()
        WithForm(
            Sub(f)
                f.TextBox1.Text = ""
                f.Button3.PerformClick()
                ' The expected text is whatever StreamReader throws for an empty path, so the test
                ' does not depend on the runtime's wording.
                Assert.Equal(Assert.ThrowsAny(Of Exception)(Function() New StreamReader("")).Message, Status(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesCsvAndXml()
        WithForm(
            Sub(f)
                Dim empty As String = TempFile(".csv")
                ' Saving with nothing loaded still reports success.
                Answering(Choose(empty), AddressOf f.Button2.PerformClick)
                Assert.Equal("Saved to " & empty, Status(f))

                Load(f, Sample)
                Dim csv As String = TempFile(".csv")
                Answering(Choose(csv), AddressOf f.Button2.PerformClick)
                ' The CSV uses ";" between fields, a header row of column names, and empty fields
                ' for missing values.
                Assert.Equal(New String() {"dn;cn;mail;description", "cn=Ann,o=x;Ann;a@x|b@x;xb1sdcWlDQprxa/FiA==", "cn=Bob,o=x;Bob;;"},
                             File.ReadAllLines(csv, System.Text.Encoding.Default))
                Assert.Equal("Saved to " & csv, Status(f))

                Dim xml As String = TempFile(".xml")
                ' The .xml extension selects XML output, read back as a DataSet with a table named
                ' LDIFdata.
                Answering(Choose(xml), AddressOf f.Button2.PerformClick)
                Dim saved As New DataSet
                saved.ReadXml(xml)
                Assert.Equal("a@x|b@x", saved.Tables("LDIFdata").Rows(0)("mail"))
                Assert.Equal(2, saved.Tables("LDIFdata").Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsALoadEarly()
        WithForm(
            Sub(f)
                Dim entries As Integer = 3000
                ' 3000 entries keep the load running long enough for a tick to click Button4
                ' before it ends.
                f.TextBox1.Text = TempFile(".ldif", String.Concat(Enumerable.Range(1, entries).Select(Function(n) "dn: cn=" & n & vbLf & "cn: " & n & vbLf)))
                Dim answered As Integer = Answering(AddressOf Accept, AddressOf f.Button3.PerformClick, AddressOf f.Button4.PerformClick)
                ' One or two dialogs, depending on timing, are answered by clicking their button.
                Assert.InRange(answered, 1, 2)
                Assert.InRange(Cells(f).Length, 0, entries - 1)
            End Sub)
    End Sub

    <Fact>
    Public Sub BrowsePutsTheChosenFileInTheTextBox()
        WithForm(
            Sub(f)
                Dim chosen As String = TempFile(".ldif", Sample)
                Answering(Choose(chosen), AddressOf f.Button1.PerformClick)
                Assert.Equal(chosen, f.TextBox1.Text)
            End Sub)
    End Sub
End Class
