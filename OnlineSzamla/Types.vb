''' <summary>
''' The data types of the online invoice API 2.0 that the requests and answers carry, serialized
''' with XmlSerializer. Properties, not fields, so that the grid can show them.
''' </summary>
Public Module Ns
    ''' <summary>
    ''' XML namespaces for the serialization attributes. API is for requests and answers, COMMON for
    ''' header, user and result, and DATA for invoice data elements written by InvoiceData.
    ''' </summary>
    Public Const API As String = "http://schemas.nav.gov.hu/OSA/2.0/api"
    Public Const COMMON As String = "http://schemas.nav.gov.hu/NTCA/1.0/common"
    Public Const DATA As String = "http://schemas.nav.gov.hu/OSA/2.0/data"
    Public Const ANNUL As String = "http://schemas.nav.gov.hu/OSA/2.0/annul"
End Module

''' <summary>
''' XmlSerializer writes members by name. The manage requests also put ToString() of the member,
''' e.g. "CREATE", into the signature items.
''' </summary>
Public Enum ManageInvoiceOperationType
    CREATE
    MODIFY
    STORNO
End Enum

Public Enum ManageAnnulmentOperationType
    ANNUL
End Enum

Public Enum InvoiceDirectionType
    INBOUND
    OUTBOUND
End Enum

''' <summary>
''' ERROR is bracketed because it is a Visual Basic keyword. It still serializes as "ERROR", and
''' Send uses it for locally made errors.
''' </summary>
Public Enum FunctionCodeType
    OK
    [ERROR]
End Enum

Public Enum SourceType
    WEB
    XML
    MGM
    OPG
End Enum

Public Enum PaymentMethodType
    TRANSFER
    CASH
    CARD
    VOUCHER
    OTHER
End Enum

''' <summary>
''' The lowercase member names are the exact operator values serialized in a relational query, e.g.
''' "gte".
''' </summary>
Public Enum RelationalQueryOparatorType
    eq
    gt
    gte
    lt
    lte
End Enum

Public Enum InvoiceStatusType
    RECEIVED
    PROCESSING
    SAVED
    DONE
    ABORTED
End Enum

''' <summary>One name, value and operator of a digest query, gathered by AddParam.</summary>
Public Class Param
    ''' <summary>
    ''' Name is a dotted path under invoiceQueryParams. Value is converted when set. A Nothing
    ''' QueryOperator marks a plain value, while any other value makes a relational entry.
    ''' </summary>
    Public Property Name As String
    Public Property Value As Object
    Public Property QueryOperator As Object
End Class

''' <summary>One string shown as a grid column.</summary>
Public Class CStringItem
    Public Sub New(ByVal value As String)
        Me.Value = value
    End Sub
    Public Property Value As String
End Class

''' <summary>
''' GenXML sets only requestId and timestamp, so these two version defaults go out with every
''' request.
''' </summary>
<XmlType(Namespace:=COMMON)>
Public Class BasicHeaderType
    Public Property requestId As String
    Public Property timestamp As String
    Public Property requestVersion As String = "2.0"
    Public Property headerVersion As String = "1.0"
End Class

<XmlType(Namespace:=COMMON)>
Public Class CryptoType
    ''' <summary>
    ''' The attribute and text give e.g. &lt;requestSignature
    ''' cryptoType="SHA3-512"&gt;hash&lt;/requestSignature&gt;.
    ''' </summary>
    <XmlAttribute> Public Property cryptoType As String
    <XmlText> Public Property Value As String
End Class

<XmlType(Namespace:=COMMON)>
Public Class UserHeaderType
    Public Property login As String
    Public Property passwordHash As CryptoType
    Public Property taxNumber As String
    Public Property requestSignature As CryptoType
End Class

<XmlType(Namespace:=API)>
Public Class SoftwareType
    Public Property softwareId As String
    Public Property softwareName As String
    Public Property softwareOperation As String
    Public Property softwareMainVersion As String
    Public Property softwareDevName As String
    Public Property softwareDevContact As String
    Public Property softwareDevCountryCode As String
    Public Property softwareDevTaxNumber As String
