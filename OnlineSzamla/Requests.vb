Imports System.Net
Imports System.Reflection

''' <summary>
''' The request core every call shares: header, user and software from what Initparams and
''' initUSer set, GenXML, and Send posting to the base URL plus the operation's name.
''' </summary>
<XmlType(Namespace:=API)>
Public MustInherit Class SzlaBasicRequest
    ''' <summary>
    ''' header and user belong to the common namespace while the rest of the request uses the API
    ''' namespace. GenXML replaces both on every call, so values set on them beforehand never reach
    ''' the wire.
    ''' </summary>
    <XmlElement(Namespace:=COMMON)> Public Property header As BasicHeaderType
    <XmlElement(Namespace:=COMMON)> Public Property user As UserHeaderType
    ''' <summary>
    ''' Filled from Utils.software by GenXML each time, so every request carries the same software
    ''' block.
    ''' </summary>
    Public Property software As SoftwareType

    ''' <summary>
    ''' Send clears both strings before each call. After a successful call only strResponse holds
    ''' text; after a failed call only strErrorResponse does.
    ''' </summary>
    Private strResponse As String = String.Empty
    Private strErrorResponse As String = String.Empty

    ''' <summary>The answer of a successful call, else empty.</summary>
    Public ReadOnly Property response As String
        Get
            Return strResponse
        End Get
    End Property

    ''' <summary>The service's refusal, or a refusal made here when the call could not be made.</summary>
    Public ReadOnly Property errorresponse As String
        Get
            Return strErrorResponse
        End Get
    End Property

    ''' <summary>The element name of the request, e.g. TokenExchangeRequest.</summary>
    Public ReadOnly Property RootName As String
        Get
            ' Reads the XmlRoot attribute of the concrete subclass, not of this base class, so
            ' each request class needs one. The class name itself plays no part:
            ' SzlaQueryInvoiceDigestrequest still yields QueryInvoiceDigestRequest.
            Return Me.GetType().GetCustomAttribute(Of XmlRootAttribute)().ElementName
        End Get
    End Property

    ''' <summary>The operation's path after the base URL, e.g. tokenExchange.</summary>
    Public ReadOnly Property Operation As String
        Get
            ' Cuts the trailing "Request" (7 characters) and lowercases the first letter. For
            ' example, TokenExchangeRequest becomes TokenExchange and then tokenExchange, and
            ' QueryTaxpayerRequest becomes queryTaxpayer.
            Dim name As String = RootName.Substring(0, RootName.Length - "Request".Length)
            Return Char.ToLowerInvariant(name(0)) & name.Substring(1)
        End Get
    End Property

    ''' <summary>What manage calls append to the signature base: one hash per item, in index order.</summary>
    Public Overridable Function SignatureItems() As IEnumerable(Of String)
        ' The base yields an empty sequence, so requests without operations add nothing to the
        ' signature beyond the request id and time.
        Return New String() {}
    End Function

    ''' <summary>
    ''' Set every subclass property (operations, query, paging) before calling this, because both
    ''' SignatureItems and the serialization read them here. Each call makes a new request id and
    ''' timestamp, so the returned string is a fresh request; pass it to Send.
    ''' </summary>
    Public Function GenXML() As String
        ' A single instant feeds both the header timestamp and the signature, so the two always
        ' agree.
        Dim now As DateTime = DateTime.UtcNow
        ' The id is "RID" plus the first 27 hex digits of a dashless GUID, 30 characters in all.
        ' The timestamp is UTC with milliseconds and a literal Z.
        header = New BasicHeaderType With {
            .requestId = "RID" & Guid.NewGuid().ToString("N").Substring(0, 27),
            .timestamp = now.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")}
        ' Login, password hash and tax number are copied from Utils.user. The signature is
        ' computed by Utils.RequestSignature from the same request id and instant, the sign key
        ' and the subclass's SignatureItems, and is labelled SHA3-512.
        user = New UserHeaderType With {
            .login = Utils.user.login,
            .passwordHash = Utils.user.passwordHash,
            .taxNumber = Utils.user.taxNumber,
            .requestSignature = New CryptoType With {.cryptoType = "SHA3-512",
                .Value = Utils.RequestSignature(header.requestId, now, Utils.signKey, SignatureItems())}}
        software = Utils.software
        ' The serialized form includes the subclass's public read-write properties. Private
        ' answers and XmlIgnore members stay out.
        Return Utils.ToXml(Me)
    End Function

    ''' <summary>
    ''' Posts the given XML as-is; it does not call GenXML itself.
    ''' </summary>
    Public Sub Send(ByVal xml As String)
        strResponse = String.Empty
        strErrorResponse = String.Empty
        Try
            Using client As New WebClient()
                ' UTF-8 body encoding, so accented characters in the request travel as UTF-8
                ' bytes.
                client.Encoding = Text.Encoding.UTF8
                client.Headers(HttpRequestHeader.ContentType) = "application/xml"
                ' Trailing slashes of BaseURL are trimmed before one slash and the operation are
                ' added. A base ending in "v2/" and a base ending in "v2" both give
                ' ".../v2/tokenExchange".
                strResponse = client.UploadString(Utils.BaseURL.TrimEnd("/"c) & "/" & Operation, xml)
            End Using
            ' Runs only when the upload succeeded. If parsing the answer throws, the general
            ' handler below clears strResponse and records the exception instead.
            ReadResponse(strResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            Using reader As New StreamReader(ex.Response.GetResponseStream())
                strErrorResponse = reader.ReadToEnd()
            End Using
        Catch ex As Exception
            strResponse = String.Empty
            strErrorResponse = Utils.ToXml(New GeneralErrorResponse With {
                .result = New BasicResultType With {.funcCode = FunctionCodeType.ERROR, .errorCode = ex.GetType().Name, .message = ex.Message}})
        End Try
    End Sub

    ''' <summary>Reads the successful answer into the request's result members.</summary>
    Protected MustOverride Sub ReadResponse(ByVal xml As String)
End Class

''' <summary>
''' This element name also gives the operation path tokenExchange.
''' </summary>
<XmlRoot("TokenExchangeRequest", Namespace:=API)>
Public Class SzlaTokenExchangeRequest
    Inherits SzlaBasicRequest
    ''' <summary>
    ''' Nothing until a successful Send; decodedExchangeToken reads it.
    ''' </summary>
    Private answer As TokenExchangeResponse

    ''' <summary>The exchange token, decrypted with the exchange key.</summary>
    Public ReadOnly Property decodedExchangeToken As String
        Get
            ' Decrypts the encoded bytes from the answer with Utils.exchangeKey through
            ' Utils.DecodeToken.
            Return Utils.DecodeToken(answer.encodedExchangeToken, Utils.exchangeKey)
        End Get
    End Property

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of TokenExchangeResponse)(xml)
    End Sub
