' Holds the application's configuration as typed string, integer and boolean values in one table
' keyed by name and sub-item. Every write is restricted to names registered with a type, a
' normalization rule and the sources allowed to set them. The module constructor runs the load
' sequence once: install path, internal defaults and XML, the external Config.Xml, the per-user
' file, then consistency checks and a log dump. A shared current-source field tells setConfigValue
' which source is writing, so the same key can be accepted in one phase and rejected in another.
' Typed getters read values back, the user file can be rewritten from allowed entries, and licence
' options are merged later under their own source.
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Threading
Imports System.Globalization

Public Module modConfig

    ''' <summary>
    ''' Entries keyed by lowercase "key#item", e.g. ("tstBool","zZz") is stored as "tstbool#zzz", so
    ''' lookups ignore the case of both parts; the element keeps the item's original casing for
    ''' writing back.
    ''' </summary>
    Private ConfigValues As New Hashtable
    ''' <summary>
    ''' Registered key names, lowercased, each mapped to its type, check rule and source flags;
    ''' filled by initAllowedKeys before anything reads or writes values.
    ''' </summary>
    Private AllowedKeys As Hashtable
    ''' <summary>
    ''' Source currently writing; setConfigValue checks it against the key's flags. It starts as
    ''' csUnknown, the enum's zero value, which skips the source check, and is left at csDynamic
    ''' after startup.
    ''' </summary>
    Private ConfigSourceAct As ConfigSource

    Public appIcon As System.Drawing.Icon

    ''' <summary>
    ''' Runs once, when any module member is first touched. Keys must be registered first, and
    ''' InstallPath must be set before the external and user loads, because both build file paths
    ''' from it; that first write happens while ConfigSourceAct is still csUnknown. Each later phase
    ''' switches ConfigSourceAct before loading, so its values are checked against the matching
    ''' allow flag, and later phases overwrite earlier values for the same key and item.
    ''' </summary>
    Sub New()
        initAllowedKeys()
        Dim libAssembly As [Assembly]
        Dim callerAssembly As [Assembly] = [Assembly].GetCallingAssembly()
        Dim callerPath As String = IO.Path.GetDirectoryName(callerAssembly.Location)
        setConfigValue("InstallPath", "", callerPath)
        logMsg(logSeverity.sevTest, logClass.classNone, "Loading Configs")
        libAssembly = [Assembly].GetExecutingAssembly()
        ' The icon comes from a resource embedded in this library, not from the calling program.
        appIcon = New System.Drawing.Icon(libAssembly.GetManifestResourceStream("selviLin.calratorHelp.ico"))
        ConfigSourceAct = ConfigSource.csInternal
        internalCfgLoad()
        ConfigSourceAct = ConfigSource.csExternal
        externalCfgLoad()
        ConfigSourceAct = ConfigSource.csUser
        userCfgLoad()
        ' Checks run under csDynamic, which stays in effect for every later runtime setConfigValue
        ' call.
        ConfigSourceAct = ConfigSource.csDynamic
        internalCfgCheck()
        externalCfgCheck()
        dumpCfg()
    End Sub

    ''' <summary>
    ''' One stored value; ValueFlag records which of the three typed fields is filled, so getValue
    ''' can render it as text for logging and for the user file.
    ''' </summary>
    Private Class ConfigElement
        Friend ItemCaseSensitive As String
        Friend ValueString As String = Nothing
        Friend ValueBool As Boolean = Nothing
        Friend ValueInt As Integer = Nothing
        Friend ValueFlag As String = Nothing
        Friend Sub New(ByVal _item As String, ByVal _val As String)
            ItemCaseSensitive = _item
            ValueString = _val
            ValueFlag = "s"
        End Sub
        Friend Sub New(ByVal _item As String, ByVal _val As Integer)
            ItemCaseSensitive = _item
            ValueInt = _val
            ValueFlag = "i"
        End Sub
        Friend Sub New(ByVal _item As String, ByVal _val As Boolean)
            ItemCaseSensitive = _item
            ValueBool = _val
            ValueFlag = "b"
        End Sub
        ''' <summary>
        ''' Booleans render as True or False and integers in their CStr form, text that
        ''' setConfigValue's CBool and CInt can read back.
        ''' </summary>
        Public Function getValue() As String
            If ValueFlag.Equals("i") Then
                Return CStr(ValueInt)
            ElseIf ValueFlag.Equals("s") Then
                Return ValueString
            ElseIf ValueFlag.Equals("b") Then
                Return CStr(ValueBool)
            End If
        End Function
    End Class

    Public Class ColumnConfig
        Friend colName As String
        Friend colWidth As Integer
        Friend Sub New(ByVal _colName As String, ByVal _colWidth As Integer)
            colName = _colName
            colWidth = _colWidth
        End Sub
    End Class

    ''' <summary>
    ''' Registration of one key: its data type letter, its normalization rule and six flags saying
    ''' which sources may write it.
    ''' </summary>
    Private Class AllowedKeyElement
        Friend allowInternal As Boolean = False
        Friend allowExternal As Boolean = False
        Friend allowCommandline As Boolean = False
        Friend allowUser As Boolean = False
        Friend allowSerialKey As Boolean = False
        Friend allowDynamically As Boolean = False
        Friend dataType As Char
        Friend checkType As ConfigCheckType
        Friend keyName As String
        Friend Sub New(ByVal _key As String, ByVal _type As String, ByVal _allowList As String, ByVal _checkType As ConfigCheckType)
            If Not _type = "B" And Not _type = "S" And Not _type = "I" Then
                ' Assert Fehler -> führt zu sofortigem Abbruch:
                AbortApp("#errConfigAllowedKeyWithUnknownType", _key & "/" & _type)
            End If
            dataType = _type
            keyName = _key
            checkType = _checkType
            ' The allow list is read by position: internal, external, command line, user, serial
            ' key, dynamic, and "+" enables a source. Padding with spaces lets shorter lists such
            ' as "++   " be read without Substring running past the end; missing positions count
            ' as not allowed. For example "++   +" enables internal, external and dynamic.
            Dim keyList As String = _allowList & "          "
            If keyList.Substring(0, 1) = "+" Then
                allowInternal = True
            End If
            If keyList.Substring(1, 1) = "+" Then
                allowExternal = True
            End If
            If keyList.Substring(2, 1) = "+" Then
                allowCommandline = True
            End If
            If keyList.Substring(3, 1) = "+" Then
                allowUser = True
            End If
            If keyList.Substring(4, 1) = "+" Then
                allowSerialKey = True
            End If
            If keyList.Substring(5, 1) = "+" Then
                allowDynamically = True
            End If
        End Sub
        ''' <summary>
        ''' Returns the text that setConfigValue then converts to the key's type. Client IDs accept
        ''' up to two digits and are zero-padded to two, so "7" becomes "07"; row IDs accept up to
        ''' twelve digits and are padded to twelve, so "44" becomes "000000000044". VB string
        ''' comparison treats Nothing and "" as equal, so an empty value is rejected with the same
        ''' NullPtr error. Other check types pass the value through unchanged.
        ''' </summary>
        Friend Function normalizeValue(ByVal _val As String) As String
            If Me.checkType = ConfigCheckType.cctClientID Then
                If _val = Nothing Then
                    Throw New AppException("#errConfigIllegalValue", Me.keyName & "=NullPtr")
                ElseIf (_val.Length > 2) Or Not Regex.IsMatch(_val, "^[0-9]*$") Then
                    Throw New AppException("#errConfigIllegalValue", Me.keyName & "=" & _val)
                End If
                Dim rowid As String = "00" & _val
                Return rowid.Substring(rowid.Length - 2, 2)
            ElseIf Me.checkType = ConfigCheckType.cctRowID Then
                If _val = Nothing Then
                    Throw New AppException("#errConfigIllegalValue", Me.keyName & "=NullPtr")
                ElseIf (_val.Length > 12) Or Not Regex.IsMatch(_val, "^[0-9]*$") Then
                    Throw New AppException("#errConfigIllegalValue", Me.keyName & "=" & _val)
                End If
                Dim rowid As String = "000000000000" & _val
                Return rowid.Substring(rowid.Length - 12, 12)
            ElseIf Me.dataType = "B"c Then
            ElseIf Me.dataType = "I"c Then
            End If
            Return _val
        End Function
    End Class

	''' <summary>
	''' Sources follow the order of the allow-list positions; csUnknown means no source check.
	''' </summary>
	Public Enum ConfigSource
		csUnknown
		csInternal
		csExternal
		csCommandline
		csUser
		csSerialKey
		csDynamic
	End Enum
	Public Enum ConfigCheckType
		cctNoCheck
		cctClientID
		cctRowID
	End Enum

	Public Sub initConfig()
		' Trigger module Init
	End Sub
	''' <summary>
	''' Registers every key the program may use; the type letter and allow list follow
	''' AllowedKeyElement's rules, and a check type other than cctNoCheck adds zero-padded numeric
	''' normalization.
	''' </summary>
	Private Sub initAllowedKeys()
		AllowedKeys = New Hashtable
		'                                                                                                      norm: client=str -> (2)
		'                                                                                                                     rowID=str12(kann 0) 

		' Key, Type, InIntExComp, Check

		'System-Wide Config:
		addAllowedKey("Language", "S", "++++ ", ConfigCheckType.cctNoCheck)
		addAllowedKey("DbType", "S", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("DbJetPath", "S", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("TaskOverviewSelect", "S", "++   +", ConfigCheckType.cctNoCheck)
		addAllowedKey("assignCustomer", "B", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("assignContract", "B", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("assignEmployeeRequired", "B", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("defaultCustomer", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("defaultContract", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("defaultSupervisor", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("defaultDoer", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("defaultTargetTime", "I", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("forceCustomer", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("forceContract", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("forceSupervisor", "S", "++   ", ConfigCheckType.cctRowID)
		addAllowedKey("forceDoer", "S", "++   ", ConfigCheckType.cctRowID)

		'Unexposed:
		addAllowedKey("InstallPath", "S", "++   ", ConfigCheckType.cctNoCheck)
		' These option flags only have the serial-key position set, so they can be written only
		' while ConfigSourceAct is csSerialKey, as licenceKeyCfgLoad arranges.
		addAllowedKey("optClientHandling", "B", "    +", ConfigCheckType.cctNoCheck)
		addAllowedKey("optDbSqlServer", "B", "    +", ConfigCheckType.cctNoCheck)
		addAllowedKey("clientHandling", "B", "+    ", ConfigCheckType.cctNoCheck)

		' Employee-Config-Zustände:
		addAllowedKey("TabIsClientSensitive", "B", "++   ", ConfigCheckType.cctNoCheck)
		' actualClient is seeded by the external phase and changed at runtime; every write is
		' normalized to two digits.
		addAllowedKey("actualClient", "S", " +   +", ConfigCheckType.cctClientID)
		addAllowedKey("actualEmployeeID", "S", "     +", ConfigCheckType.cctRowID)
		addAllowedKey("actualEmployeeShort", "S", "     +", ConfigCheckType.cctNoCheck)
		addAllowedKey("actualEmployeeIsAdmin", "B", "     +", ConfigCheckType.cctNoCheck)
		addAllowedKey("actualEmployeeIsSupervisor", "B", "     +", ConfigCheckType.cctNoCheck)

		addAllowedKey("identifyEmployee", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("lastEmployeeShort", "S", "+  + +", ConfigCheckType.cctNoCheck)

		'GUI-Configs:
		addAllowedKey("mainTitle", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("iconPath", "S", "++    ", ConfigCheckType.cctNoCheck)

		addAllowedKey("mailInServer", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailInMailbox", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailInPassword", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailInSuspend", "I", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailInPriority", "I", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinAddFrom", "B", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinAddSubject", "B", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinHeaderFrom", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinHeaderSubject", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinFirstLine", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("mailinTriggerShort", "S", "++    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("columnWidth", "I", "++ + +", ConfigCheckType.cctNoCheck)
		addAllowedKey("screenPosX", "I", "   + +", ConfigCheckType.cctNoCheck)
		addAllowedKey("screenPosY", "I", "   + +", ConfigCheckType.cctNoCheck)
		addAllowedKey("lastTaskOverviewSelect", "S", "++ + +", ConfigCheckType.cctNoCheck)
	End Sub

	''' <summary>
	''' Hashtable.Add throws on a duplicate, so each name can be registered once, regardless of
	''' case.
	''' </summary>
	Private Sub addAllowedKey(ByVal _key As String, ByVal _type As Char, ByVal _allowList As String, ByVal _checkType As ConfigCheckType)
		Dim allowedKey As New AllowedKeyElement(_key, _type, _allowList, _checkType)
		AllowedKeys.Add(_key.ToLower, allowedKey)
	End Sub

	''' <summary>
	''' Logs every stored entry sorted by its lowercased key, but only when config-dump logging at
	''' info level is active; mailInPassword entries are masked whatever their item.
	''' </summary>
	Private Sub dumpCfg()
		If Not logIsActive(logSeverity.sevInfo, logClass.classConfigDump) Then
			Return
		End If

		Dim cfgMember As String
		' The keys are copied into an array because Hashtable enumeration comes in no sorted
		' order.
		Dim cfgMembers(ConfigValues.Count - 1) As String
		Dim i As Integer
		i = 0
		For Each cfgMember In ConfigValues.Keys
			cfgMembers(i) = cfgMember
			i = i + 1
		Next cfgMember

		Array.Sort(cfgMembers)

		For i = 0 To cfgMembers.Length - 1
			cfgMember = cfgMembers(i)
			Dim logVal As String = CType(ConfigValues.Item(cfgMember), ConfigElement).getValue
			If cfgMember.StartsWith("mailinpassword#") Then logVal = "***"
			logMsg(logSeverity.sevInfo, logClass.classConfigDump, cfgMember & " = " & logVal)
		Next

	End Sub

#Region "Set/Get Config Values"
	''' <summary>
	''' Writes every value of a table produced by modConfigXml; the table's own keys are ignored and
	''' each entry carries key, item and value. Each entry goes through setConfigValue, so the
	''' current ConfigSourceAct decides which keys the file may set.
	''' </summary>
	Public Function putValues(ByVal myList As Hashtable)
		Dim iterator As IDictionaryEnumerator = myList.GetEnumerator()

		While iterator.MoveNext
			Dim xv As modConfigXml.XmlValues = iterator.Value
			setConfigValue(xv.valueKey, xv.valueItem, xv.value)
		End While

	End Function
	''' <summary>
	''' When a key is registered but has no entry for the item, Item returns Nothing and reading its
	''' field throws; the catch turns that into the default return. Unregistered keys and wrong
	''' types still throw, since that check sits outside the Try. The Int and Bool getters work the
	''' same way, defaulting to 0 and False.
	''' </summary>
	Public Function getConfigStr(ByVal _key As String, Optional ByVal _item As String = "") As String
		checkConfigAllowed(_key, "S", ConfigSource.csUnknown)
		Try
			Return CType(ConfigValues.Item((_key & "#" & _item).ToLower), ConfigElement).ValueString
		Catch e As Exception
		End Try
		Return ""
	End Function
	Public Function getConfigInt(ByVal _key As String, Optional ByVal _item As String = "") As Integer
		checkConfigAllowed(_key, "I", ConfigSource.csUnknown)
		Try
			Return CType(ConfigValues.Item((_key & "#" & _item).ToLower), ConfigElement).ValueInt
		Catch e As Exception
		End Try
		Return 0
	End Function
	Public Function getConfigBool(ByVal _key As String, Optional ByVal _item As String = "") As Boolean
		checkConfigAllowed(_key, "B", ConfigSource.csUnknown)
		Try
			Return CType(ConfigValues.Item((_key & "#" & _item).ToLower), ConfigElement).ValueBool
		Catch e As Exception
		End Try
		Return False
	End Function
	''' <summary>
	''' Lists the item parts stored under a key, lowercased and sorted; for a key with entries ""
	''' and "zzz" it returns {"", "zzz"}. A registered key with no entries yields an empty array,
	''' since ReDim to -1 leaves no elements; an unregistered key throws.
	''' </summary>
	Public Function getConfigItems(ByVal _key As String) As String()
		If Not AllowedKeys.ContainsKey(_key.ToLower) Then
			Throw New AppException("#errConfigUseKeyNotAllowed", _key)
		End If

		Dim cfgMember As String
		Dim cfgMembers(ConfigValues.Count - 1) As String
		Dim i As Integer
		Dim split() As String
		i = 0
		For Each cfgMember In ConfigValues.Keys
			' Splits at the first "#" only, so an item containing "#" stays whole.
			split = (cfgMember.Split(New Char() {"#"c}, 2))
			If split(0) = _key.ToLower Then
				cfgMembers(i) = split(1)
				i = i + 1
			End If
		Next
		ReDim Preserve cfgMembers(i - 1)

		Array.Sort(cfgMembers)
		Return cfgMembers
	End Function
	''' <summary>
	''' Replaces $meID$, $meName$ and $client$, matched case-insensitively, with the current
	''' employee ID, employee short name and client; missing values become empty text.
	''' </summary>
	Public Function substituteString(ByVal _str As String) As String
		' substitute Runtime-Config-Strings
		Dim result As String = _str
		result = Regex.Replace(result, "(?i)\$meID\$", getConfigStr("actualEmployeeID"))
		result = Regex.Replace(result, "(?i)\$meName\$", getConfigStr("actualEmployeeShort"))
		result = Regex.Replace(result, "(?i)\$client\$", getConfigStr("actualClient"))
		Return result
	End Function
	''' <summary>
	''' Type " " skips the type check and csUnknown skips the source check; getters pass csUnknown,
	''' and setConfigValue passes " " with the current source.
	''' </summary>
	Public Sub checkConfigAllowed(ByVal _key As String, ByVal _type As Char, Optional ByVal _source As ConfigSource = ConfigSource.csUnknown)
		If Not AllowedKeys.ContainsKey(_key.ToLower) Then
			Throw New AppException("#errConfigUseKeyNotAllowed", _key)
		End If

		Dim allowedKey As AllowedKeyElement = AllowedKeys.Item(_key.ToLower)
		If (_type <> " "c) AndAlso (allowedKey.dataType <> _type) Then
			Throw New AppException("#errConfigAllowedKeyWithWrongType", _key)
		End If
		If _source <> ConfigSource.csUnknown Then
			' Each source maps to one allow flag; e.g. writing actualEmployeeID under csExternal
			' fails, because its list "     +" enables dynamic writes only.
			If (_source = ConfigSource.csInternal And Not allowedKey.allowInternal) Or (_source = ConfigSource.csExternal And Not allowedKey.allowExternal) Or (_source = ConfigSource.csCommandline And Not allowedKey.allowCommandline) Or (_source = ConfigSource.csUser And Not allowedKey.allowUser) Or (_source = ConfigSource.csSerialKey And Not allowedKey.allowSerialKey) Or (_source = ConfigSource.csDynamic And Not allowedKey.allowDynamically) Then
				Throw New AppException("#errConfigAllowedKeyWithWrongSource", _key, CStr(_source))
			End If
		End If
	End Sub
	''' <summary>
	''' Tests for a stored entry, not for registration, so an unregistered key simply returns False.
	''' </summary>
	Public Function checkConfigExists(ByVal _key As String, Optional ByVal _item As String = "") As Boolean
		If ConfigValues.ContainsKey((_key & "#" & _item).ToLower) Then
			Return (True)
		End If
		Return False
	End Function
	Private Sub configMustExist(ByVal _key As String, Optional ByVal _item As String = "")
		If Not checkConfigExists(_key, _item) Then
			AbortApp("#errConfigValueMissing", _key & "/" & _item)
		End If
	End Sub
	''' <summary>
	''' Checks the key against the current source, normalizes the text, then stores a new element of
	''' the key's registered type, replacing any entry with the same key and item. For a Boolean key
	''' "true" becomes True via CBool, and for an Integer key "227" becomes 227 via CInt; text that
	''' does not convert aborts with the key, item, raw value and type name.
	''' </summary>
	Public Sub setConfigValue(ByVal _key As String, ByVal _item As String, ByVal _val As String)
		checkConfigAllowed(_key, " ", ConfigSourceAct)

		Dim allowedKey As AllowedKeyElement = AllowedKeys.Item(_key.ToLower)

		Dim logVal As String = _val
		' Only the password value is masked in the trace; the key comparison ignores case.
		If _key.ToLower = "mailinpassword" Then logVal = "***"
		logMsg(logSeverity.sevTest, logClass.classConfig, "setConfigValue " & ConfigSourceAct & "/" & _key & "/" & _item & ": " & logVal)

		Dim newVal As String = allowedKey.normalizeValue(_val)
		Dim hashKey As String = (_key & "#" & _item).ToLower
		If ConfigValues.ContainsKey(hashKey) Then
			ConfigValues.Remove(hashKey)
		End If
		Dim typeName As String = ""
		Try
			Select Case allowedKey.dataType
				Case "B"c
					typeName = "Boolean"
					Dim newBool As Boolean
					newBool = CBool(newVal)
					ConfigValues.Add(hashKey, New ConfigElement(_item, newBool))
				Case "I"c
					typeName = "Integer"
					Dim newInt As Integer
					newInt = CInt(newVal)
					ConfigValues.Add(hashKey, New ConfigElement(_item, newInt))
				Case "S"c
					typeName = "String"
					ConfigValues.Add(hashKey, New ConfigElement(_item, newVal))
			End Select
		Catch e As Exception
			AbortApp("#errConfigWrongValue", _key, _item, _val, typeName)
		End Try

	End Sub
	''' <summary>
	''' Returns the live table itself, so callers see and can change the stored entries directly.
	''' </summary>
	Public Function getHashtable() As Hashtable
		Return ConfigValues
	End Function
#End Region

#Region "internal/external Config Load & Check"
	''' <summary>
	''' Built-in defaults come first so the internal XML can override them; enabled_Tauto selects a
	''' ConfigInternal.Xml file instead of the embedded resource.
	''' </summary>
	Private Sub internalCfgLoad()

		' "-" makes languageSet choose the invariant culture unless a later source sets Language.
		setConfigValue("Language", "", "-")

		setConfigValue("mainTitle", "", "calratorHelp:")

		If enabled_Tauto Then
			logMsg(logSeverity.sevTest, logClass.classTest, "Loading internal Config from external File: ConfigInternal.Xml")
			putValues(modConfigXml.getXmlConfigFromFile("ConfigInternal.Xml"))
		Else
			logMsg(logSeverity.sevTest, logClass.classTest, "Loading internal Config from Assembly")
			putValues(modConfigXml.getXmlConfigFromAssembly("selviLin.calratorInfo.xml"))
		End If

	End Sub
	Private Sub internalCfgCheck()

		configMustExist("Language", "")

	End Sub

	''' <summary>
	''' Defaults for client and database path are set before Config.Xml is read so the file's values
	''' replace them; the client default passes through two-digit normalization.
	''' </summary>
	Private Sub externalCfgLoad()
		setConfigValue("actualClient", "", "00")
		setConfigValue("DbJetPath", "", getConfigStr("InstallPath") & "\WinHelpDesk.mdb")

		logMsg(logSeverity.sevTest, logClass.classTest, "Loading external Config from File: " & getConfigStr("InstallPath") & "\Config.Xml")

		putValues(modConfigXml.getXmlConfigFromFile(getConfigStr("InstallPath") & "\Config.Xml"))

	End Sub
	''' <summary>
	''' DbType must exist, at most one of the four customer and contract default/force values may be
	''' non-empty, and only the Jet database type is accepted, which then also needs DbJetPath.
	''' </summary>
	Private Sub externalCfgCheck()

		configMustExist("DbType")

		' Counts the non-empty entries; with forceCustomer and defaultContract both set the count
		' is 2 and startup aborts.
		Dim nForces As Integer = 0
		If getConfigStr("forceCustomer") <> "" Then nForces += 1
		If getConfigStr("forceContract") <> "" Then nForces += 1

		If getConfigStr("defaultCustomer") <> "" Then nForces += 1
		If getConfigStr("defaultContract") <> "" Then nForces += 1

		If nForces > 1 Then
			AbortApp("#errConfigOnly1DefForceC", (getConfigStr("forceCustomer") & "/" & getConfigStr("forceContract") & "/" & getConfigStr("defaultCustomer") & "/" & getConfigStr("defaultContract")))
		End If

		Select Case getConfigStr("DbType")
			Case "Jet"
				configMustExist("DbJetPath")

			Case Else
				AbortApp("#errConfigDbTypeWrong", getConfigStr("DbType"))
		End Select

	End Sub


#End Region

    ' Read & Write Config-Data (Runtime)
    Public Sub userCfgLoad()
        ' The per-user file lives in the install directory and is named after the current user
        ' name. Values read here are checked against whatever ConfigSourceAct holds, which is
        ' csUser during startup.
        Dim userCfgFilename As String = getConfigStr("InstallPath") & "\" & Environment.UserName & ".xml"
        logMsg(logSeverity.sevTest, logClass.classTest, "Loading user-config from File: " & userCfgFilename)
        Dim cfgFileContent As String = modConfigXml.readFile(userCfgFilename, False)
        putValues(modConfigXml.getXmlConfigFromString(cfgFileContent, userCfgFilename))

    End Sub
    ''' <summary>
    ''' Rebuilds the per-user XML from the stored entries whose key allows the user source, such as
    ''' screenPosX, columnWidth and lastEmployeeShort, then replaces the file. Names are written in
    ''' their lowercased table form and items in original case, both matched case-insensitively on
    ''' reload; items and values are XML-escaped, with values rendered by getValue.
    ''' </summary>
    Public Sub userCfgWrite()
        ' build xmlString
        ' delete cfgFileContent source
        ' savefile

        Dim userCfgFileContent As String = "<?xml version='1.0'?><calratorConfig>" & Environment.NewLine
        Dim quote As String = """"
        Dim iterator As System.Collections.IDictionaryEnumerator = ConfigValues.GetEnumerator

        While iterator.MoveNext
            Dim keyItemString As String = CStr(iterator.Key)
            Dim keyItem As ConfigElement = CType(iterator.Value, ConfigElement)
            Dim keyName As String = keyItemString.Split(New Char() {"#"c}, 2)(0)
            ' The lookup works because table keys and registered names are both lowercase.
            If CType(AllowedKeys.Item(keyName), AllowedKeyElement).allowUser Then
                userCfgFileContent &= "<ConfigValue name=" & quote & keyName & quote & " item=" & quote & Security.SecurityElement.Escape(keyItem.ItemCaseSensitive) & quote & ">" & Security.SecurityElement.Escape(keyItem.getValue) & "</ConfigValue>" & Environment.NewLine
            End If
        End While
        userCfgFileContent &= "</calratorConfig>"
        ' File.Delete does nothing when the file is absent, so the first save also succeeds.
        IO.File.Delete(getConfigStr("InstallPath") & "\" & Environment.UserName & ".xml")
        Dim myFile As IO.StreamWriter = IO.File.CreateText(getConfigStr("InstallPath") & "\" & Environment.UserName & ".xml")
        myFile.WriteLine(userCfgFileContent)
        myFile.Close()

    End Sub

    ''' <summary>
    ''' Applies licence options as serial-key values, skipping licDaysToRun, then restores the
    ''' previous source so later runtime writes are checked as before. Afterwards, enabling
    ''' clientHandling without the licensed optClientHandling throws.
    ''' </summary>
    Public Sub licenceKeyCfgLoad(ByVal _optionTab As Hashtable)
        Dim key As String
        Dim tmpAct As ConfigSource = ConfigSourceAct
        ConfigSourceAct = ConfigSource.csSerialKey
        For Each key In _optionTab.Keys
            If key <> "licDaysToRun" Then
                setConfigValue(key, "", _optionTab(key))
            End If
        Next
        ConfigSourceAct = tmpAct

        If getConfigBool("clientHandling") And Not getConfigBool("optClientHandling") Then
            Throw New AppException("#errConfigOptNotLicenced", "clientHandling")
        End If
    End Sub

	''' <summary>
	''' Empty Language leaves the thread's UI culture unchanged and "-" selects the invariant
	''' culture. Any other value is taken as a culture name, which CultureInfo rejects with an
	''' exception if unknown.
	''' </summary>
	Public Sub languageSet()
		Dim lng As String = getConfigStr("Language")
		logMsg(logSeverity.sevTest, logClass.classNone, "Setting Culture to: " & lng)
		Select Case lng
			Case ""
			Case "-"
				Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture
			Case Else
				Thread.CurrentThread.CurrentUICulture = New CultureInfo(lng)
		End Select
	End Sub

	''' <summary>
	''' Manual self-test that registers extra keys and shows results in message boxes, each naming
	''' its expected value; registration uses Hashtable.Add, so it can run only once per process.
	''' </summary>
	Private Sub testConfig()

		' allow the keys we want to check
		addAllowedKey("tstString", "S", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstBool", "B", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstInt", "I", "++   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstRowID", "S", "++   ", ConfigCheckType.cctRowID)

		setConfigValue("actualClient", "", "7")
		' Empty text here is rejected by normalizeValue the same way as Nothing.
		setConfigValue("actualClient", "", "")

		setConfigValue("tstRowID", "", "44")
		setConfigValue("tstRowID", "", "010000000001")

		dumpCfg()

		MsgBox("1 (should be: false):" & CStr(checkConfigExists("tstBool")))

		setConfigValue("tstBool", "", "true")

		MsgBox("2 (should be: true):" & CStr(checkConfigExists("tstBool")))

		setConfigValue("tstBool", "", "false")

		setConfigValue("tstInt", "", "227")
		configMustExist("tstInt")

		setConfigValue("tstBool", "", "true")
		setConfigValue("tstBool", "zZz", "false")

		' Items are lowercased in the key, so "zZZ" finds the value stored under "zZz", while "vv"
		' has no entry and falls back to False.
		MsgBox("Bools (should be: t/f/f):" & getConfigBool("tstBool") & "/" & getConfigBool("tstBool", "zZZ") & "/" & getConfigBool("tstBool", "vv"))

		setConfigValue("tstInt", "", "222")
		setConfigValue("tstInt", "zZz", "333")

		MsgBox("Ints (should be: 222/333/0):" & getConfigInt("tstInt") & "/" & getConfigInt("tstInt", "zZZ") & "/" & getConfigInt("tstInt", "vv"))

		setConfigValue("tstString", "", "str2")
		setConfigValue("tstString", "zZz", "str3")

		MsgBox("Strings (should be: str2/str3/):" & getConfigStr("tstString") & "/" & getConfigStr("tstString", "zZZ") & "/" & getConfigStr("tstString", "vv"))

		Try
			getConfigBool("tstGibtEsNicht")
		Catch e As Exception
			MsgBox("Should not exist: " & e.ToString)
		End Try

		Try
			getConfigBool("tstInt")
		Catch e As Exception
			MsgBox("Should be wrong type: " & e.ToString)
		End Try

		' test sources:
		addAllowedKey("tstStringInternal", "S", "+     ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstStringExternal", "S", " +    ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstStringCmdl", "S", "  +   ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstStringUser", "S", "   +  ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstStringSerial", "S", "    + ", ConfigCheckType.cctNoCheck)
		addAllowedKey("tstStringDynamic", "S", "     +", ConfigCheckType.cctNoCheck)

		'only one fine for each key
		ConfigSourceAct = ConfigSource.csInternal
		' Each write runs under the one source its key allows, so all six pass the source check.
		setConfigValue("tstStringInternal", "x", "vvv")
		ConfigSourceAct = ConfigSource.csExternal
		setConfigValue("tstStringExternal", "y", "vvv")
		ConfigSourceAct = ConfigSource.csCommandline
		setConfigValue("tstStringCmdl", "y", "vvv")
		ConfigSourceAct = ConfigSource.csUser
		setConfigValue("tstStringUser", "y", "vvv")
		ConfigSourceAct = ConfigSource.csSerialKey
		setConfigValue("tstStringSerial", "y", "vvv")
		ConfigSourceAct = ConfigSource.csDynamic
		setConfigValue("tstStringDynamic", "y", "vvv")

	End Sub

End Module