End Class

<XmlType(Namespace:=COMMON)>
Public Class BasicResultType
    ''' <summary>
    ''' Filled by the service, or by Send from a local exception's type name and message.
    ''' </summary>
    Public Property funcCode As FunctionCodeType
    Public Property errorCode As String
    Public Property message As String
End Class

<XmlType(Namespace:=API)>
Public Class ValidationResultType
    Public Property validationResultCode As String
    Public Property validationErrorCode As String
    Public Property message As String
End Class

''' <summary>The part every answer shares.</summary>
<XmlType(Namespace:=API)>
Public Class BasicResponseType
    ''' <summary>
    ''' The same namespace split as on the request side: header and result are common, and the rest
    ''' is API.
    ''' </summary>
    <XmlElement(Namespace:=COMMON)> Public Property header As BasicHeaderType
    <XmlElement(Namespace:=COMMON)> Public Property result As BasicResultType
    Public Property software As SoftwareType
End Class

<XmlRoot("GeneralErrorResponse", Namespace:=API)>
Public Class GeneralErrorResponse
    Inherits BasicResponseType
    ''' <summary>
    ''' A named XmlElement on an array writes each message as a repeated sibling element, without a
    ''' wrapper element.
    ''' </summary>
    <XmlElement("technicalValidationMessages")> Public Property technicalValidationMessages As ValidationResultType()
End Class

<XmlRoot("TokenExchangeResponse", Namespace:=API)>
Public Class TokenExchangeResponse
    Inherits BasicResponseType
    ''' <summary>
    ''' Base64 in the XML and bytes here; the exchange-token request decrypts it with the exchange
    ''' key.
    ''' </summary>
    Public Property encodedExchangeToken As Byte()
    Public Property tokenValidityFrom As DateTime
    Public Property tokenValidityTo As DateTime
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceOperationType
    ''' <summary>
    ''' 1-based position of the operation within the request, set in add order.
    ''' </summary>
    Public Property index As Integer
    Public Property invoiceOperation As ManageInvoiceOperationType
    Public Property invoiceData As Byte()
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceOperationListType
    ''' <summary>
    ''' Serialized even when False, so every manage request states whether its content is
    ''' compressed.
    ''' </summary>
    Public Property compressedContent As Boolean
    ''' <summary>
    ''' Each operation is a repeated invoiceOperation element directly under the list.
    ''' </summary>
    <XmlElement("invoiceOperation")> Public Property invoiceOperation As InvoiceOperationType()
End Class

<XmlType(Namespace:=API)>
Public Class AnnulmentOperationType
    Public Property index As Integer
    Public Property annulmentOperation As ManageAnnulmentOperationType
    Public Property invoiceAnnulment As Byte()
End Class

<XmlType(Namespace:=API)>
Public Class AnnulmentOperationListType
    <XmlElement("annulmentOperation")> Public Property annulmentOperation As AnnulmentOperationType()
End Class

<XmlRoot("ManageInvoiceResponse", Namespace:=API)>
Public Class ManageInvoiceResponse
    Inherits BasicResponseType
    Public Property transactionId As String
End Class

''' <summary>
''' Inherits ManageInvoiceResponse so the annulment request can keep its answer in the same field
''' type.
''' </summary>
<XmlRoot("ManageAnnulmentResponse", Namespace:=API)>
Public Class ManageAnnulmentResponse
    Inherits ManageInvoiceResponse
End Class

