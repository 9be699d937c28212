Imports Microsoft.Win32

''' <summary>
''' Holds the whole licence flow: product name and version choose a bit layout (licConfig) and key
''' length, and a licence key is a string of code characters whose bits are XOR-masked and checked
''' against stored hashes. A temporary licence is built the same way with its own layout and mask
''' and stored in the registry. Product keys are stored under HKLM.
''' </summary>
Public Class calratorLicMgr

#Region " basic main / const / vars / enums "

    Private versionLicMgr As String = "v0.8"

#Region    " enums "
    Private Enum keyTypes
        ktNone = 0
        kt5parts5bytes5bits = 1

        kt2parts2bytes2bits = 99
    End Enum

    Protected Enum licTypes
        ltNone = 0
        ltTester_v1 = 1
        ltTester_v2 = 2
        ltHelp_v1 = 3
    End Enum
#End Region

#Region    " class vars "
    ''' <summary>
    ''' Set by initProduct and read by bits2AppKey and appKey2bits to pick the character encoding;
    ''' it stays ktNone for an unknown product, which makes initKeyType throw.
    ''' </summary>
    Private keyType As keyTypes = keyTypes.ktNone
    ''' <summary>
    ''' Number of bits in a product key, set by initKeyType; checkConfig and getBitKey with size 0
    ''' depend on it.
    ''' </summary>
    Private keySize As Integer = 0
    ''' <summary>
    ''' Encoded into the 12-bit licence-type item and compared on decode, and also used as the
    ''' numeric registry subkey name, so changing an enum value moves where keys are stored.
    ''' </summary>
    Protected licType As licTypes = licTypes.ltNone
    Private productName As String
    Private productVersion As String
    ''' <summary>
    ''' Maps each item's lower-cased name to a licCfgItem (bit position, length, type).
    ''' </summary>
    Protected licConfig As New Hashtable
    ''' <summary>
    ''' 96 bits built from three 32-bit integers and repeated cyclically by initKeyType to fill
    ''' xorMask.
    ''' </summary>
    Private xorMaskMaster As New BitArray(New Integer() {-945877597, 610839776, 324508639})
    Protected xorMask As BitArray
    Private xorMaskCALRATOR As New BitArray(New Integer() {2058588180, -57539759, -1234068752})
    ''' <summary>
    ''' Index in this table is the 5-bit value a key character stands for; bits2AppKey_5_5_5 and
    ''' appKey2bits_5_5_5 both use it, so reordering it invalidates every issued key.
    ''' </summary>
    Private code5bit() As String = New String() {"1", "2", "3", "8", "k", "m", "n", "9", "a", "b", "c", "d", "e", "f", "4", "5", "6", "u", "v", "w", "x", "7", "g", "h", "i", "o", "p", "r", "s", "t", "y", "z"}
    ''' <summary>
    ''' Element i holds only bit 31-i, so index 0 is the sign bit; bit2int, int2bit and
    ''' bitShiftRightInInt use it to read bits most-significant first.
    ''' </summary>
    Private intBitMask() As Integer = New Integer() {&H80000000, &H40000000, &H20000000, &H10000000, &H8000000, &H4000000, &H2000000, &H1000000, _
                                                    &H800000, &H400000, &H200000, &H100000, &H80000, &H40000, &H20000, &H10000, _
                                                    &H8000, &H4000, &H2000, &H1000, &H800, &H400, &H200, &H100, _
                                                    &H80, &H40, &H20, &H10, &H8, &H4, &H2, &H1}      ' to make bit from int
#End Region

#End Region

#Region " constructor / setup "
    ''' <summary>
    ''' initProduct must run before checkConfig because it sets keySize, keyType and licConfig. Any
    ''' setup failure is rethrown carrying only its message.
    ''' </summary>
    Public Sub New(ByVal _productName As String, ByVal _productVersion As String)
        productName = _productName
        productVersion = _productVersion
        Try
            Me.someTests()
            Me.initProduct()
            Me.checkConfig()
        Catch ex As Exception
            Me.throwLicException(ex)
        End Try
        ' Seeds Rnd, which getBitKey uses later to fill unused key bits.
        Randomize()
    End Sub

    Private Sub initProduct()
        ''
        ''  create / test config 
        ''
        If productName.Equals("calratorHelp") AndAlso System.Text.RegularExpressions.Regex.IsMatch(productVersion, "^v1\.") Then
            keyType = keyTypes.kt5parts5bytes5bits
            licType = licTypes.ltHelp_v1
            ' Layout for this name with a version starting "v1." (e.g. "v1.3", but not "v10.0"):
            ' name hash at bits 80-87, key hash at 64-79, licence type at 32-43 and two single-bit
            ' options at 0 and 1.
            addCfgItem("h1", 80, 8, licCfgItem.itemType.itpNameHash, licConfig)
            addCfgItem("h2", 64, 16, licCfgItem.itemType.itpKeyHash, licConfig)
            addCfgItem("h3", 32, 12, licCfgItem.itemType.itpLicType, licConfig)
            addCfgItem("optClientHandling", 0, 1, licCfgItem.itemType.itpBoolean, licConfig)
            addCfgItem("optDbSqlServer", 1, 1, licCfgItem.itemType.itpBoolean, licConfig)
        End If

        ' Both name blocks are checked independently; if neither matches, keyType stays ktNone and
        ' initKeyType throws.
        If productName.Equals("thisTester") Then
            If System.Text.RegularExpressions.Regex.IsMatch(productVersion, "^v1\.") Then
                keyType = keyTypes.kt5parts5bytes5bits
                licType = licTypes.ltTester_v1
                ' Tester v1 layout: name hash 0-7, key hash 16-31, licence type 32-43, options at
                ' 64 and 72, and a 16-bit user count at 80-95. checkConfig later rejects overlaps.
                addCfgItem("h1", 0, 8, licCfgItem.itemType.itpNameHash, licConfig)
                addCfgItem("h2", 16, 16, licCfgItem.itemType.itpKeyHash, licConfig)
                addCfgItem("h3", 32, 12, licCfgItem.itemType.itpLicType, licConfig)
                addCfgItem("Option1", 64, 1, licCfgItem.itemType.itpBoolean, licConfig)
                addCfgItem("Option2", 72, 1, licCfgItem.itemType.itpBoolean, licConfig)
                addCfgItem("UsrCnt", 80, 16, licCfgItem.itemType.itpNumeric, licConfig)
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(productVersion, "^v2\.") Then
                keyType = keyTypes.kt5parts5bytes5bits
                addCfgItem("h1", 0, 8, licCfgItem.itemType.itpNameHash, licConfig)
                addCfgItem("h2", 16, 16, licCfgItem.itemType.itpKeyHash, licConfig)
                addCfgItem("h3", 32, 12, licCfgItem.itemType.itpLicType, licConfig)
            End If
        End If

        ' Needs keyType already set, so it must come after the product blocks above.
        Me.initKeyType()
    End Sub

    Private Sub initKeyType()
        ''
        '' init corresponding to keyType
        ''
        Select Case keyType
            Case keyTypes.kt5parts5bytes5bits
                ' 125 bits at 5 bits per character gives 25 code characters, shown as five groups
                ' of five.
                keySize = 125
            Case keyTypes.ktNone
                Throw New Exception("unkown product/version")
            Case Else
                Throw New Exception("unkown Type (iKT)")
        End Select
        ''
        '' create xorMask for keyType
        ''
        xorMask = New BitArray(keySize, False)
        ' Bit i takes master bit i mod 96, e.g. bit 100 uses master bit 4.
        For i As Integer = 0 To keySize - 1
            xorMask(i) = xorMaskMaster(i Mod xorMaskMaster.Length)
        Next
    End Sub
#End Region
#Region " Decode / Encode license key "
    ''' <summary>
    ''' Turns the key into bits, removes the mask, decodes it with licConfig and throws unless the
    ''' licence type, key hash and install name hash all report "OK". On success it returns only the
    ''' option entries: booleans as "true"/"false" and numerics as decimal strings.
    ''' </summary>
    Public Function decodeAppKey(ByVal _appKey As String, ByVal _installName As String) As Hashtable
        '' convert to bitKey & xor-Mask
        Dim bitKey As BitArray = Me.appKey2bits(_appKey)
        ' BitArray.Xor needs equal lengths, so the key must have exactly 25 code characters
        ' (dashes ignored) or this throws.
        bitKey = bitKey.Xor(xorMask)
        '' decode
        Dim tempLic As Hashtable = Me.decodeBitKey(bitKey, _installName, Me.licConfig)
        '' all ok ?
        For Each s As String In tempLic.Keys
            '' lictype or keyhash wrong ==> worng licence key
            If s.ToLower.Equals("lictype") Or s.ToLower.Equals("keyhash") Then
                ' decodeBitKey prefixes each check result with "OK" or "WRONG", so the first two
                ' characters decide.
                If Not CStr(tempLic.Item(s)).Substring(0, 2).Equals("OK") Then Throw New Exception("invalid licence key")
            End If
            '' namehash worng ==> wrong installation name or wrong installation key
            If s.ToLower.Equals("namehash") Then
                If Not CStr(tempLic.Item(s)).Substring(0, 2).Equals("OK") Then Throw New Exception("licence key does not match intallation name")
            End If
        Next
        '' OK
        tempLic.Remove("lictype")
        ' These three entries are status strings added by decodeBitKey, not licence options, so
        ' they are dropped before returning.
        tempLic.Remove("namehash")
        tempLic.Remove("keyhash")
        Return tempLic
    End Function
