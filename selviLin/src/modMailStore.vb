' Turns one incoming mail into a task record. mailAnalyseAndStore first loads its settings once
' into the module fields. It then takes a short title from the subject or from a trigger line in
' the body and puts optional header lines before the body. It stores the body as a long text,
' inserts a Task row that points to it, and inserts a MainTaskInfo row that holds the new task id
' plus any configured customer, contract and supervisor.
Imports System.Data

Public Module modMailStore
	''' <summary>
	''' Set only at the end of loadConfig, so once one call completes, the settings read then are
	''' kept for the rest of the process.
	''' </summary>
	Private configAlreadyLoaded As Boolean = False
	Private mailInPriority As Integer = 0
	Private defaultTargetTime As Integer = 0
	Private forceContract As String = "", forceCustomer As String = "", forceSupervisor As String = ""
	Private mailinAddFrom As Boolean = False
	Private mailinAddSubject As Boolean = False
	Private mailinHeaderFrom As String = ""
	Private mailinHeaderSubject As String = ""
	Private mailinFirstLine As String = ""
	Private mailinTriggerShort As String = ""

	Private Sub loadConfig()

		If configAlreadyLoaded Then Exit Sub

		mailInPriority = getConfigInt("mailInPriority", "")
		defaultTargetTime = getConfigInt("defaultTargetTime", "")

		mailinAddFrom = getConfigBool("mailinAddFrom", "")
		mailinAddSubject = getConfigBool("mailinAddSubject", "")
		mailinHeaderFrom = getConfigStr("mailinHeaderFrom", "")
		mailinHeaderSubject = getConfigStr("mailinHeaderSubject", "")
		mailinFirstLine = getConfigStr("mailinFirstLine", "")
		mailinTriggerShort = getConfigStr("mailinTriggerShort", "")
		' A setting whose trimmed value is "#" means the text comes from resources under the
		' "#"-prefixed setting name.
		If mailinHeaderFrom.Trim = "#" Then mailinHeaderFrom = resGetString("#mailinHeaderFrom")
		If mailinHeaderSubject.Trim = "#" Then mailinHeaderSubject = resGetString("#mailinHeaderSubject")
		If mailinFirstLine.Trim = "#" Then mailinFirstLine = resGetString("#mailinFirstLine")
		If mailinTriggerShort.Trim = "#" Then mailinTriggerShort = resGetString("#mailinTriggerShort")


		forceCustomer = getConfigStr("forceCustomer", "")
		forceContract = getConfigStr("forceContract", "")
		forceSupervisor = getConfigStr("forceSupervisor", "")
		' A configured contract overrides the configured customer with the customer read from that
		' contract's row. If the lookup fails or does not find exactly one row, both are cleared,
		' so a contract is never stored without its customer.
		If forceContract <> "" Then
			Try
				forceCustomer = ""
				Dim tbl As DataTable = selectRows("Contract", "cctContractID='" & sqlifyString(forceContract) & "'", "cctCustomerID", "", "")
				If tbl.Rows.Count = 1 Then
					forceCustomer = tbl.Rows(0)("cctCustomerID")
				End If
			Catch ex As Exception
			End Try
			If forceCustomer = "" Then forceContract = ""
		End If


		configAlreadyLoaded = True
	End Sub

    Public Sub mailAnalyseAndStore(ByVal _mailBody As String, ByVal _mailFrom As String, ByVal _mailSubject As String)

		loadConfig()

		Dim myTextId As String
		' Only line feeds are left between lines, matching the vbLf used for the added header
		' lines.
		Dim mailCleaned As String = Text.RegularExpressions.Regex.Replace(_mailBody, "\r", "")
		' The body is kept as sent here; longtextInsert escapes it for the database.

		Dim myMailText As String
		myMailText = ""

		Dim myShortLine As String = ""
        Dim myValues, myColumns, myTaskID As String

		' With a trigger configured, the subject is not used. If no body line starts with the
		' trigger, the title stays empty.
		If mailinTriggerShort = "" Then
			myShortLine = _mailSubject
		Else
			myShortLine = getPartLine(mailCleaned, mailinTriggerShort & ":")
			If myShortLine <> "" Then mailCleaned = removePartLine(mailCleaned, mailinTriggerShort & ":")
		End If

		myMailText = ""
		If mailinFirstLine <> "" Then
			myMailText += mailinFirstLine & vbLf
		End If

		' The label is followed by ": " only when it is not empty, so the label "From" gives the
		' line "From: " plus the sender, and an empty label gives the bare sender.
		If mailinAddFrom Then myMailText = myMailText & mailinHeaderFrom & IIf(mailinHeaderFrom = "", "", ": ") & _mailFrom & vbLf
		If mailinAddSubject Then myMailText = myMailText & mailinHeaderSubject & IIf(mailinHeaderSubject = "", "", ": ") & _mailSubject & vbLf

		' mail body
		mailCleaned = myMailText & mailCleaned

		' truncate in memory
		If mailCleaned.Length > 60000 Then mailCleaned = mailCleaned.Substring(0, 60000)
		' The title is made safe as the ticket form stores one, keeping its length, so both limits
		' count the characters as sent.
		myShortLine = sqlifyStringLengthPreserving(myShortLine)
		If myShortLine.Length > 50 Then myShortLine = myShortLine.Substring(0, 50)

		' The returned id goes into tskTextIdProblem. Both Task dates are written as #MM/dd/yyyy
		' HH:mm:ss# literals, with the slashes escaped so the culture's date separator does not
		' replace them. The target date is now plus defaultTargetTime minutes, so 240 gives four
		' hours later.
		myTextId = longtextInsert(mailCleaned)

		' Store in db
		myTaskID = rowInsert("Task", "tskTaskIdMain, tskStatus, tskShort, tskPriority, tskTextIdProblem, tskDateEntered, tskDateTarget", "'$id$', '-', '" & myShortLine & "', " & mailInPriority & ", '" & myTextId & "',#" & Format(Now(), "MM\/dd\/yyyy HH:mm:ss") & "#, #" & Format(Now().AddMinutes(defaultTargetTime), "MM\/dd\/yyyy HH:mm:ss") & "#")

		' Column names and values are built in step, and each configured value is added only when
		' it is not empty.
		myColumns = "mtiTaskId"
		myValues = "'" & myTaskID & "'"
		If forceCustomer <> "" Then
			myColumns += ", mtiCustomerId"
			myValues += ", '" & sqlifyString(forceCustomer) & "'"
		End If

		If forceContract <> "" Then
			myColumns += ", mtiContractId"
			myValues += ", '" & sqlifyString(forceContract) & "'"
		End If

		If forceSupervisor <> "" Then
			myColumns += ", mtiEmployeeIdSupervisor"
			myValues += ", '" & sqlifyString(forceSupervisor) & "'"
		End If

		rowInsert("MainTaskInfo", myColumns, myValues)

	End Sub

	''' <summary>
	''' The trigger goes into the patterns unescaped, so any regex characters in it act as pattern
	''' syntax. Matching is case-insensitive at a line start after optional whitespace. Only the
	''' first matching line is used. Example: the trigger "Short:" and the body line "  SHORT:
	''' Printer down" give "Printer down", because the trigger and the whitespace after it are
	''' stripped.
	''' </summary>
	Private Function getPartLine(ByVal _mailComplete As Object, ByVal _triggerText As Object) As String
		Dim myRegex, myRegex2 As System.Text.RegularExpressions.Regex
		Dim result As String
		Dim foundCount As Integer

		myRegex = New System.Text.RegularExpressions.Regex("^\s*" & _triggerText, System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		foundCount = myRegex.Matches(_mailComplete).Count
		If foundCount = 0 Then
			Return ""
		End If

		myRegex = New System.Text.RegularExpressions.Regex("^\s*" & _triggerText & ".*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		result = myRegex.Match(_mailComplete).Value

		myRegex2 = New System.Text.RegularExpressions.Regex("^\s*" & _triggerText & "\s*", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		result = myRegex2.Replace(result, "")

		Return result
	End Function

	''' <summary>
	''' Unlike getPartLine, this removes every matching line. Each such line is first replaced by a
	''' marker string. The marker is then deleted together with the run of line breaks before it, or
	''' with the run after it when it starts the text, so the line leaves no gap. Example:
	''' "a\nShort: x\nb" becomes "a\nb".
	''' </summary>
	Private Function removePartLine(ByVal _mailComplete As Object, ByVal _triggerText As Object) As String
		Dim myRegex As System.Text.RegularExpressions.Regex
		Dim result As String
		Dim foundCount As Integer

		myRegex = New System.Text.RegularExpressions.Regex("^\s*" & _triggerText, System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		foundCount = myRegex.Matches(_mailComplete).Count
		If foundCount = 0 Then
			Return _mailComplete
		End If

		myRegex = New System.Text.RegularExpressions.Regex("^\s*" & _triggerText & ".*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		result = myRegex.Replace(_mailComplete, "cxV°ff_")
		result = Text.RegularExpressions.Regex.Replace(result, "(?s:)[\r\n]+cxV°ff_", "")
		result = Text.RegularExpressions.Regex.Replace(result, "(?s:)cxV°ff_[\r\n]+", "")

		Return result
	End Function


End Module
