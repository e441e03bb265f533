''' <summary>
''' Checks LineInfo's DN handling and attribute cloning, and that VerifyNotNothing rejects only
''' Nothing.
''' </summary>
Public Class LDIFToCSVTests
    <Fact>
    Public Sub LineInfoKeepsItsAttributes()
        Dim line As New LDIF2CSV.LDIFToCSV.LineInfo
        Assert.Equal("", line.DN)
        Assert.Null(line.GetValue("dn"))
        line.DN = "cn=a"
        ' Setting DN twice keeps one dn value, the latest.
        line.DN = "cn=b"
        Assert.Equal("cn=b", line.DN)
        Assert.Equal(1, line.GetValue("dn").alstAttributeValues.Count)

        Dim copy As LDIF2CSV.LDIFToCSV.LineInfo = line.CloneAttributes()
        ' The clone shares the original's value lists instead of copying them.
        Assert.Same(line.GetValue("dn").alstAttributeValues, copy.GetValue("dn").alstAttributeValues)
        Assert.Null(copy.GetValue("cn"))
    End Sub

    <Fact>
    Public Sub VerifyNotNothingThrowsOnNothing()
        ' An empty string passes; only Nothing throws.
        LDIF2CSV.LDIFToCSV.VerifyNotNothing("")
        Assert.ThrowsAny(Of Exception)(Sub() LDIF2CSV.LDIFToCSV.VerifyNotNothing(Nothing))
    End Sub
End Class