#End Region
#Region " install / deinstall / reg / ..."
    ''' <summary>
    ''' Same as the overload below, starting the temporary licence today.
    ''' </summary>
    Public Function getAndStoreTempLic() As Hashtable
        Return Me.getAndStoreTempLic(Date.Today)
    End Function

    ''' <summary>
    ''' Returns the options of the built-in temporary key plus "licDaysToRun". An existing stored
    ''' temporary licence is reused; otherwise a new one starting at _startDate is created and
    ''' written to every store place. Any failure, including an expired stored licence, is rethrown
    ''' as a plain exception with the original message.
    ''' </summary>
    Public Function getAndStoreTempLic(ByVal _startDate As Date) As Hashtable
        Me.fillTempLicTables()
        '' wrong start date ?
        _startDate = New Date(_startDate.Year, _startDate.Month, _startDate.Day)
        ' The date is first cut to midnight so only whole days are compared; a start day after
        ' today is refused.
        If _startDate.CompareTo(Date.Today) > 0 Then Me.throwLicException("fut. inst.")

        ' The built-in key is decoded against the fixed temporary install name, so it must pass
        ' the same checks as a normal product key.
        Try
            '' decode licKey
            Dim tab As Hashtable = Me.decodeAppKey(Me.stringDeHide(Me.tempAppKey), Me.tempInstallName)
            '' search for exisitng templicence, decode and get daysRemaining
            Dim tabDaysRemaining As Integer = Me.searchTempLic
            ' A stored licence with more days left than the allowed duration is rejected.
            If tabDaysRemaining > tempDura Then Me.throwLicException("to big")
            '' return existing tempLic
            If tabDaysRemaining >= 0 Then
                tab.Add("licDaysToRun", tabDaysRemaining)
                Return tab
            End If
            '' create + store + decode tempLic
            Dim tempLic As String = Me.createTempLic(_startDate)
            ' Writes the same key to every place, so a later searchTempLic finds it in each and
            ' takes the smallest remaining count.
            Me.storeLicKey(tempLic, tempStorePlaces)
            tab.Add("licDaysToRun", Me.decodeTempLic(tempLic))
            Return tab
        Catch ex As Exception
            Me.throwLicException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes install name and key unchanged into
    ''' HKLM\Software\&lt;vendor&gt;\&lt;productName&gt;\&lt;licType number&gt;; nothing is
    ''' validated here, so call decodeAppKey first. Writing to HKLM needs administrative rights,
    ''' otherwise the registry call fails and is rethrown.
    ''' </summary>
    Public Function storeAppKey(ByVal _appKey As String, ByVal _installName As String) As Hashtable
        Try
            '' install lic
            Dim regKey As RegistryKey = Registry.LocalMachine
            ' CStr on the enum yields its number, e.g. "3" for ltHelp_v1, matching the path used
            ' by findAppKey and removeAppKey.
            Dim subKey As RegistryKey = regKey.CreateSubKey("Software\" & "CALRATOR\" & Me.productName & "\" & CStr(Me.licType))
            subKey.SetValue("InstallName", _installName)
            subKey.SetValue("Licence", _appKey)
        Catch ex As Exception
            Me.throwLicException(ex)
        End Try
    End Function

    Public Sub removeAppKey()
        Try
            Dim regKey As RegistryKey = Registry.LocalMachine
            Dim subKey As RegistryKey = regKey.CreateSubKey("Software\CALRATOR\" & Me.productName)
            ' CreateSubKey creates the product key if it is missing, so subKey is not Nothing
            ' here; deleting a licence-type subkey that does not exist raises an exception, which
            ' is rethrown.
            If Not subKey Is Nothing Then subKey.DeleteSubKeyTree(CStr(Me.licType))
        Catch ex As Exception
            Me.throwLicException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when no key is stored, else an array whose element 0 is the install name and
    ''' element 1 the licence key; element 2 is left empty.
    ''' </summary>
    Public Function findAppKey() As String()
        Dim returnArray(2) As String
        Try
            Dim regKey As RegistryKey = Registry.LocalMachine
            Dim subKey As RegistryKey = regKey.OpenSubKey("Software\" & "CALRATOR\" & Me.productName & "\" & CStr(Me.licType))
            If subKey Is Nothing Then Return Nothing
            ' If either value is missing, GetValue returns Nothing and ToString throws, which
            ' surfaces as a licence exception.
            returnArray(0) = subKey.GetValue("InstallName").ToString
            returnArray(1) = subKey.GetValue("Licence").ToString
        Catch ex As Exception
            Me.throwLicException(ex)
        End Try
        Return returnArray
    End Function

#End Region
#Region " tempLic "
    ''' <summary>
    ''' Layout of the temporary licence, rebuilt by fillTempLicTables on each use.
    ''' </summary>
    Dim tempLicConfig As New Hashtable

    Dim tempAppKey As String
    Dim tempDura As Integer
    ''' <summary>
    ''' 150 bits gives 30 code characters.
    ''' </summary>
    Dim tempKeySize As Integer = 150

    ''' <summary>
    ''' Install name the built-in temporary key must match through its name hash in licConfig.
    ''' </summary>
    Dim tempInstallName As String = "TemporaryLicence"
    ''' <summary>
    ''' Day zero for the start-day count; both createTempLic and decodeTempLic measure days from it,
    ''' so changing it shifts every stored temporary licence.
    ''' </summary>
    Dim tempBaseDate As Date = New Date(2003, 1, 1)

    ''' <summary>
    ''' 96-bit master repeated cyclically into tempXorMask, like xorMaskMaster for product keys.
    ''' </summary>
    Dim tempXorMaskMaster As New BitArray(New Integer() {305419896, -19088744, 335180313})
    Protected tempXorMask As BitArray
    ''
    ''   Set tempStorePlace
    ''
    Protected tempStorePlaces() As String = New String() {"RLMSoftware\TYdoc\1", "RCCSoftware\FldkxMgr\loc"}

    ''' <summary>
    ''' Rebuilds the temporary layout and mask and picks the built-in key and duration for licType,
    ''' so each temp-licence method calls it first and works on its own. Any licence type without a
    ''' built-in key throws.
    ''' </summary>
    Private Sub fillTempLicTables()
        ''
        '' init configuration table
        ''
        Me.tempLicConfig = New Hashtable
        ' Start day in bits 0-15, licence type 32-43, duration 48-55, key hash 64-79; the other
        ' bits stay random. There is no name hash item.
        Me.addCfgItem("h2", 64, 16, licCfgItem.itemType.itpKeyHash, Me.tempLicConfig)
        Me.addCfgItem("h3", 32, 12, licCfgItem.itemType.itpLicType, Me.tempLicConfig)
        Me.addCfgItem("std", 0, 16, licCfgItem.itemType.itpNumeric, Me.tempLicConfig)
        Me.addCfgItem("dur", 48, 8, licCfgItem.itemType.itpNumeric, Me.tempLicConfig)

        ' Bit i is master bit i mod 96, e.g. bit 130 uses master bit 34.
        Me.tempXorMask = New BitArray(Me.tempKeySize, False)
        For i As Integer = 0 To Me.tempKeySize - 1
            Me.tempXorMask(i) = tempXorMaskMaster(i Mod Me.tempXorMaskMaster.Length)
        Next
        ''
        ''   create + test tempAppKey
        ''
        Me.tempDura = 30
        ' The built-in keys are stored through stringHide and must go through stringDeHide before
        ' decoding.
        Select Case Me.licType
            Case licTypes.ltTester_v1
                Me.tempAppKey = "y1rmqä°6pg ä°e7moäZ qd8ä8>e>G"
            Case licTypes.ltTester_v2
                Me.tempAppKey = "y2- eä76pmdä -f78äm9Z71ä,r9qE"
                Me.tempDura = 21
            Case licTypes.ltHelp_v1
                Me.tempAppKey = "yyö°^äe6p§2ämpöp6än^m-nä1gyd "
            Case Else
                Throw New Exception("unknown lictype (fTLT)" & CInt(Me.licType))
        End Select

    End Sub

    ''' <summary>
    ''' Creates a temporary licence starting today.
    ''' </summary>
    Friend Function createTempLic() As String
        Return Me.createTempLic(Date.Today)
    End Function

    ''' <summary>
    ''' Builds random bits, writes start day, duration and licence type into their fields, clears
    ''' the key-hash field, hashes the hex form of that key into it, masks it with tempXorMask and
    ''' returns "#" plus the code characters without dashes.
    ''' </summary>
    Friend Function createTempLic(ByVal _today As Date) As String
        Me.fillTempLicTables()
        ' Random fill means two licences made on the same day still differ in their unused bits.
        Dim result As BitArray = Me.getBitKey(Me.tempKeySize, True)
        ''
        ''  createFill temp License
        ''
        Dim k, v As String  'key, value
        Dim vBit As BitArray
        Dim keyHash As String = ""
        Dim crHash As BitArray
        Dim keyHashCfg As licCfgItem = Nothing
        Dim i As licCfgItem  'item
        ' Hashtable order is not fixed, but the key hash is only added after the loop, so the
        ' order of fields does not matter.
        For Each k In Me.tempLicConfig.Keys
            i = DirectCast(Me.tempLicConfig.Item(k), licCfgItem)
            ''
            ''  + days since basedate  --  licensed days
            ''
            v = "0"

            If k.Equals("std") Then
                ' E.g. 10 days after the base date gives "10"; int2bit keeps only the low 16 bits.
                v = CStr(DateDiff(DateInterval.Day, Me.tempBaseDate, _today))
            ElseIf k.Equals("dur") Then
                v = CStr(Me.tempDura)
            ElseIf (i.type = licCfgItem.itemType.itpLicType) Then
                v = CStr(Me.licType)
            End If

            If (i.type = licCfgItem.itemType.itpNumeric) Or (i.type = licCfgItem.itemType.itpLicType) Then
                ' int2bit writes the low i.length bits, most significant first, e.g. licType 3 in
                ' 12 bits sets only the last two bits.
                vBit = Me.int2bit(CInt(v), i.length)
                result = Me.bitKeyMerge(result, vBit, i.pos)
            ElseIf (i.type = licCfgItem.itemType.itpKeyHash) Then
                '' delete used space for keyHash
                For j As Integer = 0 To i.length - 1
                    ' The hash field must be all zeros while hashing, because decodeBitKey zeroes
                    ' the same field before recomputing the hash.
                    result.Item(i.pos + j) = False
                Next
                ' Remembered so the hash can be placed after every other field is final.
                keyHashCfg = i
            Else
                Throw New Exception("illegal type (cTL)")
            End If
        Next
        ''
        ''  add keyHash
        ''
        keyHash = Me.bitKey2Hex(result)             '' create hexCode from key
        ' bitKey2Hex of 150 bits gives 38 hex digits; hash4String only accepts sizes 8 and 16.
        crHash = Me.hash4String(keyHash, keyHashCfg.length)       '' create hashValue
        result = Me.bitKeyMerge(result, crHash, keyHashCfg.pos)   '' add to key
        ' Masking comes last, so decoding must XOR with the same mask before any field is read.
        result = result.Xor(Me.tempXorMask)         '' eXor-CryptoMask
        ' bits2AppKey picks the encoding by keyType, so the temporary key uses the same 5-bit
        ' characters as the product key.
        Return "#" & Me.bits2AppKey(result).Replace("-", "")  '' return licKey
    End Function

    ''' <summary>
    ''' Returns the days left: start day + duration - days from base date to today. E.g. start 10,
    ''' duration 30, today at day 25 gives 15; 0 means the last day, and anything below 0 throws
    ''' "expired".
    ''' </summary>
    Protected Function decodeTempLic(ByVal _tempLic As String) As Integer
        Dim k, v As String  'key, value
        Dim errMsg As String = "-hhrG6h! rg21^6^y!h-8rmnr"
        ' Temporary keys are told apart from product keys by the leading "#".
        If Not (_tempLic.Substring(0, 1).Equals("#")) Then
            Throw New Exception(Me.stringDeHide(errMsg) & " (noT)")               '' not a temp lickey
        Else
            _tempLic = _tempLic.Substring(1)                    ''                delete #
        End If
        ' Fields come back as decimal strings for "std" and "dur" and as OK/WRONG strings for the
        ' checks.
        Dim t As Hashtable = Me.decodeTempLic2Hashtab(_tempLic)  ''   decode
        Dim std As Integer = 0
        Dim dura As Integer = 0
        ''
        '' test... if wrong ok --> return <0
        ''
        For Each k In t.Keys
            ' Every entry other than the two numbers must start with "OK"; a wrong licence type or
            ' key hash throws with the entry name.
            v = CStr(t.Item(k))
            If k.Equals("std") Then
                std = CInt(v)
            ElseIf k.Equals("dur") Then
                dura = CInt(v)
            ElseIf Not v.Substring(0, 2).Equals("OK") Then
                Throw New Exception(Me.stringDeHide(errMsg) & " (" & k & ")")
            End If
        Next
        ' A zero start day or duration means the key was not made by createTempLic, so it is
        ' rejected.
        If std <= 0 Or dura <= 0 Then Throw New Exception(Me.stringDeHide(errMsg) & " (0)")
        ''
        ''  calculate remaining days
        ''
        decodeTempLic = CInt(std + dura _
                             - DateDiff(DateInterval.Day, Me.tempBaseDate, Date.Today))
        ' An expired licence always throws, so callers never get a negative count from here.
        If decodeTempLic < 0 Then Throw New Exception(Me.stringDeHide(errMsg) & " (expired)")
    End Function

    Private Function decodeTempLic2Hashtab(ByVal _tempLic As String) As Hashtable
        Me.fillTempLicTables()
        '' convert to bitKey & xor-Mask
        Dim bitKey As BitArray = Me.appKey2bits(_tempLic)
        ' Needs the same 150-bit length as tempXorMask, i.e. 30 code characters.
        bitKey = bitKey.Xor(Me.tempXorMask)
        '' decode
        Dim tempLic As Hashtable = Me.decodeBitKey(bitKey, "not used", Me.tempLicConfig)
        Return tempLic
    End Function

    ''' <summary>
    ''' Reads the default value of "&lt;place path&gt;\x&lt;licType+123&gt;" in every store place
    ''' and returns the smallest remaining-day count, or -1 when no place has a key. A stored key
    ''' that fails to decode or has expired throws.
    ''' </summary>
    Private Function searchTempLic() As Integer
        '' search for existing tempLic... return Remaining days for 1 lic / -1 for no lic
        Me.fillTempLicTables()
        Dim count As Integer = 0
        Dim decodeResult As Integer
        Dim minDaysToRun As Integer = 9999

        ' Each place needs its "R" prefix and a known two-letter hive code, else the whole search
        ' throws.
        For Each place As String In Me.tempStorePlaces
            If place.Substring(0, 1).Equals("R") Then
                Dim regKey As RegistryKey
                Dim searchPath As Microsoft.Win32.RegistryKey
                If place.Substring(1, 2).Equals("LM") Then
                    regKey = Registry.LocalMachine
                ElseIf place.Substring(1, 2).Equals("CC") Then
                    regKey = Registry.CurrentConfig
                Else
                    Throw New Exception("illegal reg (sLK:" & place.Substring(1, 2) & ")")
                End If
                ' E.g. licType 3 looks up subkey "x126" under the place path.
                searchPath = regKey.OpenSubKey(place.Substring(3) & "\x" & CStr(CInt(Me.licType) + 123))
                If searchPath Is Nothing Then GoTo weiter
                ' The licence is stored as the key's default (unnamed) value.
                Dim licKey As String = CStr(searchPath.GetValue(""))
                If licKey Is Nothing Then GoTo weiter
                ' Throws on any bad or expired key, so one damaged copy makes the whole search
                ' fail.
                decodeResult = Me.decodeTempLic(licKey)
                count += 1
                If decodeResult < minDaysToRun Then minDaysToRun = decodeResult
            Else
                Throw New Exception("illegal place (sLK)")
            End If