End Class

<XmlRoot("ManageInvoiceRequest", Namespace:=API)>
Public Class SzlaManageInvoiceRequest
    Inherits SzlaBasicRequest
    ''' <summary>
    ''' Set by the caller before GenXML; it is serialized as part of the request.
    ''' </summary>
    Public Property exchangeToken As String
    ''' <summary>
    ''' Starts as an empty array so that Length can give the next index from the first add.
    ''' </summary>
    Public Property invoiceOperations As New InvoiceOperationListType With {.invoiceOperation = {}}
    Private answer As ManageInvoiceResponse

    Public ReadOnly Property Transaction As ManageInvoiceResponse
        Get
            Return answer
        End Get
    End Property

    ''' <summary>
    ''' Indexes start at 1: the first file added gets 1, the second 2. The whole file is read as
    ''' bytes, which XmlSerializer writes as base64.
    ''' </summary>
    Public Sub AddSzamlaXmlfromFile(ByVal file As String, ByVal operation As ManageInvoiceOperationType)
        Dim item As New InvoiceOperationType With {
            .index = invoiceOperations.invoiceOperation.Length + 1,
            .invoiceOperation = operation,
            .invoiceData = IO.File.ReadAllBytes(file)}
        ' Replaces the array with a copy that has the item appended. Add every file before GenXML,
        ' since the signature covers all items.
        invoiceOperations.invoiceOperation = invoiceOperations.invoiceOperation.Concat({item}).ToArray()
    End Sub

    Public Sub AddSzamlaXmlfromDirectory(ByVal directory As String, ByVal operation As ManageInvoiceOperationType)
        ' Only *.xml files directly in the folder are taken, sorted by path, so indexes follow
        ' that order.
        For Each file As String In IO.Directory.GetFiles(directory, "*.xml").OrderBy(Function(f) f)
            AddSzamlaXmlfromFile(file, operation)
        Next
    End Sub

    Public Overrides Function SignatureItems() As IEnumerable(Of String)
        ' For each item, the operation's name (e.g. "CREATE") is followed by the base64 of its
        ' bytes and hashed with Utils.Sha3. The items come in array order, which is index order.
        Return invoiceOperations.invoiceOperation.Select(Function(i) Utils.Sha3(i.invoiceOperation.ToString() & Convert.ToBase64String(i.invoiceData)))
    End Function

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of ManageInvoiceResponse)(xml)
    End Sub
