<Assembly: Xunit.v3.Parallelization(Mode:=Xunit.Sdk.ParallelMode.None)>

''' <summary>
''' Drives Form1 as a user would: sets its controls, clicks its buttons, and answers its dialogs
''' from a Windows Forms timer.
''' </summary>
Public Class Form1Tests
    Private Shared Function TempFile(ByVal extension As String, Optional ByVal text As String = Nothing) As String
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        If text IsNot Nothing Then File.WriteAllText(name, text)
        Return name
    End Function

    Private Shared Function Status(ByVal f As LDIF2CSV.Form1) As String
        Return f.stavpanel.Items(0).Text
    End Function

    Private Shared Sub Load(ByVal f As LDIF2CSV.Form1, ByVal text As String)
        f.TextBox1.Text = TempFile(".ldif", text)
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainFormThatLoadsAFile()
        Dim images As Boolean = False
        Dim shown As String = Nothing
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
End Class