weiter:
        Next
        ' count is 0 when no place held a key, and the caller then creates one.
        If count = 0 Then Return -1
        ' Skipped in practice, since decodeTempLic already throws for negative days.
        If minDaysToRun < 0 Then Throw New Exception("temp. licence expired")
        Return CInt(minDaysToRun)
    End Function

    ''' <summary>
    ''' Writes the key into every place, using the same path format as searchTempLic and creating
    ''' subkeys as needed; a malformed place throws after earlier places were already written.
    ''' </summary>
    Private Sub storeLicKey(ByVal _licKey As String, ByVal _places() As String)
        Dim place As String
        For Each place In _places
            If place.Substring(0, 1).Equals("R") Then
                Dim regKey As RegistryKey
                If place.Substring(1, 2).Equals("LM") Then
                    regKey = Registry.LocalMachine
                ElseIf place.Substring(1, 2).Equals("CC") Then
                    regKey = Registry.CurrentConfig
                Else
                    Throw New Exception("illegal reg (sLK:" & place.Substring(1, 2) & ")")
                End If
                ' The key goes into the default value, which searchTempLic reads back.
                Dim tempKey As RegistryKey = regKey.CreateSubKey(place.Substring(3) & "\x" & CStr(CInt(Me.licType) + 123))
                tempKey.SetValue("", _licKey)
            Else
                Throw New Exception("illegal place (sLK)")
            End If
        Next
    End Sub

