' Loads configuration from XML text, validates it against a schema built in code, and turns each
' ConfigValue element into a Hashtable entry keyed by "name#item". The text comes from a file on
' disk or from a resource embedded in the executing assembly, and is read by readFile.
' getXmlConfigFromString then creates a validating reader that uses the createSchema schema and
' passes it to getValues, which fills the module-level table. The module fields carry parsing
' state between reader events and between calls. The table handed back is therefore the module's
' own instance, and a later load clears it. Errors are passed to AbortApp.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography



Module modConfigXml

    'declare some variables
    Private configTable As New Hashtable
    ''' <summary>
    ''' key, item and value collect the attributes and text of the current element. They are reset
    ''' at each end tag so that one element's data does not carry into the next.
    ''' </summary>
    Private key As String = ""
    Private item As String = ""
    Private value As String = ""
    ''' <summary>
    ''' getXmlConfigFromString opens and closes this reader, and getValues reads from it.
    ''' </summary>
    Private reader As XmlValidatingReader = Nothing
    ''' <summary>
    ''' ValidationCallBack sets this to False, and getValues resets it to True at the start of every
    ''' parse. The getXmlConfig functions check it to decide between the filled table and a new
    ''' empty one.
    ''' </summary>
    Private m_success As Boolean = True
    ''' <summary>
    ''' Collects the text that readFile returns.
    ''' </summary>
    Private input As String

    ''' <summary>
    ''' Receives the errors raised while createSchema compiles the schema. It marks the load as
    ''' failed and passes the exception to AbortApp.
    ''' </summary>
    Public Sub ValidationCallBack(ByVal sender As Object, _
    ByVal args As ValidationEventArgs)
        m_success = False
        AbortApp(args.Exception, "#errConfigXmlValidation", "Schema" & vbNewLine & args.Exception.Message, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Function getXmlConfigFromFile(ByVal _filename As String) As Hashtable
        ' The file name only serves as the source label in error messages. The parsed entries land
        ' in configTable.
        getXmlConfigFromString(readFile(_filename, False), _filename)
        If m_success = True Then
            Return configTable
        Else
            Return New Hashtable
        End If
    End Function

    Public Function getXmlConfigFromAssembly(ByVal _filename As String) As Hashtable
        ' Works like getXmlConfigFromFile, but _filename must be the name of a manifest resource
        ' of the executing assembly.
        getXmlConfigFromString(readFile(_filename, True), "Internal Config")
        If m_success = True Then
            Return configTable
        Else
            Return New Hashtable
        End If
    End Function

    Public Function getXmlConfigFromString(ByVal _xmlString As String, ByVal _sourceForError As String) As Hashtable
        Dim context As XmlParserContext
        Dim ntXML As NameTable = New NameTable
        Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(ntXML)
        ' Maps the empty prefix to the empty namespace so that unprefixed element names match the
        ' schema, which has no target namespace.
        nsmgr.AddNamespace("", "")
        context = New XmlParserContext(Nothing, nsmgr, Nothing, XmlSpace.None)
        Try
            ' Parses the string as an element fragment in the context above, rather than as a
            ' complete document.
            reader = New XmlValidatingReader(_xmlString, XmlNodeType.Element, context)
            ' With no resolver set, no external entities or schemas are fetched while reading.
            reader.XmlResolver = Nothing
            reader.Schemas.Add(createSchema)
            ' The reader has no ValidationEventHandler. A validation error in the content is
            ' therefore thrown as an exception and handled by the Catch below.
            reader.ValidationType = ValidationType.Schema
            getValues(reader)
        Catch ex As Exception
            AbortApp(ex, "#errConfigXmlValidation", _sourceForError & vbNewLine & ex.Message, Nothing, Nothing, Nothing, Nothing)
        Finally
            ' Closing the reader in Finally releases it whether the parse succeeded or threw.
            If Not reader Is Nothing Then
                reader.Close()
            End If
        End Try
        If m_success = True Then
            ' Callers get configTable itself, not a copy, so the next load clears the entries they
            ' hold.
            Return configTable
        Else
            Return New Hashtable
        End If
    End Function

    ''' <summary>
    ''' Builds each key from the lowercased name and the lowercased, trimmed item, joined by "#".
    ''' For example, name="Port" item=" A " with text "80" is stored under "port#a" with value "80".
    ''' Without an item attribute the key becomes "port#".
    ''' </summary>
    Public Sub getValues(ByVal myReader As XmlValidatingReader)
        m_success = True
        Dim nodeType As XmlNodeType
        ' Clearing first makes each load replace the entries of the previous one rather than add
        ' to them.
        configTable.Clear()
        Do While reader.Read
            'Get the Node Type
            nodeType = reader.NodeType
            'check the node type
            Select Case nodeType
                Case XmlNodeType.Element
                    'in this case we have an configuration-tag
                    If reader.HasAttributes Then
                        ' Any attribute other than name and item is ignored.
                        Do While reader.MoveToNextAttribute()
                            'get the attribute Object-Name
                            If reader.Name.Equals("name") Then key = reader.Value.ToLower
                            'get the attribute item
                            If reader.Name.Equals("item") Then item = reader.Value.ToLower.Trim
                        Loop
                    End If
                Case XmlNodeType.Text
                    ' The text is kept exactly as read, with no change of case and no trimming.
                    value = reader.Value
                Case XmlNodeType.EndElement
                    ' The first element with a given key wins, and later duplicates are dropped.
                    ' An end tag with an empty key adds nothing. This covers the root's closing
                    ' tag, because key was reset at the last ConfigValue end tag.
                    If (configTable.ContainsKey(key & "#" & item) = False) AndAlso Not key.Equals("") Then
                        Dim configValue As New XmlValues(key, item, value)
                        configTable.Add(key & "#" & item, configValue)
                    End If
                    value = ""
                    key = ""
                    item = ""
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The root calratorConfig holds zero or more ConfigValue elements. Each one has string
    ''' content, a required name and an optional item.
    ''' </summary>
    Private Function createSchema() As XmlSchema
        'create an valid XMLSchema for the Configfile
        Dim schema As XmlSchema = New XmlSchema()

        Dim calratorConfigElement As XmlSchemaElement = New XmlSchemaElement()
        schema.Items.Add(calratorConfigElement)
        calratorConfigElement.Name = "calratorConfig"

        Dim calratorConfigCT As XmlSchemaComplexType = New XmlSchemaComplexType()
        calratorConfigElement.SchemaType = calratorConfigCT

        Dim calratorConfigSeq As XmlSchemaSequence = New XmlSchemaSequence()
        calratorConfigCT.Particle = calratorConfigSeq
        calratorConfigSeq.MinOccurs = New [Decimal](0)
        calratorConfigSeq.MaxOccursString = "unbounded"

        Dim ConfigValueElement As XmlSchemaElement = New XmlSchemaElement()
        calratorConfigSeq.Items.Add(ConfigValueElement)
        ConfigValueElement.Name = "ConfigValue"
        ' Refers to the named type by an unqualified name. This resolves because the schema has no
        ' target namespace.
        ConfigValueElement.SchemaTypeName = New XmlQualifiedName("ConfigValueType")

        Dim ConfigValueTypeCT As XmlSchemaComplexType = New XmlSchemaComplexType()
        schema.Items.Add(ConfigValueTypeCT)
        ConfigValueTypeCT.Name = "ConfigValueType"

        Dim ConfigValueSC As XmlSchemaSimpleContent = New XmlSchemaSimpleContent()
        Dim ConfigValueSCE As XmlSchemaSimpleContentExtension = New XmlSchemaSimpleContentExtension()
        ' Extending xs:string as simple content lets the element hold text and still carry
        ' attributes.
        ConfigValueSCE.BaseTypeName = New XmlQualifiedName("string", "http://www.w3.org/2001/XMLSchema")

        Dim ConfigValueAttribName As XmlSchemaAttribute = New XmlSchemaAttribute()
        ConfigValueAttribName.Name = "name"
        ConfigValueAttribName.SchemaTypeName = New XmlQualifiedName("string", "http://www.w3.org/2001/XMLSchema")
        ConfigValueAttribName.Use = XmlSchemaUse.Required

        Dim ConfigValueAttribItem As XmlSchemaAttribute = New XmlSchemaAttribute()
        ConfigValueAttribItem.Name = "item"
        ConfigValueAttribItem.SchemaTypeName = New XmlQualifiedName("string", "http://www.w3.org/2001/XMLSchema")

        ConfigValueSCE.Attributes.Add(ConfigValueAttribName)
        ConfigValueSCE.Attributes.Add(ConfigValueAttribItem)
        ConfigValueSC.Content = ConfigValueSCE
        ConfigValueTypeCT.ContentModel = ConfigValueSC

        ' Compile must run after every item has been added, so that the ConfigValueType reference
        ' resolves. Compile errors go to ValidationCallBack.
        schema.Compile(New ValidationEventHandler(AddressOf ValidationCallBack))

        Return schema
    End Function

    ''' <summary>
    ''' Joins the lines without line breaks, so line endings disappear from the returned text. A
    ''' missing disk file yields "" instead of an error. The resource branch makes no such check
    ''' before opening the stream.
    ''' </summary>
    Public Function readFile(ByVal _fileName As String, ByVal openAssem As Boolean) As String
        input = ""
        Dim reader As StreamReader
        Dim xmlString As String
        If openAssem = False Then
            If System.IO.File.Exists(_fileName) = False Then Return ""
            reader = System.IO.File.OpenText(_fileName)
        Else
            Dim myAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
            reader = New StreamReader(myAssembly.GetManifestResourceStream(_fileName))
        End If
        xmlString = reader.ReadLine
        Do Until xmlString Is Nothing
            input += xmlString
            xmlString = reader.ReadLine
        Loop
        reader.Close()
        Return input
    End Function

    Private Function decryptFile()

    End Function
    Private Function encryptFile(ByVal inName As String, ByVal outName As String, ByVal rijnKey As Byte(), ByVal rijnIV As Byte())
        Dim inFs As FileStream = New FileStream(inName, FileMode.Open, FileAccess.Read)
        Dim outFs As FileStream = New FileStream(outName, FileMode.OpenOrCreate, FileAccess.Write)
        outFs.SetLength(0)
        Dim buffer(100) As Byte 'The buffer size is set to 100
        Dim bytesRead As Integer
        Dim bytesProcessed As Long = 0 'Holds the total of bytes processed
        Dim bytesIn As Long = inFs.Length 'This is the total number of bytes to be processed
        'This is our SymmetricAlgorithm instance
        Dim alg As SymmetricAlgorithm = SymmetricAlgorithm.Create()
        Dim encStream As CryptoStream = New CryptoStream(outFs, alg.CreateEncryptor(rijnKey, rijnIV), CryptoStreamMode.Write)
        Console.WriteLine("Encrypting...")
        Do While bytesProcessed < bytesIn
            bytesRead = inFs.Read(buffer, 0, 100)
            encStream.Write(buffer, 0, bytesRead)
            bytesProcessed = CInt(bytesProcessed + bytesRead)
            Console.WriteLine("{0} bytes processed", bytesProcessed)
        Loop
        encStream.Close()
        outFs.Close()
        inFs.Close()

    End Function
    Private Sub testValues()
        'create a Filestream to be read
        Dim filename As String = "D:\VBTmp\Config.XML"
        Dim shortFileName As String = "Config.Xml"

        getXmlConfigFromString("<?xml version='1.0'?><calratorConfig><ConfigValue name=""xxx"" item=""yyy"">myString-y</ConfigValue><ConfigValue name=""xx1"" item=""aaa"">myString-a</ConfigValue></calratorConfig>", "Test")
        configTable = New Hashtable
        Console.ReadLine()
        Console.ReadLine()
    End Sub


    ''' <summary>
    ''' Holds one table entry: the key and item as getValues lowercased them, and the element's text
    ''' unchanged.
    ''' </summary>
    Public Class XmlValues

        Friend valueKey As String = ""
        Friend valueItem As String = ""
        Friend value As String = ""

        Friend Sub New(ByVal _key As String, ByVal _item As String, ByVal _value As String)
            valueKey = _key
            valueItem = _item
            value = _value
        End Sub
    End Class

End Module
