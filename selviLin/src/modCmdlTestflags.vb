''' <summary>
''' Reads the process command line once and sets public test flags and file paths for other code to
''' check. The reading happens in the module's shared constructor, which runs before any member is
''' first used. Switches are matched without regard to case, and unknown arguments are ignored. Some
''' switches also turn on other flags. -tauto and -tdbskr take the next argument as a name.
''' </summary>
Public Module modCmdlTestflags

    Public enabled_To As Boolean = False
    Public enabled_TclDB As Boolean = False
    Public enabled_Tdi1 As Boolean = False
    Public enabled_TdmpDBe As Boolean = False
    Public enabled_TdmpDBs As Boolean = False
    Public enabled_Tauto As Boolean = False
    Public enabled_Tdbskr As Boolean = False

    Public TautoName As String = ""
    Public TautoDbIn As String = ""
    Public TautoCmdIn As String = ""
    Public TautoCmdOut As String = ""
    Public TdbskrName As String = ""

    'args("-To") = "" For text output
    'args("-Tcldb") = "" For text db out
    'args("-Tdi1") = "" For text db in
    'args("-Tdmpdbe") = "" For enciphered db out
    'args("-Tdmpdbs") = "" For securebuf db out
    'args("-Tauto") - runs all tests

    Sub New()
        Dim allArgs As String() = Environment.GetCommandLineArgs
        Dim argIndex As Integer
        ' The loop starts at 1 because element 0 of GetCommandLineArgs is the program path.
        For argIndex = 1 To allArgs.Length - 1
            If allArgs(argIndex).ToLower = "-to" Then
                enabled_To = True
            ElseIf allArgs(argIndex).ToLower = "-tcldb" Then
                enabled_TclDB = True
            ElseIf allArgs(argIndex).ToLower = "-tdi1" Then
                enabled_Tdi1 = True
                ' -tdi1 also turns on database text output and text output.
                enabled_TclDB = True
                enabled_To = True
            ElseIf allArgs(argIndex).ToLower = "-tdmpdbe" Then
                enabled_TdmpDBe = True
            ElseIf allArgs(argIndex).ToLower = "-tdmpdbs" Then
                enabled_TdmpDBs = True
            ElseIf allArgs(argIndex).ToLower = "-tauto" Then
                enabled_Tauto = True
                enabled_To = True
                enabled_TclDB = True
                enabled_TdmpDBe = True
                enabled_TdmpDBs = True

                ' This step moves past the next argument so it is read as the run name and not as
                ' a switch. If -tauto comes last, the name stays empty but the paths are still
                ' built.
                argIndex += 1
                If argIndex < allArgs.Length Then TautoName = allArgs(argIndex)

                ' For "-tauto 3", TautoDbIn becomes "..\..\KLV\test3\t_DbIn", a path relative to
                ' the current directory.
                TautoDbIn = "..\..\KLV\test" & TautoName & "\t_DbIn"
                TautoCmdIn = "..\..\KLV\test" & TautoName & "\t_CmdIn"
                TautoCmdOut = "..\..\KLV\test" & TautoName & "\t_CmdOut"

            ElseIf allArgs(argIndex).ToLower = "-tdbskr" Then
                enabled_Tdbskr = True
                enabled_To = True

                ' As with -tauto, the next argument is used as a name and is not checked as a
                ' switch.
                argIndex += 1
                If argIndex < allArgs.Length Then TdbskrName = allArgs(argIndex)
            End If
        Next argIndex
    End Sub

End Module
