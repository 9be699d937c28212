' Looks up localized texts by a code that starts with "#" and fills in up to five parameters at
' the %1 to %5 placeholders. Parameters that have no placeholder in the text are appended after
' it, so no value given is lost. resInitialize does nothing, and resTest shows message boxes for
' the lookup cases.
Imports System.Reflection
Imports System.Resources

Public Module modResource

#Region "translation methods"

    ''' <summary>
    ''' The resource manager reads the "selviLin.resAll" resources embedded in the running assembly.
    ''' </summary>
    Private resMgr As ResourceManager = New ResourceManager("selviLin.resAll", Assembly.GetExecutingAssembly())

    Public Sub resInitialize()

    End Sub

    Public Function resGetString( _
            ByVal ResCode As String _
            , Optional ByVal par1 As String = Nothing _
            , Optional ByVal par2 As String = Nothing _
            , Optional ByVal par3 As String = Nothing _
            , Optional ByVal par4 As String = Nothing _
            , Optional ByVal par5 As String = Nothing _
        ) As String

        Dim text As String = Nothing
        Dim mySuffix As String

        Dim ResName As String
        ' A code without a leading "#" is not looked up, and a diagnostic text listing the code
        ' and the parameters is returned instead. An empty code makes Substring(0, 1) throw.
        If ResCode.Substring(0, 1).Equals("#") Then ResName = ResCode.Substring(1) Else Return ("# missing in ResourceCode: " & ResCode & ":" & par1 & ":" & par2 & ":" & par3 & ":" & par4 & ":" & par5 & ":")

        text = resMgr.GetString(ResName) ' current ui culture
        ' The fallback text has no placeholders, so every parameter given is also appended to it
        ' as a suffix.
        If text Is Nothing Then text = "???: " & ResName & ":" & par1 & ":" & par2 & ":" & par3 & ":" & par4 & ":" & par5 & ":"

        mySuffix = ""
        ' Example: with the text "File %1 not found", par1 "a.txt" and par2 "x", the result is
        ' "File a.txt not found x".
        If text.IndexOf("%1") < 0 And (par1 IsNot Nothing) Then mySuffix = mySuffix & " " & par1
        If text.IndexOf("%2") < 0 And (par2 IsNot Nothing) Then mySuffix = mySuffix & " " & par2
        If text.IndexOf("%3") < 0 And (par3 IsNot Nothing) Then mySuffix = mySuffix & " " & par3
        If text.IndexOf("%4") < 0 And (par4 IsNot Nothing) Then mySuffix = mySuffix & " " & par4
        If text.IndexOf("%5") < 0 And (par5 IsNot Nothing) Then mySuffix = mySuffix & " " & par5

        ' Replacing with a Nothing parameter removes the placeholder from the text.
        text = text.Replace("%1", par1)
        text = text.Replace("%2", par2)
        text = text.Replace("%3", par3)
        text = text.Replace("%4", par4)
        text = text.Replace("%5", par5)
        Return (text & mySuffix)
    End Function
#End Region

    ''' <summary>
    ''' Covers six cases: a plain lookup, a lookup with parameters, parameters the text has no
    ''' placeholders for, a missing resource, another code, and a code without "#".
    ''' </summary>
    Friend Sub resTest()
        MsgBox("testRes ohen Par:" & resGetString("#test1"))
        MsgBox("testRes mit Par:" & resGetString("#test1p", "pp1", "pp2", "pp3", "pp4", "pp5"))
        MsgBox("testRes mit Par aber nicht in resource:" & resGetString("#test1", "pp1", "pp2", "pp3", "pp4", "pp5"))
        MsgBox("testRes Res ex. nicht:" & resGetString("#test2"))
        MsgBox("testRes x:" & resGetString("#x"))
        MsgBox("testRes ohne #:" & resGetString("y"))
    End Sub
End Module