<XmlType(Namespace:=API)>
Public Class ProcessingResultType
    Public Property index As Integer
    Public Property invoiceStatus As InvoiceStatusType
    <XmlElement("technicalValidationMessages")> Public Property technicalValidationMessages As ValidationResultType()
    <XmlElement("businessValidationMessages")> Public Property businessValidationMessages As ValidationResultType()
    Public Property compressedContentIndicator As Boolean
    ''' <summary>
    ''' Raw bytes of the submitted item, base64 in the XML.
    ''' </summary>
    Public Property originalRequest As Byte()
    ''' <summary>The messages of both lists as one text, for the grid.</summary>
    <XmlIgnore> Public ReadOnly Property messages As String
        Get
            ' A missing list counts as empty, and the remaining message texts are joined with ";
            ' ", e.g. "a; b". XmlIgnore keeps this from being read or written as XML.
            Return String.Join("; ", If(technicalValidationMessages, {}).Concat(If(businessValidationMessages, {})).Select(Function(m) m.message))
        End Get
    End Property
End Class

<XmlType(Namespace:=API)>
Public Class ProcessingResultListType
    <XmlElement("processingResult")> Public Property processingResult As ProcessingResultType()
    Public Property originalRequestVersion As String
End Class

<XmlRoot("QueryTransactionStatusResponse", Namespace:=API)>
Public Class QueryTransactionStatusResponse
    Inherits BasicResponseType
    Public Property processingResults As ProcessingResultListType
End Class