#End Region
#Region " open: license key 2 struct & vis.versa "

    ''' <summary>
    ''' Stores the item under its lower-cased name; a second item with the same name makes
    ''' Hashtable.Add throw.
    ''' </summary>
    Private Sub addCfgItem(ByVal _name As String, ByVal _pos As Integer, ByVal _length As Integer, ByVal _type As licCfgItem.itemType, ByRef _confTab As Hashtable)
        _confTab.Add(_name.ToLower, New licCfgItem(_name, _pos, _length, _type))
    End Sub

    ''' <summary>
    ''' Checks licConfig: exactly one key hash, one name hash and one licence type, and no two items
    ''' sharing a bit. Items past keySize make the BitArray index throw.
    ''' </summary>
    Private Sub checkConfig()
        ''
        ''  1 lictype, one keyHash, one namehash, no other used space
        ''
        Dim pass1_keyHash As Boolean = False
        Dim pass1_ltype As Boolean = False
        Dim pass1_namehash As Boolean = False
        ' One flag per key bit, set as each item claims its range.
        Dim usedSpace As New BitArray(Me.keySize, False)
        For Each k As String In Me.licConfig.Keys
            Dim i As licCfgItem = DirectCast(Me.licConfig(k), licCfgItem)
            If i.type = licCfgItem.itemType.itpKeyHash Then
                If pass1_keyHash Then Throw New Exception("duplicate hash")
                pass1_keyHash = True
            End If
            If i.type = licCfgItem.itemType.itpNameHash Then
                If pass1_namehash Then Throw New Exception("duplicate hash")
                pass1_namehash = True
            End If
            If i.type = licCfgItem.itemType.itpLicType Then
                If pass1_ltype Then Throw New Exception("duplicate lt")
                pass1_ltype = True
            End If
            ' E.g. items at 64-79 and 70 would clash at bit 70 and throw "config overlap".
            For j As Integer = i.pos To i.pos + i.length - 1
                If usedSpace(j) Then Throw New Exception("config overlap: " & i.name)
                usedSpace(j) = True
            Next
        Next
        ' Each of the three mandatory items must be present.
        If Not pass1_keyHash Or Not pass1_ltype Or Not pass1_namehash Then Throw New Exception("Config consistency error")
    End Sub

