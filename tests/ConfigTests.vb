Imports System.IO

Public Class ConfigTests

    ''' <summary>
    ''' StartBehindLicence runs only once per process, so this class and DbTests share one start; in
    ''' this process it deletes the database and the user's settings file first, so settings begin
    ''' from the shipped files.
    ''' </summary>
    Public Sub New()
        StartBehindLicence()
    End Sub

    <Fact>
    Public Sub KeysAreCheckedForNameTypeAndSource()
        ' Each of the three checks fails in a different way (unknown key, wrong type, forbidden
        ' source), and the messages are compared word for word, so changing their resource texts
        ' breaks these asserts.
        Dim ex As Exception = Assert.ThrowsAny(Of AppException)(Sub() getConfigStr("noSuchKey"))
        Assert.Equal("Unknown setting: noSuchKey", ex.Message)
        ex = Assert.ThrowsAny(Of AppException)(Sub() getConfigBool("DbType"))
        Assert.Equal("Setting read with the wrong type: DbType", ex.Message)
        ' after the start only keys with a "+" at position 5 may be set
        ex = Assert.ThrowsAny(Of AppException)(Sub() setConfigValue("DbType", "", "Jet"))
        Assert.StartsWith("The setting DbType may not be set from source", ex.Message)
        ' lastEmployeeShort is one of the keys that may still be set after the start, and it reads
        ' back unchanged.
        setConfigValue("lastEmployeeShort", "", "abc")
        Assert.Equal("abc", getConfigStr("lastEmployeeShort"))
    End Sub

    <Fact>
    Public Sub ClientAndRowIdsAreNormalised()
        ' The client is restored at the end because setting state is shared across tests; DbTests
        ' builds its ids from client "00".
        Dim before As String = getConfigStr("actualClient")
        setConfigValue("actualClient", "", "7")
        ' A one-digit client is padded to two digits, so "7" becomes "07".
        Assert.Equal("07", getConfigStr("actualClient"))
        ' Three digits and an empty value are both rejected, and the next assert shows that a
        ' rejected value leaves "07" in place.
        Assert.ThrowsAny(Of AppException)(Sub() setConfigValue("actualClient", "", "123"))
        Assert.ThrowsAny(Of AppException)(Sub() setConfigValue("actualClient", "", ""))
        Assert.Equal("07", getConfigStr("actualClient"))
        setConfigValue("actualClient", "", before)
        Dim me0 As String = getConfigStr("actualEmployeeID")
        setConfigValue("actualEmployeeID", "", "44")
        ' Employee ids are padded to twelve digits, so "44" becomes "000000000044", and a value
        ' with a letter is rejected.
        Assert.Equal("000000000044", getConfigStr("actualEmployeeID"))
        Assert.ThrowsAny(Of AppException)(Sub() setConfigValue("actualEmployeeID", "", "4a"))
        ' Only the $MEID$ placeholder is replaced by the current employee id; the single "$" signs
        ' around it stay as they are.
        Assert.Equal("$x 000000000044 $", substituteString("$x $MEID$ $"))
        ' The old id is put back only if there was one.
        If me0 <> "" Then setConfigValue("actualEmployeeID", "", me0)
    End Sub

    <Fact>
    Public Sub ItemsOfAKeyComeSortedAndLowercase()
        ' The items come back lowercased and in the order of their leading digits; a key without
        ' items gives an empty array, while an unknown key throws.
        Assert.Equal(New String() {"1mine", "2open", "3all", "4customer", "5contract", "6doer", "7supervisor", "8client"}, getConfigItems("TaskOverviewSelect"))
        Assert.Empty(getConfigItems("mailInServer"))
        Assert.ThrowsAny(Of AppException)(Sub() getConfigItems("noSuchKey"))
    End Sub

    <Fact>
    Public Sub UserSettingsAreWrittenAndReadAtTheNextStart()
        Dim dir As String = NewDir("user")
        Dim output As String = Nothing
        ' Both runs use the same folder: the first finds no screenPosX, so it sets three values
        ' and writes the user file; the second reads them back, and "<a&b>" shows that XML special
        ' characters survive.
        Assert.Equal(0, RunChild(dir, output, "usercfg"))
        Assert.Equal(0, RunChild(dir, output, "usercfg"))
        Assert.Contains("read: 123/77/<a&b>", output)
        ' The user file is named after the OS user and does not contain DbType in any casing.
        Assert.DoesNotContain("dbtype", File.ReadAllText(Path.Combine(dir, Environment.UserName & ".xml")).ToLower)
    End Sub

    <Fact>
    Public Sub TextsFillTheirPlaceholders()
        ' Placeholders are filled in argument order; a key that is not a resource text gives a
        ' message beginning "# missing in ResourceCode:" and then the key.
        Assert.Equal("Test text pp1 pp2 pp3 pp4 pp5", resGetString("#test1p", "pp1", "pp2", "pp3", "pp4", "pp5"))
        Assert.Equal("Test text a b", resGetString("#test1", "a", "b"))
        Assert.Equal("Illegal setting value: ", resGetString("#errConfigIllegalValue"))
        Assert.Equal("???: test2:p::::: p", resGetString("#test2", "p"))
        Assert.StartsWith("# missing in ResourceCode: y", resGetString("y"))
    End Sub

    <Fact>
    Public Sub MessageBoxDetailExpandsAndCollapses()
        ' The box opens collapsed with its severity picture shown; one click shows the detail,
        ' makes the box taller and changes the button text, and a second click restores the exact
        ' height.
        Using box As New frmCustMsgBox("main text", "detail text", "title", Nothing, frmCustMsgBox.Severity.Critical)
            CType(box, Form).Show()
            Assert.Equal("main text", box.txtTextMain.Text)
            Assert.False(box.txtTextDetail.Visible)
            Assert.True(box.ctlPicSeverity.Visible)
            Dim small As Integer = box.Height
            box.btnDetail.PerformClick()
            Assert.True(box.txtTextDetail.Visible)
            Assert.True(box.Height > small)
            Assert.Contains("<<", box.btnDetail.Text)
            box.btnDetail.PerformClick()
            Assert.False(box.txtTextDetail.Visible)
            Assert.Equal(small, box.Height)
        End Using
    End Sub

    <Fact>
    Public Sub MessageBoxTitleIsTheProgramsName()
        ' the tests run in xunit.console.exe
        Using box As New frmCustMsgBox("main text", "")
            Assert.Equal("xunit", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MoreThanOneForcedOrDefaultCustomerOrContractAborts()
        Dim output As String = Nothing
        ' The new Config.Xml sets forceCustomer 1 and defaultContract 2, and the child exits with
        ' 1. The message lists the four values padded to twelve digits and separated by "/", so
        ' two empty fields sit between them.
        Assert.Equal(1, RunWithSettings("force", "<ConfigValue name=""forceCustomer"">1</ConfigValue><ConfigValue name=""defaultContract"">2</ConfigValue>", output, "behind"))
        Assert.Contains("BOX: Only one of forceCustomer, forceContract, defaultCustomer and defaultContract may be set: 000000000001///000000000002", output)
    End Sub

    <Fact>
    Public Sub ClientHandlingNeedsTheLicencedOption()
        Dim dir As String = NewDir("clients")
        Dim cfg As String = File.ReadAllText(Path.Combine(BinDir, "ConfigInternal.Xml"))
        ' Every ">False<" of the internal settings becomes ">True<"; the licopt scenario then
        ' loads the licence with optClientHandling False, which fails, and then True, which
        ' passes.
        File.WriteAllText(Path.Combine(dir, "ConfigInternal.Xml"), cfg.Replace(">False<", ">True<"))
        Dim output As String = Nothing
        Assert.Equal(0, RunChild(dir, output, "licopt", "-Tauto", "x"))
        Assert.Contains("without option: The option clientHandling is not licensed.", output)
        Assert.Contains("with option: ok", output)
    End Sub

End Class