End Class

<XmlRoot("ManageAnnulmentRequest", Namespace:=API)>
Public Class SzlaManageAnnulmentRequest
    Inherits SzlaBasicRequest
    Public Property exchangeToken As String
    Public Property annulmentOperations As New AnnulmentOperationListType With {.annulmentOperation = {}}
    ''' <summary>
    ''' The answer is read as ManageAnnulmentResponse, which inherits ManageInvoiceResponse, so it
    ''' fits this field.
    ''' </summary>
    Private answer As ManageInvoiceResponse

    Public ReadOnly Property Transaction As ManageInvoiceResponse
        Get
            Return answer
        End Get
    End Property

    ''' <summary>
    ''' Every item added here is an ANNUL operation with the file's bytes.
    ''' </summary>
    Public Sub AddSzamlaXmlfromFile(ByVal file As String)
        Dim item As New AnnulmentOperationType With {
            .index = annulmentOperations.annulmentOperation.Length + 1,
            .annulmentOperation = ManageAnnulmentOperationType.ANNUL,
            .invoiceAnnulment = IO.File.ReadAllBytes(file)}
        annulmentOperations.annulmentOperation = annulmentOperations.annulmentOperation.Concat({item}).ToArray()
    End Sub

    Public Sub AddSzamlaXmlfromDirectory(ByVal directory As String)
        For Each file As String In IO.Directory.GetFiles(directory, "*.xml").OrderBy(Function(f) f)
            AddSzamlaXmlfromFile(file)
        Next
    End Sub

    Public Overrides Function SignatureItems() As IEnumerable(Of String)
        ' Same scheme as invoices, with "ANNUL" plus the base64 of each annulment file.
        Return annulmentOperations.annulmentOperation.Select(Function(i) Utils.Sha3(i.annulmentOperation.ToString() & Convert.ToBase64String(i.invoiceAnnulment)))
    End Function

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of ManageAnnulmentResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryTransactionStatusRequest", Namespace:=API)>
Public Class SzlaQueryTransactionStatus
    Inherits SzlaBasicRequest
    Public Property transactionId As String
    Public Property returnOriginalRequest As Boolean
    Private answer As QueryTransactionStatusResponse

    Public ReadOnly Property InvoiceStatus As QueryTransactionStatusResponse
        Get
            Return answer
        End Get
    End Property

    Public Sub SetTransactionID(ByVal id As String)
        transactionId = id
    End Sub

    ''' <summary>
    ''' The processing results of the last successful answer, one per submitted item index.
    ''' </summary>
    Public Function getProcessingResultArray() As ProcessingResultType()
        Return answer.processingResults.processingResult
    End Function

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryTransactionStatusResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryTransactionListRequest", Namespace:=API)>
Public Class SzlaQueryTransactionList
    Inherits SzlaBasicRequest
    Public Property page As Integer
    ''' <summary>
    ''' Date-times are plain strings, so the caller supplies them already formatted.
    ''' </summary>
    Public Property insDate As DateTimeIntervalParamType
    Private answer As QueryTransactionListResponse

    Public ReadOnly Property currentPage As Integer
        Get
            Return answer.transactionListResult.currentPage
        End Get
    End Property

    Public ReadOnly Property availablePage As Integer
        Get
            Return answer.transactionListResult.availablePage
        End Get
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the answer's transactions out of the serialized request.
    ''' </summary>
    <XmlIgnore> Public ReadOnly Property transaction As TransactionType()
        Get
            Return answer.transactionListResult.transaction
        End Get
    End Property

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryTransactionListResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryInvoiceDataRequest", Namespace:=API)>
Public Class SzlaQueryInvoiceDataRequest
    Inherits SzlaBasicRequest
    Public Property invoiceNumberQuery As InvoiceNumberQueryType
    Private answer As QueryInvoiceDataResponse

    Public ReadOnly Property InvoiceData As QueryInvoiceDataResponse
        Get
            Return answer
        End Get
    End Property

    ''' <summary>The invoice the service holds, decoded; empty when none was found.</summary>
    Public ReadOnly Property invoiceXML As String
        Get
            ' Empty both before any answer and when the answer holds no invoice.
            If answer?.invoiceDataResult Is Nothing Then Return String.Empty
            ' The stored bytes are decoded as UTF-8 text.
            Return Text.Encoding.UTF8.GetString(answer.invoiceDataResult.invoiceData)
        End Get
    End Property

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryInvoiceDataResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryInvoiceCheckRequest", Namespace:=API)>
Public Class SzlaQueryInvoiceCheckRequest
    Inherits SzlaBasicRequest
    Public Property invoiceNumberQuery As InvoiceNumberQueryType
    Private answer As QueryInvoiceCheckResponse

    Public ReadOnly Property CheckInvoice As QueryInvoiceCheckResponse
        Get
            Return answer
        End Get
    End Property

    Public ReadOnly Property isFoundInvoice As Boolean
        Get
            Return answer.invoiceCheckResult
        End Get
    End Property

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryInvoiceCheckResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryInvoiceDigestRequest", Namespace:=API)>
Public Class SzlaQueryInvoiceDigestrequest
    Inherits SzlaBasicRequest
    Public Property page As Integer
    Public Property invoiceDirection As InvoiceDirectionType
    Public Property invoiceQueryParams As InvoiceQueryParamsType
    ''' <summary>
    ''' Private, so it is never serialized; it only feeds SetParams, which must run before GenXML.
    ''' </summary>
    Private queryParams As New List(Of Param)
    Private answer As QueryInvoiceDigestResponse

    ''' <summary>Gathers one query parameter; SetParams puts them into the query.</summary>
    Public Sub AddParam(ByVal name As String, ByVal value As Object, ByVal queryOperator As Object)
        queryParams.Add(New Param With {.Name = name, .Value = value, .QueryOperator = queryOperator})
    End Sub

    ''' <summary>
    ''' Puts every gathered parameter under invoiceQueryParams. A relational one is appended to
    ''' its list with its operator, so two with one name form a range.
    ''' </summary>
    Public Sub SetParams()
        For Each p As Param In queryParams
            ' With no operator, the value goes straight to the dotted path through
            ' Utils.SetPropertyEx, e.g. mandatoryQueryParams.invoiceIssueDate.dateFrom.
            If p.QueryOperator Is Nothing Then
                Utils.SetPropertyEx(Me, "invoiceQueryParams." & p.Name, p.Value, True)
            Else
                ' A relational name must contain a dot. For
                ' relationalQueryParams.invoiceNetAmountHUF, the owner path is
                ' invoiceQueryParams.relationalQueryParams and the property is
                ' invoiceNetAmountHUF.
                Dim dot As Integer = p.Name.LastIndexOf("."c)
                Dim owner As Object = Utils.GetPropertyEx(Me, "invoiceQueryParams." & p.Name.Substring(0, dot), True)
                Dim prop As PropertyInfo = owner.GetType().GetProperty(p.Name.Substring(dot + 1))
                ' The existing array, or an empty one, gets one entry appended with the value
                ' written in invariant culture. Adding 1000 with gte and then 5000 with lte under
                ' one name gives two entries, a range from 1000 to 5000.
                Dim list As RelationalQueryParamType() = If(prop.GetValue(owner), New RelationalQueryParamType() {})
                prop.SetValue(owner, list.Concat({New RelationalQueryParamType With {
                    .queryOperator = p.QueryOperator, .queryValue = Convert.ToString(p.Value, Globalization.CultureInfo.InvariantCulture)}}).ToArray())
            End If
        Next
    End Sub

    Public ReadOnly Property DigestResult As InvoiceDigestResultType
        Get
            ' Nothing until a successful Send.
            Return answer?.invoiceDigestResult
        End Get
    End Property

    ''' <summary>The digest result as XML.</summary>
    Public ReadOnly Property invoiceXML As String
        Get
            ' Cuts the element out of the raw response text rather than re-serializing the answer,
            ' so the service's own markup is kept. It needs a response that contains
            ' invoiceDigestResult.
            Return XDocument.Parse(response).Descendants(XName.Get("invoiceDigestResult", API)).First().ToString()
        End Get
    End Property

    Public ReadOnly Property currentPage As Integer
        Get
            Return DigestResult.currentPage
        End Get
    End Property

    Public ReadOnly Property availablePage As Integer
        Get
            Return DigestResult.availablePage
        End Get
    End Property

    Public Function getDigestListArray() As InvoiceDigestType()
        ' Nothing when there is no answer yet.
        Return DigestResult?.invoiceDigest
    End Function

    ''' <summary>The digests one a line, their properties joined by the separator, with a header line if asked.</summary>
    Public Function getDigestListDelimited(ByVal header As Boolean, ByVal separator As String) As String
        ' Header and values use this one property array, so columns line up with their names.
        Dim props As PropertyInfo() = GetType(InvoiceDigestType).GetProperties()
        Dim lines As New List(Of String)
        If header Then lines.Add(String.Join(separator, props.Select(Function(p) p.Name)))
        For Each d As InvoiceDigestType In getDigestListArray()
            ' Invariant culture writes a Decimal 1234.5 as "1234.5". Enums appear by member name,
            ' and Nothing appears as an empty field.
            lines.Add(String.Join(separator, props.Select(Function(p) Convert.ToString(p.GetValue(d), Globalization.CultureInfo.InvariantCulture))))
        Next
        ' Lines are joined with CRLF; there is no trailing line break.
        Return String.Join(vbCrLf, lines)
    End Function

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryInvoiceDigestResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryInvoiceChainDigestRequest", Namespace:=API)>
Public Class SzlaQueryInvoiceChainDigestRequest
    Inherits SzlaBasicRequest
    Public Property page As Integer
    Public Property invoiceChainQuery As InvoiceChainQueryType
    Private answer As QueryInvoiceChainDigestResponse

    Public ReadOnly Property currentPage As Integer
        Get
            Return answer.invoiceChainDigestResult.currentPage
        End Get
    End Property

    Public ReadOnly Property availablePage As Integer
        Get
            Return answer.invoiceChainDigestResult.availablePage
        End Get
    End Property

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryInvoiceChainDigestResponse)(xml)
    End Sub
End Class

<XmlRoot("QueryTaxpayerRequest", Namespace:=API)>
Public Class SzlaQueryTaxpayer
    Inherits SzlaBasicRequest
    Public Property taxNumber As String
    Private answer As QueryTaxpayerResponse

    Public ReadOnly Property TaxPayer As QueryTaxpayerResponse
        Get
            Return answer
        End Get
    End Property

    Public ReadOnly Property isValidTaxpayer As Boolean
        Get
            Return answer.taxpayerValidity
        End Get
    End Property

    Public ReadOnly Property infoDate As DateTime
        Get
            Return answer.infoDate
        End Get
    End Property

    Public Sub SetTaxNumber(ByVal number As String)
        taxNumber = number
    End Sub

    Public Function getTaxPayerDatasArray() As TaxpayerDataType()
        ' The single taxpayer record is wrapped in a one-element array so it can be handled like
        ' the other list results.
        Return {answer.taxpayerData}
    End Function

    Protected Overrides Sub ReadResponse(ByVal xml As String)
        answer = Utils.FromXml(Of QueryTaxpayerResponse)(xml)
    End Sub
End Class