<XmlType(Namespace:=API)>
Public Class DateTimeIntervalParamType
    ''' <summary>
    ''' Strings, so the caller must supply the formatted date-time.
    ''' </summary>
    Public Property dateTimeFrom As String
    Public Property dateTimeTo As String
End Class

<XmlType(Namespace:=API)>
Public Class DateIntervalParamType
    Public Property dateFrom As String
    Public Property dateTo As String
End Class

<XmlType(Namespace:=API)>
Public Class TransactionType
    Public Property transactionId As String
    Public Property requestStatus As InvoiceStatusType
    Public Property technicalAnnulment As Boolean
    Public Property originalRequestVersion As String
    Public Property itemCount As Integer
    Public Property insDate As String
    Public Property insCusUser As String
    Public Property source As SourceType
End Class

<XmlType(Namespace:=API)>
Public Class TransactionListResultType
    Public Property currentPage As Integer
    Public Property availablePage As Integer
    <XmlElement("transaction")> Public Property transaction As TransactionType()
End Class

<XmlRoot("QueryTransactionListResponse", Namespace:=API)>
Public Class QueryTransactionListResponse
    Inherits BasicResponseType
    Public Property transactionListResult As TransactionListResultType
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceNumberQueryType
    Public Property invoiceNumber As String
    Public Property invoiceDirection As InvoiceDirectionType
    Public Property supplierTaxNumber As String
End Class

<XmlType(Namespace:=API)>
Public Class AuditDataType
    Public Property insdate As String
    Public Property insCusUser As String
    Public Property source As SourceType
    Public Property transactionId As String
    Public Property index As Integer
    Public Property originalRequestVersion As String
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceDataResultType
    Public Property invoiceData As Byte()
    Public Property auditData As AuditDataType
    Public Property compressedContentIndicator As Boolean
End Class

<XmlRoot("QueryInvoiceDataResponse", Namespace:=API)>
Public Class QueryInvoiceDataResponse
    Inherits BasicResponseType
    Public Property invoiceDataResult As InvoiceDataResultType
End Class

<XmlRoot("QueryInvoiceCheckResponse", Namespace:=API)>
Public Class QueryInvoiceCheckResponse
    Inherits BasicResponseType
    Public Property invoiceCheckResult As Boolean
End Class

<XmlType(Namespace:=API)>
Public Class RelationalQueryParamType
    ''' <summary>
    ''' Written as its lowercase name, with the value as text prepared in invariant culture by
    ''' SetParams.
    ''' </summary>
    Public Property queryOperator As RelationalQueryOparatorType
    Public Property queryValue As String
End Class

<XmlType(Namespace:=API)>
Public Class MandatoryQueryParamsType
    Public Property invoiceIssueDate As DateIntervalParamType
End Class

<XmlType(Namespace:=API)>
Public Class AdditionalQueryParamsType
    Public Property paymentMethod As String
    Public Property currency As String
End Class

<XmlType(Namespace:=API)>
Public Class RelationalQueryParamsType
    ''' <summary>
    ''' Each entry becomes its own element of this name, so two entries form a range condition.
    ''' </summary>
    <XmlElement("invoiceDelivery")> Public Property invoiceDelivery As RelationalQueryParamType()
    <XmlElement("invoiceNetAmountHUF")> Public Property invoiceNetAmountHUF As RelationalQueryParamType()
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceQueryParamsType
    ''' <summary>
    ''' SetParams fills these three parts by dotted names such as
    ''' mandatoryQueryParams.invoiceIssueDate.dateFrom.
    ''' </summary>
    Public Property mandatoryQueryParams As MandatoryQueryParamsType
    Public Property additionalQueryParams As AdditionalQueryParamsType
    Public Property relationalQueryParams As RelationalQueryParamsType
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceDigestType
    Public Property invoiceNumber As String
    Public Property invoiceOperation As ManageInvoiceOperationType
    Public Property supplierTaxNumber As String
    Public Property supplierName As String
    Public Property customerTaxNumber As String
    Public Property customerName As String
    Public Property invoiceIssueDate As String
    Public Property invoiceDeliveryDate As String
    Public Property paymentMethod As String
    Public Property currency As String
    ''' <summary>
    ''' Decimal; the delimited digest output writes it in invariant culture, e.g. "1234.5".
    ''' </summary>
    Public Property invoiceNetAmountHUF As Decimal
    Public Property transactionId As String
    Public Property index As Integer
    Public Property originalInvoiceNumber As String
    Public Property insDate As String
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceDigestResultType
    Public Property currentPage As Integer
    Public Property availablePage As Integer
    ''' <summary>
    ''' The repeated invoiceDigest elements of one page; currentPage and availablePage give the
    ''' paging.
    ''' </summary>
    <XmlElement("invoiceDigest")> Public Property invoiceDigest As InvoiceDigestType()
End Class

<XmlRoot("QueryInvoiceDigestResponse", Namespace:=API)>
Public Class QueryInvoiceDigestResponse
    Inherits BasicResponseType
    Public Property invoiceDigestResult As InvoiceDigestResultType
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceChainQueryType
    Public Property invoiceNumber As String
    Public Property invoiceDirection As InvoiceDirectionType
    Public Property supplierTaxNumber As String
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceChainElementType
    Public Property invoiceNumber As String
    Public Property invoiceOperation As ManageInvoiceOperationType
    Public Property supplierTaxNumber As String
    Public Property customerTaxNumber As String
    Public Property insDate As String
    Public Property originalInvoiceNumber As String
End Class

<XmlType(Namespace:=API)>
Public Class InvoiceChainDigestResultType
    Public Property currentPage As Integer
    Public Property availablePage As Integer
    ''' <summary>
    ''' Repeated invoiceChainElement elements of one page of the chain.
    ''' </summary>
    <XmlElement("invoiceChainElement")> Public Property invoiceChainElement As InvoiceChainElementType()
End Class

<XmlRoot("QueryInvoiceChainDigestResponse", Namespace:=API)>
Public Class QueryInvoiceChainDigestResponse
    Inherits BasicResponseType
    Public Property invoiceChainDigestResult As InvoiceChainDigestResultType
End Class

<XmlType(Namespace:=API)>
Public Class TaxpayerDataType
    Public Property taxpayerName As String
    Public Property taxpayerShortName As String
    Public Property taxpayerId As String
    Public Property vatCode As String
    Public Property countyCode As String
    Public Property incorporation As String
    Public Property address As String
End Class

<XmlRoot("QueryTaxpayerResponse", Namespace:=API)>
Public Class QueryTaxpayerResponse
    Inherits BasicResponseType
    Public Property infoDate As DateTime
    Public Property taxpayerValidity As Boolean
    ''' <summary>
    ''' A single record; getTaxPayerDatasArray wraps it in a one-element array.
    ''' </summary>
    Public Property taxpayerData As TaxpayerDataType
End Class
