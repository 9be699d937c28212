Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub StartLoadsSettingsThenTheLicenceIsRefused()
        Dim dir As String = NewDir("start")
        Dim output As String = Nothing
        ' Run with -To, the child writes calratorHelp.to into dir, logs its start and the config
        ' dump, and ends with exit code 1 at the licence check.
        Dim rc As Integer = RunChild(dir, output, "main", "-To")
        Assert.Equal(1, rc)
        Assert.Contains("BOX: There is a problem with the licence", output)
        Dim log As String = File.ReadAllText(Path.Combine(dir, "calratorHelp.to"))
        Assert.Contains("Start ~", log)
        Assert.Contains("*CfgDump* dbtype# = Jet", log)
        Assert.Contains("E ** There is a problem with the licence: invalid licence key", log)
    End Sub

End Class
