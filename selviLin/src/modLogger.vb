Imports System.IO
Imports System.Text

''' <summary>
''' Appends to calratorHelp.to in windows-1252 only when enabled_To is set. Otherwise no file is
''' opened and logMsg returns at once.
''' </summary>
Public Module modLogger
	Private streamW As StreamWriter
	Private classTexts() As String = {"", "DB", "DBdump", "Test", "Cfg", "CfgDump", "GUI"}

	Public Enum logSeverity
		sevError = 1
		sevWarning = 2
		sevInfo = 3
		sevTest = 4
	End Enum

	Public Enum logClass
		classNone
		classDB
		classDBdump
		classTest
		classConfig
		classConfigDump
		classGUI
	End Enum

	Public Sub logMsg(ByVal _severity As logSeverity, ByVal _class As logClass, ByVal _msg As String)
		If Not modCmdlTestflags.enabled_To Then Exit Sub

		Dim myText As String = Format(Now, "yyyyMMdd HHmmss.fff ")
		Select Case _severity
			Case logSeverity.sevTest
				myText += "T "
			Case logSeverity.sevError
				myText += "E "
			Case logSeverity.sevWarning
				myText += "W "
			Case logSeverity.sevInfo
				myText += "I "
		End Select

		' A logClass value indexes classTexts directly, so classNone prints "**" and any value
		' past the array prints "*???*".
		If _class >= classTexts.Length Then
			myText = myText & "*???*"
		Else
			myText = myText & "*" & classTexts(_class) & "*"
		End If
		myText = myText & " " & _msg

		streamW.WriteLine(myText)
	End Sub

	Public Function logIsActive(ByVal _severity As logSeverity, ByVal _class As logClass) As Boolean
		' global enabled?
		If Not modCmdlTestflags.enabled_To Then Return False

		Return True
	End Function

	Sub New()
		' When the flag is off, streamW stays Nothing; logMsg never reaches it because it checks
		' the same flag first.
		If Not modCmdlTestflags.enabled_To Then Exit Sub
		streamW = New StreamWriter("calratorHelp.to", True, Encoding.GetEncoding("windows-1252"))
		' AutoFlush puts each line on disk as soon as it is written.
		streamW.AutoFlush = True
	End Sub

End Module