#Region "  error handling "
    ''' <summary>
    ''' Raises a plain Exception with the given message.
    ''' </summary>
    Private Sub throwLicException(ByVal _msg As String)
        Throw New Exception(_msg)
    End Sub

    ''' <summary>
    ''' Rethrows only the message; the original type, inner exception and stack are not kept.
    ''' </summary>
    Private Sub throwLicException(ByVal _ex As Exception)
        Throw New Exception(_ex.Message)
    End Sub
#End Region
#Region "  bit key to security license key "
    ''' <summary>
    ''' Returns size random bits (keySize when size is 0 or less); each block of 16 bits comes from
    ''' one Rnd draw, read most significant first.
    ''' </summary>
    Protected Function getBitKey(ByVal _size As Integer, ByVal _random As Boolean) As BitArray
        '' check for unknown elements
        Dim size As Integer = CInt(IIf(_size > 0, _size, Me.keySize))
        Dim result As New BitArray(size, False)
        Dim randData As Integer
        '' first init with random
        For i As Integer = 0 To size - 1
            ' Rnd()*65535 truncated gives 0 to 65534.
            If (i Mod 16) = 0 Then randData = CInt(Int(Rnd() * 65535))
            ' Indexes 16-31 of intBitMask are bits 15 down to 0; a non-zero And counts as True.
            If (randData And intBitMask(16 + (i Mod 16))) Then result(i) = True
        Next
        Return result
    End Function
    ''' <summary>
    ''' Reads every configured field from the unmasked bits: booleans become "true"/"false",
    ''' numerics decimal strings, and licence type, name hash and key hash become "OK (hex)" or
    ''' "WRONG (hex)" under fixed names. Only the booleans and numerics keep their item names.
    ''' </summary>
    Protected Function decodeBitKey(ByVal _bitKey As BitArray, ByVal _installName As String, ByVal _checkTable As Hashtable) As Hashtable
        ' A Nothing table falls back to the product layout.
        If _checkTable Is Nothing Then _checkTable = Me.licConfig
        Dim result As New Hashtable
        ''
        ''  fill the values for used elements + create hash info (delete hash part from _bitKey)      
        ''
        Dim k As String
        Dim hash As BitArray
        Dim hashHex As String
        Dim hashL As Integer
        Dim hashV As Integer = 0
        Dim bitsWork As Integer
        ' The key-hash field is copied out and zeroed during the loop, but the hash is only
        ' computed after it, so iteration order does not matter.
        For Each k In _checkTable.Keys
            '' needed to be set. others seperately
            Dim i As licCfgItem = DirectCast(_checkTable.Item(k), licCfgItem)   '' get info
            If i.type = licCfgItem.itemType.itpBoolean Then
                If _bitKey(i.pos) Then
                    result.Add(k, "true")
                Else
                    result.Add(k, "false")
                End If
            ElseIf (i.type = licCfgItem.itemType.itpKeyHash) Or (i.type = licCfgItem.itemType.itpLicType) _
                    Or (i.type = licCfgItem.itemType.itpNameHash) Or (i.type = licCfgItem.itemType.itpNumeric) Then
                bitsWork = Me.bit2int(_bitKey, i.pos, i.length)
                If i.type = licCfgItem.itemType.itpNumeric Then
                    result.Add(k, bitsWork.ToString)
                ElseIf i.type = licCfgItem.itemType.itpKeyHash Then
                    hashV = bitsWork
                    hashL = i.length
                    ' Zeroes the hash field in the local copy, matching how createTempLic hashed
                    ' the key with that field cleared.
                    _bitKey = bitKeyMerge(_bitKey, New BitArray(i.length), i.pos)
                ElseIf i.type = licCfgItem.itemType.itpLicType Then
                    If bitsWork = CInt(Me.licType) Then
                        result.Add("lictype", "OK" & " (" & Hex(bitsWork) & ")")
                    Else
                        result.Add("lictype", "WRONG" & " (" & Hex(bitsWork) & ")")
                    End If
                ElseIf i.type = licCfgItem.itemType.itpNameHash Then
                    ' The install name is hashed to the same width and read back as an integer for
                    ' comparison.
                    If bitsWork = Me.bit2int(Me.hash4String(_installName, i.length), 0, i.length) Then
                        result.Add("namehash", "OK" & " (" & Hex(bitsWork) & ")")
                    Else
                        result.Add("namehash", "WRONG" & " (" & Hex(bitsWork) & ")")
                    End If
                End If
            Else : Throw New Exception("illegal itemtype (dbk)")
            End If
        Next

        ' If the table had no key-hash item, hashL stays 0 and hash4String throws.
        hashHex = Me.bitKey2Hex(_bitKey)                    '' hash of reduced key
        hash = hash4String(hashHex, hashL)
        ' Compares the stored hash with the hash of the key's hex form.
        If hashV = bit2int(hash, 0, hash.Length) Then
            result.Add("keyhash", "OK" & " (" & Hex(hashV) & ")")
        Else
            result.Add("keyhash", "WRONG" & " (" & Hex(hashV) & ")")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Turns every 4 bits into one hex digit, first bit most significant, e.g. 1,0,1,1 gives "B". A
    ''' short last group counts its missing bits as 0, so 125 bits give 32 digits.
    ''' </summary>
    Protected Function bitKey2Hex(ByVal _bitKey As BitArray) As String
        Dim r As String = ""

        ' Step 4 starts a new group; bit i is always present, the next three only when within
        ' length.
        For i As Integer = 0 To _bitKey.Length - 1 Step 4              ''  berechnet aus 4 Werten die hex info
            Dim t As Integer = 0
            If _bitKey.Length > i + 3 AndAlso _bitKey.Item(i + 3) Then t = t + 1
            If _bitKey.Length > i + 2 AndAlso _bitKey.Item(i + 2) Then t = t + 2
            If _bitKey.Length > i + 1 AndAlso _bitKey.Item(i + 1) Then t = t + 4
            If _bitKey.Item(i) Then t = t + 8
            r = r & Hex(t)
        Next
        Return r
    End Function

    ''' <summary>
    ''' Turns hex digits back into 4 bits each, first bit most significant, then cuts or zero-pads
    ''' the result to _nrBits.
    ''' </summary>
    Private Function hex2bitKey(ByVal _hex As String, ByVal _nrBits As Integer) As BitArray
        Dim t As String = _hex.ToUpper
        Dim d As New BitArray(_hex.Length * 4, False)
        For i As Integer = 0 To _hex.Length - 1
            Select Case t.Chars(i)
                Case "8"c, "9"c, "A"c, "B"c, "C"c, "D"c, "E"c, "F"c
                    d.Item(i * 4 + 0) = True
            End Select
            Select Case t.Chars(i)
                Case "4"c, "5"c, "6"c, "7"c, "C"c, "D"c, "E"c, "F"c
                    d.Item(i * 4 + 1) = True
            End Select
            Select Case t.Chars(i)
                Case "2"c, "3"c, "6"c, "7"c, "A"c, "B"c, "E"c, "F"c
                    d.Item(i * 4 + 2) = True
            End Select
            Select Case t.Chars(i)
                Case "1"c, "3"c, "5"c, "7"c, "9"c, "B"c, "D"c, "F"c
                    d.Item(i * 4 + 3) = True
            End Select
        Next
        Dim result As New BitArray(_nrBits, False)
        For i As Integer = 0 To _nrBits - 1
            If i < d.Length Then result.Item(i) = d.Item(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns a copy of the main bits with the part written from _pos; the inputs are not changed.
    ''' A part running past the end throws.
    ''' </summary>
    Protected Function bitKeyMerge(ByVal _bitKeyMain As BitArray, ByVal _bitKeyPart As BitArray, ByVal _pos As Integer) As BitArray
        ' for hash storage special info etc.
        Dim t As New BitArray(_bitKeyMain.Length, False)
        For i As Integer = 0 To _bitKeyMain.Length - 1         ''    copy main part to workent
            t.Item(i) = _bitKeyMain.Item(i)
        Next
        For i As Integer = 0 To _bitKeyPart.Length - 1         ''    copy part to position
            ' Overwrites, so bits already set at those positions are replaced.
            t.Item(_pos + i) = _bitKeyPart.Item(i)
        Next
        Return t
    End Function

    ''' <summary>
    ''' Only 8- and 16-bit hashes are supported, the widths licCfgItem allows for hash items.
    ''' </summary>
    Protected Function hash4String(ByVal _string As String, ByVal _hashSize As Integer) As BitArray
        Select Case _hashSize
            Case 8
                Return Me.hash4String_8(_string)
            Case 16
                Return Me.hash4String_16(_string)
            Case Else
                Throw New Exception("illegal htype")
        End Select
    End Function

    ''' <summary>
    ''' Folds the four bytes of String.GetHashCode into one by XOR, so the result depends on that
    ''' runtime hash. E.g. &amp;H12345678 gives &amp;H12 Xor &amp;H34 Xor &amp;H56 Xor &amp;H78 =
    ''' &amp;H08.
    ''' </summary>
    Private Function hash4String_8(ByVal _string As String) As BitArray
        Dim t, t1, t2, t3, t4 As Integer
        t = _string.GetHashCode()
        t1 = &HFF000000
        t2 = &HFF0000
        t3 = &HFF00
        t4 = &HFF
        ' A logical shift is used so a negative hash code still yields a byte from 0 to 255.
        t1 = bitShiftRightInInt((t And t1), 3 * 8)
        t2 = bitShiftRightInInt((t And t2), 2 * 8)
        t3 = bitShiftRightInInt((t And t3), 1 * 8)
        t4 = (t And t4)
        ' XOR of four values in 0-255 stays in 0-255, so int2bit with 8 bits loses nothing.
        Dim u As Integer = t1 Xor t2 Xor t3 Xor t4
        hash4String_8 = Me.int2bit(u, 8)
    End Function

    ''' <summary>
    ''' XORs the high and low 16-bit halves of the hash code, e.g. &amp;H12345678 gives &amp;H1234
    ''' Xor &amp;H5678 = &amp;H444C.
    ''' </summary>
    Private Function hash4String_16(ByVal _string As String) As BitArray
        Dim t, t1, t2 As Integer
        t = _string.GetHashCode()
        t1 = &HFFFF0000
        t2 = &HFFFF
        t1 = bitShiftRightInInt((t And t1), 2 * 8)
        t2 = (t And t2)
        ' Both halves are in 0-65535, so the 16-bit result is exact.
        Dim u As Integer = t1 Xor t2
        hash4String_16 = Me.int2bit(u, 16)
    End Function


    ''' <summary>
    ''' Only the 5-bit encoding exists; any other key type throws.
    ''' </summary>
    Protected Function bits2AppKey(ByVal _bitArr As BitArray) As String
        ''
        ''    translates bit-array to application key using codeTabs
        ''
        Select Case Me.keyType
            Case keyTypes.kt5parts5bytes5bits
                bits2AppKey = Me.bits2AppKey_5_5_5(_bitArr)
            Case Else
                Throw New Exception("illegal keytype (b2ak)")
        End Select
    End Function
    ''' <summary>
    ''' Each 5 bits, first bit most significant, pick one character from code5bit, e.g. 0,0,0,1,1
    ''' gives index 3. The bit count must be a multiple of 5, as 125 and 150 are.
    ''' </summary>
    Private Function bits2AppKey_5_5_5(ByVal _bitArr As BitArray) As String
        Dim t As String = ""

        For i As Integer = 0 To _bitArr.Length - 1 Step 5
            ' A dash goes before every 25-bit boundary after the first, i.e. every five
            ' characters.
            If Not (i = 0) And (i Mod 25) = 0 Then t = t & "-"
            Dim u As Integer = 0
            ' Builds the 5-bit value by shifting left and adding each bit.
            For j As Integer = 0 To 4
                u = u * 2
                If _bitArr(i + j) Then u = u + 1
            Next
            t = t & Me.code5bit(u)
        Next
        Return t
    End Function

    ''' <summary>
    ''' Inverse of bits2AppKey; again only the 5-bit encoding is handled.
    ''' </summary>
    Protected Function appKey2bits(ByVal _key As String) As BitArray
        ''
        ''    translates application key  to bit-array using codeTabs
        ''
        Select Case Me.keyType
            Case keyTypes.kt5parts5bytes5bits
                Return Me.appKey2bits_5_5_5(_key)
            Case Else
                Throw New Exception("illegal keytype (ak2b)")
        End Select
    End Function
    ''' <summary>
    ''' Maps each character to the 5-bit binary string of its index in code5bit, e.g. index 3
    ''' becomes "00011", joins these, and turns the string into bits. Case is ignored, dashes are
    ''' skipped and any other unknown character throws.
    ''' </summary>
    Private Function appKey2bits_5_5_5(ByVal _key As String) As BitArray
        ' split in to single chars and translate
        ' n bits according to codeTab 
        Dim workString As String
        Dim t As New Hashtable
        ' The lookup table is rebuilt on each call from code5bit, so both directions always use
        ' the same table.
        For i As Integer = 0 To Me.code5bit.Length - 1
            Dim d As String = ""
            Dim u As Integer = i
            For j As Integer = 1 To 5
                d = IIf((u And 1) <> 0, "1", "0") & d
                u = u \ 2
            Next
            t.Add(Me.code5bit(i).ToLower, d)
        Next
        workString = ""
        For i As Integer = 0 To _key.Length - 1
            Dim [char] As String = _key.Substring(i, 1).ToLower
            ' Dashes carry no bits, so a key may be grouped any way or not at all.
            If Not ([char].Equals("-")) Then
                If t.Item([char]) Is Nothing Then
                    Throw New Exception("illegal key (c)")
                Else
                    workString = workString & t.Item([char])
                End If
            End If
        Next
        Dim result As New BitArray(workString.Length, False)
        For i As Integer = 0 To workString.Length - 1
            If workString.Substring(i, 1).Equals("1") Then result.Item(i) = True
        Next
        Return result
    End Function
