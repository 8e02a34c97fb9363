Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Xml.Schema

''' <summary>
''' Shared helpers of the library: the settings every request sends, hashing and the token,
''' XML, the grid's error rows, the schema checks and the viewer windows.
''' </summary>
Public Class Utils
    ''' <summary>
    ''' The header object every request sends. It is replaced as a whole by initUSer and is shared
    ''' by all callers in the assembly, so Initparams must run before the first request.
    ''' </summary>
    Friend Shared user As New UserHeaderType
    Friend Shared software As New SoftwareType
    ''' <summary>
    ''' Initparams copies this from the loaded settings, together with exchangeKey and BaseURL.
    ''' </summary>
    Friend Shared signKey As String = String.Empty
    Friend Shared exchangeKey As String = String.Empty
    Friend Shared BaseURL As String = String.Empty

    Public Const History As String =
        "OnlineSzamla könyvtár 2.50 (2020.05.31), NAV Online Számla API 2.0" & vbCrLf &
        "Műveletek: tokenExchange, manageInvoice, manageAnnulment, queryTransactionStatus, queryTransactionList," & vbCrLf &
        "queryInvoiceData, queryInvoiceCheck, queryInvoiceDigest, queryInvoiceChainDigest, queryTaxpayer"

    ''' <summary>Applies the loaded settings: service, keys, software data and the user.</summary>
    Public Shared Sub Initparams()
        ' Reads AppSettings.Current once, so every field below comes from the same settings
        ' object.
        Dim s As AppSettings = AppSettings.Current
        BaseURL = s.BaseURL
        signKey = s.SignKey
        exchangeKey = s.ExchangeKey
        software = New SoftwareType With {
            .softwareId = s.SoftwareId, .softwareName = s.SoftwareName, .softwareOperation = s.SoftwareOperation,
            .softwareMainVersion = s.SoftwareMainVersion, .softwareDevName = s.SoftwareDevName,
            .softwareDevContact = s.SoftwareDevContact, .softwareDevCountryCode = s.SoftwareDevCountryCode,
            .softwareDevTaxNumber = s.SoftwareDevTaxNumber}
        ' Runs last. initUSer reads AppSettings.Current again, so calling it alone refreshes only
        ' the login, password hash and tax number.
        initUSer()
    End Sub

    ''' <summary>The user every request sends: login, SHA-512 password hash and tax number.</summary>
    Public Shared Sub initUSer()
        Dim s As AppSettings = AppSettings.Current
        ' The password hash is uppercase hex SHA-512 of the UTF-8 password. A password of Nothing
        ' is hashed as an empty string by Sha512.
        user = New UserHeaderType With {
            .login = s.Login,
            .passwordHash = New CryptoType With {.cryptoType = "SHA-512", .Value = Sha512(s.Password)},
            .taxNumber = s.TaxNumber}
    End Sub

    Public Shared ReadOnly Property testToolUsing As Boolean
        Get
            ' Read from the settings on every get, unlike the keys, which are copied only when
            ' Initparams runs.
            Return AppSettings.Current.TestToolUsing
        End Get
    End Property

    ''' <summary>Edits the settings in a dialog and saves them on OK; Cancel leaves them as they were.</summary>
    Public Shared Sub Settings(ByVal s As AppSettings)
        ' A round trip through XmlSerializer gives a separate object. The PropertyGrid edits only
        ' that copy, so s is untouched until OK.
        Dim copy As AppSettings = FromXml(Of AppSettings)(ToXml(s))
        Using frm As New Form With {.Text = "Beállítások", .Width = 500, .Height = 600, .StartPosition = FormStartPosition.CenterParent}
            ' OK is the only button. Closing the window any other way makes ShowDialog return
            ' Cancel, so nothing is copied or saved.
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            frm.Controls.Add(New PropertyGrid With {.SelectedObject = copy, .Dock = DockStyle.Fill})
            frm.Controls.Add(ok)
            ' AcceptButton lets Enter confirm the dialog as well.
            frm.AcceptButton = ok
            If frm.ShowDialog() = DialogResult.OK Then
                ' Writes the values back into s itself, property by property, so anyone holding
                ' the same settings object sees the change. Read-only properties are skipped
                ' because SetValue on them would throw.
                For Each p As PropertyInfo In GetType(AppSettings).GetProperties().Where(Function(x) x.CanWrite)
                    p.SetValue(s, p.GetValue(copy))
                Next
                ' The settings are saved only after every property has been copied back.
                s.Save()
            End If
        End Using
    End Sub

    Public Shared Function Sha512(ByVal value As String) As String
        Using h As HashAlgorithm = New SHA512Managed()
            ' Returns 128 hex characters for the 64-byte digest. Nothing is hashed as the empty
            ' string.
            Return Hex(h.ComputeHash(Text.Encoding.UTF8.GetBytes(If(value, ""))))
        End Using
    End Function

    ''' <summary>
    ''' SHA3-512 from BouncyCastle. Unlike Sha512, a value of Nothing is not replaced, so GetBytes
    ''' throws.
    ''' </summary>
    Public Shared Function Sha3(ByVal value As String) As String
        Dim digest As New Org.BouncyCastle.Crypto.Digests.Sha3Digest(512)
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes(value)
        ' VB array bounds give the upper index, hence the -1. For 512 bits the size is 64 bytes.
        Dim result(digest.GetDigestSize() - 1) As Byte
        digest.BlockUpdate(data, 0, data.Length)
        digest.DoFinal(result, 0)
        Return Hex(result)
    End Function

    Private Shared Function Hex(ByVal bytes As Byte()) As String
        ' BitConverter gives uppercase pairs joined by dashes; removing the dashes turns bytes
        ' {10, 27} into "0A1B".
        Return BitConverter.ToString(bytes).Replace("-", "")
    End Function

    ''' <summary>
    ''' SHA3-512 of requestId, the UTC timestamp as yyyyMMddHHmmss and the sign key, followed by
    ''' the item hashes of a manage call.
    ''' </summary>
    Public Shared Function RequestSignature(ByVal requestId As String, ByVal timestamp As DateTime, ByVal key As String, ByVal items As IEnumerable(Of String)) As String
        ' The parts are joined with no separators. A timestamp of 2020-05-31 14:03:07 adds
        ' "20200531140307". ToString does not convert the time, so the caller must pass it already
        ' in UTC. An empty items sequence adds nothing, which is the case for query calls.
        Return Sha3(requestId & timestamp.ToString("yyyyMMddHHmmss") & key & String.Concat(items))
    End Function

    ''' <summary>AES-128 ECB with PKCS7 padding, keyed with the exchange key's 16 bytes.</summary>
    Public Shared Function TokenCipher(ByVal key As String) As Aes
        Dim aes As Aes = Aes.Create()
        ' ECB uses no IV, so the key alone decides the result, and encryption and decryption only
        ' have to agree on it.
        aes.Mode = CipherMode.ECB
        aes.Padding = PaddingMode.PKCS7
        ' The Key setter accepts only 16, 24 or 32 bytes, so a key of another length throws here.
        ' ASCII turns each non-ASCII character into one "?" byte.
        aes.Key = Text.Encoding.ASCII.GetBytes(key)
        Return aes
    End Function

    Public Shared Function DecodeToken(ByVal encoded As Byte(), ByVal key As String) As String
        ' Both the cipher and the decryptor are disposed. TransformFinalBlock strips the PKCS7
        ' padding, and a wrong key usually fails there with a CryptographicException.
        Using aes As Aes = TokenCipher(key), dec As ICryptoTransform = aes.CreateDecryptor()
            Return Text.Encoding.UTF8.GetString(dec.TransformFinalBlock(encoded, 0, encoded.Length))
        End Using
    End Function

    Public Shared Function ToXml(ByVal obj As Object) As String
        Dim ns As New XmlSerializerNamespaces()
        ' Elements in the API namespace are written without a prefix and those in COMMON with
        ' "common", instead of prefixes the serializer would generate.
        ns.Add("", API)
        ns.Add("common", COMMON)
        ' A plain StringWriter reports UTF-16, and the serializer writes the writer's encoding
        ' into the XML declaration. This writer makes it say utf-8, which matches the bytes the
        ' text is later sent as.
        Using sw As New Utf8Writer()
            ' The serializer is built from the runtime type, so a derived request or response uses
            ' its own root element and namespace.
            Call New XmlSerializer(obj.GetType()).Serialize(sw, obj, ns)
            Return sw.ToString()
        End Using
    End Function

    Private Class Utf8Writer
        Inherits StringWriter
        Public Overrides ReadOnly Property Encoding As Text.Encoding
            Get
                Return Text.Encoding.UTF8
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The root element must match T's root, or Deserialize throws InvalidOperationException.
    ''' </summary>
    Public Shared Function FromXml(Of T)(ByVal xml As String) As T
        Using sr As New StringReader(xml)
            Return CType(New XmlSerializer(GetType(T)).Deserialize(sr), T)
        End Using
    End Function

    Public Shared Function PrettyXML(ByVal xml As String) As String
        ' Only re-indents the text. XDocument.ToString leaves out the XML declaration.
        Return XDocument.Parse(xml).ToString()
    End Function

    ''' <summary>Follows a dotted path of properties; with create, missing objects on the way are made.</summary>
    Public Shared Function GetPropertyEx(ByVal obj As Object, ByVal path As String, ByVal create As Boolean) As Object
        ' Each segment is looked up on the runtime type of the current object. For "a.b" it takes
        ' obj.a, then that object's b. An unknown name leaves prop as Nothing, which throws.
        ' Without create, a Nothing before the last segment throws on the next GetType, while a
        ' Nothing at the end is simply returned.
        For Each name As String In path.Split("."c)
            Dim prop As PropertyInfo = obj.GetType().GetProperty(name)
            Dim value As Object = prop.GetValue(obj)
            If value Is Nothing AndAlso create Then
                ' The property type needs a public parameterless constructor for this call to
                ' work.
                value = Activator.CreateInstance(prop.PropertyType)
                prop.SetValue(obj, value)
            End If
            obj = value
        Next
        Return obj
    End Function

    ''' <summary>Sets the property at the end of a dotted path, converting the value to its type.</summary>
    Public Shared Sub SetPropertyEx(ByVal obj As Object, ByVal path As String, ByVal value As Object, ByVal create As Boolean)
        ' With no dot, dot is -1, so the owner is obj and Substring(0) is the whole path. For
        ' "a.b.c" the owner is at "a.b" and the name is "c".
        Dim dot As Integer = path.LastIndexOf("."c)
        Dim owner As Object = If(dot < 0, obj, GetPropertyEx(obj, path.Substring(0, dot), create))
        Dim prop As PropertyInfo = owner.GetType().GetProperty(path.Substring(dot + 1))
        If prop.PropertyType.IsEnum Then
            ' Enum.Parse takes the member name, case-sensitively, or its number as text.
            value = [Enum].Parse(prop.PropertyType, value.ToString())
        Else
            ' The invariant culture makes "1234.5" read the same whatever the machine's culture
            ' is.
            value = Convert.ChangeType(value, prop.PropertyType, Globalization.CultureInfo.InvariantCulture)
        End If
        prop.SetValue(owner, value)
    End Sub

    ''' <summary>The refusal's error code, message and each validation message as grid rows.</summary>
    Public Shared Function writeErrorMessages(ByVal req As SzlaBasicRequest) As CStringItem()
        ' errorresponse must hold the error XML the service sent back. The rows are the code, then
        ' the message, then one "code: message" row for each technical validation message.
        Dim err As GeneralErrorResponse = FromXml(Of GeneralErrorResponse)(req.errorresponse)
        Dim rows As New List(Of CStringItem) From {
            New CStringItem(err.result.errorCode), New CStringItem(err.result.message)}
        ' With no technical messages, the result is just the two rows.
        For Each m As ValidationResultType In If(err.technicalValidationMessages, {})
            rows.Add(New CStringItem(m.validationErrorCode & ": " & m.message))
        Next
        Return rows.ToArray()
    End Function

    Public Shared ReadOnly Property XSDFilePath As String
        Get
            ' Resolved beside the executable, not from the working directory.
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "invoiceData.xsd")
        End Get
    End Property

    Friend Shared Function LoadSchema(ByVal xsdFile As String) As XmlSchemaSet
        Dim set1 As New XmlSchemaSet()
        ' Nothing takes the target namespace from the schema itself. Compile resolves includes and
        ' imports and throws on an invalid schema.
        set1.Add(Nothing, xsdFile)
        set1.Compile()
        Return set1
    End Function

    ''' <summary>Validates the file while an XmlReader reads it.</summary>
    Public Shared Function XsdXmlSchemaValidate(ByVal xmlFile As String, ByVal xsdFile As String) As String
        Dim errors As New List(Of String)
        Dim rs As New XmlReaderSettings With {.ValidationType = ValidationType.Schema, .Schemas = LoadSchema(xsdFile)}
        ' An element the schema does not declare is only a warning, and it makes the file invalid too.
        rs.ValidationFlags = rs.ValidationFlags Or XmlSchemaValidationFlags.ReportValidationWarnings
        ' Because a handler is set, the reader reports each error here instead of throwing, so all
        ' of them are collected. Each is written as "line. sor: message".
        AddHandler rs.ValidationEventHandler, Sub(s, e) errors.Add(String.Format("{0}. sor: {1}", e.Exception.LineNumber, e.Message))
        Try
            Using r As XmlReader = XmlReader.Create(xmlFile, rs)
                ' Reading to the end is what drives validation, so the loop body stays empty.
                While r.Read()
                End While
            End Using
        Catch ex As XmlException
            errors.Add(String.Format("{0}. sor: {1}", ex.LineNumber, ex.Message))
        End Try
        Return ValidationText(xmlFile, errors)
    End Function

    ''' <summary>Validates the file loaded as an XDocument, each error at its node's line.</summary>
    Public Shared Function XsdXmlValidate(ByVal xmlFile As String, ByVal xsdFile As String) As String
        Dim errors As New List(Of String)
        Try
            Dim doc As XDocument = XDocument.Load(xmlFile, LoadOptions.SetLineInfo)
            ' The sender is the XObject that failed, and XObject implements IXmlLineInfo, so the
            ' cast holds.
            doc.Validate(LoadSchema(xsdFile), Sub(s, e) errors.Add(String.Format("{0}. sor: {1}", CType(s, IXmlLineInfo).LineNumber, e.Message)))
        Catch ex As XmlException
            errors.Add(String.Format("{0}. sor: {1}", ex.LineNumber, ex.Message))
        End Try
        Return ValidationText(xmlFile, errors)
    End Function

    Private Shared Function ValidationText(ByVal xmlFile As String, ByVal errors As List(Of String)) As String
        ' The NavServer stub tests for the ": érvényes" ending. With two errors the text is "file:
        ' 2 hiba", followed by each error on its own line.
        If errors.Count = 0 Then Return xmlFile & ": érvényes"
        Return xmlFile & ": " & errors.Count & " hiba" & vbCrLf & String.Join(vbCrLf, errors)
    End Function

    ''' <summary>The root element of the invoice data schema.</summary>
    Friend Shared Function InvoiceSchemaRoot() As XmlSchemaElement
        ' Loads and compiles the schema again on every call. If no global InvoiceData element
        ' exists, the result is Nothing.
        Return CType(LoadSchema(XSDFilePath).GlobalElements(New XmlQualifiedName("InvoiceData", DATA)), XmlSchemaElement)
    End Function

    ''' <summary>The child elements of a schema element, in the schema's order.</summary>
    Friend Shared Function SchemaChildren(ByVal el As XmlSchemaElement) As IEnumerable(Of XmlSchemaElement)
        ' ElementSchemaType is filled only after compilation, which LoadSchema has already done.
        ' Simple types and choices give no children. Groups nested inside the sequence are skipped
        ' by OfType.
        Dim seq As XmlSchemaSequence = TryCast(TryCast(el.ElementSchemaType, XmlSchemaComplexType)?.ContentTypeParticle, XmlSchemaSequence)
        If seq Is Nothing Then Return New XmlSchemaElement() {}
        Return seq.Items.OfType(Of XmlSchemaElement)()
    End Function

    ''' <summary>The schema's elements as a tree; with a dictionary, each element's mapping beside it.</summary>
    Public Shared Sub ShowViewer(ByVal dictionaryFile As String)
        Dim dict As New InvoiceData
        If Not String.IsNullOrEmpty(dictionaryFile) Then dict.LoadInvoiceDictionary(dictionaryFile)
        Dim tree As New TreeView With {.Dock = DockStyle.Fill}
        Dim root As XmlSchemaElement = InvoiceSchemaRoot()
        ' The root's path is "", so the paths below it have no leading slash, for example
        ' "invoiceMain", then "invoiceMain/invoice".
        tree.Nodes.Add(SchemaNode(root, "", dict))
        tree.ExpandAll()
        Dim frm As New Form With {.Text = "XSD: " & XSDFilePath, .Width = 700, .Height = 700}
        frm.Controls.Add(tree)
        frm.Show()
    End Sub

    Private Shared Function SchemaNode(ByVal el As XmlSchemaElement, ByVal path As String, ByVal dict As InvoiceData) As TreeNode
        ' The node text is the element name, followed by "  =  " and the mapping when the
        ' dictionary has one for this path.
        Dim node As New TreeNode(el.Name & If(dict.Mapping(path) Is Nothing, "", "  =  " & dict.Mapping(path)))
        For Each child As XmlSchemaElement In SchemaChildren(el)
            node.Nodes.Add(SchemaNode(child, If(path = "", "", path & "/") & child.Name, dict))
        Next
        Return node
    End Function

    ''' <summary>A window showing the file's text.</summary>
    Public Shared Sub FileViewer(ByVal file As String)
        Dim frm As New Form With {.Text = file, .Width = 800, .Height = 700}
        ' The whole file is read into memory at once.
        frm.Controls.Add(New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .Text = IO.File.ReadAllText(file)})
        frm.Show()
    End Sub
End Class