#End Region
#Region "  int 2 bit / bit shift / xor-mask "
    ''' <summary>
    ''' Reads _length bits from _pos, most significant first, into the low bits of the result. E.g.
    ''' 0,1,0,1 with length 4 gives 5; with length 32 a set first bit makes the result negative.
    ''' </summary>
    Protected Function bit2int(ByVal _bits As BitArray, ByVal _pos As Integer, ByVal _length As Integer) As Integer
        Dim result As Integer = 0
        If _length > 32 Or _length < 1 Then Throw New Exception("length (b2i)")
        For i As Integer = 0 To _length - 1
            ' Index 32-_length+i selects the bit from the top of a _length-bit number.
            If _bits.Item(_pos + i) Then result = result Or Me.intBitMask(32 - _length + i)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Inverse of bit2int: writes the low _length bits of _int, most significant first; higher bits
    ''' are dropped, e.g. 70000 in 16 bits keeps 70000-65536 = 4464.
    ''' </summary>
    Protected Function int2bit(ByVal _int As Integer, ByVal _length As Integer) As BitArray
        '' convert int to bitArr
        Dim result As New BitArray(_length, False)
        If _length > 32 Or _length < 1 Then Throw New Exception("length (i2b)")
        For i As Integer = 0 To _length - 1
            ' Same index scheme as bit2int, so the two round-trip for values that fit.
            If (_int And Me.intBitMask(32 - _length + i)) <> 0 Then result.Item(i) = True
        Next
        Return result
    End Function
    ''' <summary>
    ''' Moves bits down by _bitCount and fills with zeros from the left, unlike VB's &gt;&gt; on
    ''' Integer, which copies the sign bit. E.g. &amp;HFF000000 shifted by 24 gives &amp;HFF, not
    ''' -1.
    ''' </summary>
    Protected Function bitShiftRightInInt(ByVal _int As Integer, ByVal _bitCount As Integer) As Integer
        ''
        ''   shift integer with bits
        ''
        '' fill with 0 on the left
        bitShiftRightInInt = 0

        '' take bits that remains and place on new position to return
        For i As Integer = 0 To 31 - _bitCount
            ' intBitMask(i) is bit 31-i, so moving to index i+_bitCount moves the bit _bitCount
            ' places lower.
            If (_int And Me.intBitMask(i)) <> 0 Then bitShiftRightInInt = bitShiftRightInInt Or Me.intBitMask(i + _bitCount)
        Next

    End Function

#End Region
#Region "  hide / dehide strings "
    ''' <summary>
    ''' Swaps each character for the one at the same position in hideTabHide; characters not in
    ''' hideTabOrig pass through. stringDeHide undoes it, and the two tables must be the same length
    ''' with no character repeated, or Hashtable.Add throws.
    ''' </summary>
    Protected Function stringHide(ByVal _in As String) As String
        Dim trans As New Hashtable
        For i As Integer = 0 To Me.hideTabOrig.Length - 1
            trans.Add(Me.hideTabOrig.Substring(i, 1), Me.hideTabHide.Substring(i, 1))
        Next
        stringHide = ""
        For i As Integer = 0 To _in.Length - 1
            Dim work As String = CStr(trans.Item(_in.Substring(i, 1)))
            If work Is Nothing Then
                stringHide = stringHide & _in.Substring(i, 1)
            Else
                stringHide = stringHide & trans.Item(_in.Substring(i, 1))
            End If
        Next
    End Function
    ''' <summary>
    ''' Reverse lookup built from the same tables, so stringDeHide(stringHide(s)) returns s for
    ''' characters in the tables.
    ''' </summary>
    Protected Function stringDeHide(ByVal _in As String) As String
        Dim trans As New Hashtable
        For i As Integer = 0 To Me.hideTabOrig.Length - 1
            trans.Add(Me.hideTabHide.Substring(i, 1), Me.hideTabOrig.Substring(i, 1))
        Next
        stringDeHide = ""
        For i As Integer = 0 To _in.Length - 1
            Dim work As String = CStr(trans.Item(_in.Substring(i, 1)))
            If work Is Nothing Then
                stringDeHide = stringDeHide & _in.Substring(i, 1)
            Else
                stringDeHide = stringDeHide & trans.Item(_in.Substring(i, 1))
            End If
        Next
    End Function

    ''' <summary>
    ''' Position-for-position pair with hideTabHide; changing either breaks every stored hidden
    ''' string, including the built-in temporary keys and error texts.
    ''' </summary>
    Dim hideTabOrig As String = "01 23^°!§$%&/()=?#'+*abc4567mnopqrstuWXYZövwzABCDEFGHI89de_fgJKLMNOPQRSTUVäüÖÄÜ<>-.,hijkl;:"
    Dim xxx As String = "-.weir§$"
    Dim hideTabHide As String = "0°!§$%&/()=?#'+*abc456789defgm123^n otuWXYZövwzAJKÄBCDEpqrsFGHIÜ<LMNOPQRjkl;:STUVäüÖ>-.,hi_"
#End Region

    Private Sub someTests()

    End Sub

#Region "  class licCfgItem "
    ''' <summary>
    ''' One field of a key layout: a name, first bit position, bit length and how its value is read.
    ''' </summary>
    Protected Class licCfgItem
        Friend Enum itemType
            itpBoolean = 1
            itpNumeric = 2
            itpNameHash = 3
            itpKeyHash = 4
            itpLicType = 5
        End Enum
        Friend name As String
        Friend pos As Integer
        Friend length As Integer
        Friend type As itemType
        ''' <summary>
        ''' Enforces the width rules the rest of the class relies on: booleans 1 bit, hashes 8 or 16
        ''' bits, licence type 12 bits at bit 32, nothing wider than 32 bits, which is the limit of
        ''' bit2int.
        ''' </summary>
        Friend Sub New(ByVal _name As String, ByVal _pos As Integer, ByVal _length As Integer, ByVal _type As itemType)
            name = _name
            pos = _pos
            type = _type
            Me.length = _length
            ''
            ''  parameter closed ?
            ''
            If (_type = itemType.itpBoolean And Not (_length = 1)) _
                    Or (Not (_type = itemType.itpBoolean) And _length < 1) _
                Or ((_type = itemType.itpKeyHash Or _type = itemType.itpNameHash) And Not (_length = 8) And Not (_length = 16)) _
                Or (_type = itemType.itpLicType And Not (_length = 12)) _
                Or (_length > 32) Then
                Throw New Exception("Illegal param for config-item:" & _name & "/" & CStr(_pos) & "/" & CStr(_length) & "/" & CStr(_type))

            End If

            ''
            ''  lictype in upper bit ?
            ''
            If (_type = itemType.itpLicType And Not (_pos = 32)) Then
                ' The licence type is always at bit 32, in both the product and temporary layouts.
                Throw New Exception("Illegal param for config-item:" & _name & "/" & CStr(_pos) & "/" & CStr(_length) & "/" & CStr(_type))
            End If

        End Sub
    End Class
#End Region
#End Region

End Class
