' STAND-IN for the online invoice service (API 2.0) of the tax authority, which can't be reached
' here. An HttpListener on 127.0.0.1 (port in App.config) that checks every request for real
' (well-formed XML, user, password hash, tax number, signature, exchange token), keeps in memory
' the invoices and transactions that manage calls send, and answers the queries from them.
' Users come from users.txt, taxpayers from taxpayers.txt.
Imports System.Globalization
Imports System.Net
Imports System.Xml.Serialization

Module NavServer
    Private Const PageSize As Integer = 10

    Private Class User
        Public Login, Password, SignKey, ExchangeKey, TaxNumber As String
    End Class

    Private Class Invoice
        Public Number, Supplier, Customer, SupplierName, CustomerName, IssueDate, DeliveryDate As String
        Public PaymentMethod, Currency, Original, TransactionId, InsDate, InsCusUser As String
        Public Operation As ManageInvoiceOperationType
        Public NetHUF As Decimal
        Public Index As Integer
        Public Annulled As Boolean
        Public Data As Byte()
    End Class

    Private Class Transaction
        Public Id, Login, InsDate As String
        Public Results As New List(Of ProcessingResultType)
        Public Items As New List(Of Byte())
    End Class

    Private Class Refusal
        Inherits Exception
        Public Code As String
        Public Status As HttpStatusCode
        Public Sub New(ByVal code As String, ByVal message As String, Optional ByVal status As HttpStatusCode = HttpStatusCode.BadRequest)
            MyBase.New(message)
            Me.Code = code
            Me.Status = status
        End Sub
    End Class

    Private users As New Dictionary(Of String, User)
    Private taxpayers As New Dictionary(Of String, QueryTaxpayerResponse)
    Private tokens As New Dictionary(Of String, Tuple(Of String, DateTime))
    ''' <summary>
    ''' Submitted invoices and transactions live only in this process's memory and are gone on
    ''' restart, unlike the real service, which keeps submitted data.
    ''' </summary>
    Private invoices As New List(Of Invoice)
    Private transactions As New List(Of Transaction)

    Private Function DataLines(ByVal file As String) As IEnumerable(Of String())
        Return IO.File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file)) _
            .Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(";"c))
    End Function

    Sub Main()
        For Each f As String() In DataLines("users.txt")
            users(f(0)) = New User With {.Login = f(0), .Password = f(1), .SignKey = f(2), .ExchangeKey = f(3), .TaxNumber = f(4)}
        Next
        For Each f As String() In DataLines("taxpayers.txt")
            taxpayers(f(0)) = New QueryTaxpayerResponse With {.taxpayerValidity = True, .infoDate = DateTime.Parse(f(7), CultureInfo.InvariantCulture),
                .taxpayerData = New TaxpayerDataType With {.taxpayerId = f(0), .vatCode = f(1), .countyCode = f(2), .taxpayerName = f(3),
                    .taxpayerShortName = f(4), .incorporation = f(5), .address = f(6)}}
        Next
        Dim listener As New HttpListener()
        ' The stub listens on plain HTTP on the loopback address. The real service is reached over
        ' HTTPS at its own host.
        listener.Prefixes.Add("http://127.0.0.1:" & System.Configuration.ConfigurationManager.AppSettings("Port") & "/")
        listener.Start()
        Console.WriteLine("NavServer: " & listener.Prefixes.First())
        Do
            Handle(listener.GetContext())
        Loop
    End Sub

    Private Sub Handle(ByVal ctx As HttpListenerContext)
        Dim status As HttpStatusCode = HttpStatusCode.OK
        Dim answer As String
        Dim req As SzlaBasicRequest = Nothing
        Try
            Dim body As String = New StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8).ReadToEnd()
            Dim doc As XDocument
            Try
                doc = XDocument.Parse(body)
            Catch ex As Xml.XmlException
                Throw New Refusal("INVALID_REQUEST", "Nem jól formált XML: " & ex.Message)
            End Try
            Dim op As String = ctx.Request.Url.Segments.Last()
            Dim type As Type = GetType(SzlaBasicRequest).Assembly.GetTypes().FirstOrDefault(Function(t) t.IsSubclassOf(GetType(SzlaBasicRequest)) _
                AndAlso t.GetCustomAttributes(GetType(XmlRootAttribute), False).Cast(Of XmlRootAttribute)().Any(Function(a) a.ElementName = doc.Root.Name.LocalName AndAlso a.Namespace = doc.Root.Name.NamespaceName))
            If type Is Nothing Then Throw New Refusal("INVALID_REQUEST", "Ismeretlen kérés: " & doc.Root.Name.ToString())
            req = CType(New XmlSerializer(type).Deserialize(New StringReader(body)), SzlaBasicRequest)
            If req.Operation <> op Then Throw New Refusal("INVALID_REQUEST", "A kérés nem a(z) " & op & " művelethez tartozik")
            Dim resp As BasicResponseType = Process(req, Authenticate(req), body)
            resp.header = req.header
            resp.result = New BasicResultType With {.funcCode = FunctionCodeType.OK}
            resp.software = req.software
            answer = Utils.ToXml(resp)
        Catch r As Refusal
            status = r.Status
            answer = Utils.ToXml(New GeneralErrorResponse With {.header = req?.header, .software = req?.software,
                .result = New BasicResultType With {.funcCode = FunctionCodeType.ERROR, .errorCode = r.Code, .message = r.Message}})
        Catch ex As Exception
            status = HttpStatusCode.InternalServerError
            answer = Utils.ToXml(New GeneralErrorResponse With {
                .result = New BasicResultType With {.funcCode = FunctionCodeType.ERROR, .errorCode = "OPERATION_FAILED", .message = ex.Message}})
        End Try
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(answer)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "application/xml;charset=UTF-8"
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>The user of the request, after its password hash, tax number and signature are checked.</summary>
    Private Function Authenticate(ByVal req As SzlaBasicRequest) As User
        Dim u As User = Nothing
        If req.user Is Nothing OrElse Not users.TryGetValue(If(req.user.login, ""), u) Then
            Throw New Refusal("INVALID_SECURITY_USER", "Ismeretlen felhasználó", HttpStatusCode.Unauthorized)
        End If
        If req.user.passwordHash?.Value <> Utils.Sha512(u.Password) Then
            Throw New Refusal("INVALID_SECURITY_USER", "Hibás jelszó", HttpStatusCode.Unauthorized)
        End If
        If req.user.taxNumber <> u.TaxNumber Then
            Throw New Refusal("INVALID_SECURITY_USER", "Az adószám nem a felhasználóé", HttpStatusCode.Unauthorized)
        End If
        Dim ts As DateTime
        If req.header Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(If(req.header.requestId, ""), "^[+a-zA-Z0-9_]{1,30}$") _
            OrElse Not DateTime.TryParseExact(req.header.timestamp, "yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture,
                DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal, ts) Then
            Throw New Refusal("INVALID_REQUEST", "Hibás fejléc (requestId vagy timestamp)")
        End If
        If req.user.requestSignature?.Value <> Utils.RequestSignature(req.header.requestId, ts, u.SignKey, req.SignatureItems()) Then
            Throw New Refusal("INVALID_REQUEST_SIGNATURE", "Hibás kérésaláírás", HttpStatusCode.Unauthorized)
        End If
        Return u
    End Function

    Private Function Process(ByVal req As SzlaBasicRequest, ByVal u As User, ByVal body As String) As BasicResponseType
        Select Case True
            Case TypeOf req Is SzlaTokenExchangeRequest
                Dim token As String = Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N").Substring(0, 16)
                Dim now As DateTime = DateTime.UtcNow
                tokens(token) = Tuple.Create(u.Login, now.AddMinutes(5))
                Using aes = Utils.TokenCipher(u.ExchangeKey), enc = aes.CreateEncryptor()
                    Dim plain As Byte() = Text.Encoding.UTF8.GetBytes(token)
                    Return New TokenExchangeResponse With {.encodedExchangeToken = enc.TransformFinalBlock(plain, 0, plain.Length),
                        .tokenValidityFrom = now, .tokenValidityTo = now.AddMinutes(5)}
                End Using
            Case TypeOf req Is SzlaManageInvoiceRequest
                Dim m As SzlaManageInvoiceRequest = CType(req, SzlaManageInvoiceRequest)
                Dim t As Transaction = NewTransaction(u, m.exchangeToken)
                For Each item As InvoiceOperationType In m.invoiceOperations.invoiceOperation
                    t.Items.Add(item.invoiceData)
                    ' Each item is validated and stored within the manage call itself, so its
                    ' status is already final when queried. The real service processes submissions
                    ' asynchronously, and a status query can find them still received or
                    ' processing.
                    t.Results.Add(ProcessInvoice(u, t, item))
                Next
                Return New ManageInvoiceResponse With {.transactionId = t.Id}
            Case TypeOf req Is SzlaManageAnnulmentRequest
                Dim m As SzlaManageAnnulmentRequest = CType(req, SzlaManageAnnulmentRequest)
                Dim t As Transaction = NewTransaction(u, m.exchangeToken)
                For Each item As AnnulmentOperationType In m.annulmentOperations.annulmentOperation
                    t.Items.Add(item.invoiceAnnulment)
                    t.Results.Add(ProcessAnnulment(u, item))
                Next
                Return New ManageAnnulmentResponse With {.transactionId = t.Id}
            Case TypeOf req Is SzlaQueryTransactionStatus
                Dim q As SzlaQueryTransactionStatus = CType(req, SzlaQueryTransactionStatus)
                Dim t As Transaction = transactions.FirstOrDefault(Function(x) x.Id = q.transactionId AndAlso x.Login = u.Login)
                If t Is Nothing Then Throw New Refusal("INVALID_REQUEST", "Ismeretlen tranzakció: " & q.transactionId)
                For i As Integer = 0 To t.Results.Count - 1
                    t.Results(i).originalRequest = If(q.returnOriginalRequest, t.Items(i), Nothing)
                Next
                Return New QueryTransactionStatusResponse With {.processingResults = New ProcessingResultListType With {
                    .processingResult = t.Results.ToArray(), .originalRequestVersion = "2.0"}}
            Case TypeOf req Is SzlaQueryTransactionList
                Dim q As SzlaQueryTransactionList = CType(req, SzlaQueryTransactionList)
                Dim found = transactions.Where(Function(x) x.Login = u.Login AndAlso String.CompareOrdinal(x.InsDate, q.insDate.dateTimeFrom) >= 0 AndAlso String.CompareOrdinal(x.InsDate, q.insDate.dateTimeTo) <= 0) _
                    .Select(Function(x) New TransactionType With {.transactionId = x.Id, .requestStatus = InvoiceStatusType.DONE, .originalRequestVersion = "2.0",
                        .itemCount = x.Results.Count, .insDate = x.InsDate, .insCusUser = x.Login, .source = SourceType.XML}).ToList()
                Return New QueryTransactionListResponse With {.transactionListResult = New TransactionListResultType With {
                    .currentPage = q.page, .availablePage = Pages(found.Count), .transaction = PageOf(found, q.page)}}
            Case TypeOf req Is SzlaQueryInvoiceDataRequest
                Dim q As InvoiceNumberQueryType = CType(req, SzlaQueryInvoiceDataRequest).invoiceNumberQuery
                Dim inv As Invoice = Find(u, q.invoiceNumber, q.invoiceDirection, q.supplierTaxNumber).FirstOrDefault()
                Return New QueryInvoiceDataResponse With {.invoiceDataResult = If(inv Is Nothing, Nothing, New InvoiceDataResultType With {
                    .invoiceData = inv.Data, .auditData = New AuditDataType With {.insdate = inv.InsDate, .insCusUser = inv.InsCusUser,
                        .source = SourceType.XML, .transactionId = inv.TransactionId, .index = inv.Index, .originalRequestVersion = "2.0"}})}
            Case TypeOf req Is SzlaQueryInvoiceCheckRequest
                Dim q As InvoiceNumberQueryType = CType(req, SzlaQueryInvoiceCheckRequest).invoiceNumberQuery
                Return New QueryInvoiceCheckResponse With {.invoiceCheckResult = Find(u, q.invoiceNumber, q.invoiceDirection, q.supplierTaxNumber).Any()}
            Case TypeOf req Is SzlaQueryInvoiceDigestrequest
                Dim q As SzlaQueryInvoiceDigestrequest = CType(req, SzlaQueryInvoiceDigestrequest)
                Dim found = Find(u, Nothing, q.invoiceDirection, Nothing).Where(Function(i) Matches(i, q.invoiceQueryParams)).Select(
                    Function(i) New InvoiceDigestType With {.invoiceNumber = i.Number, .invoiceOperation = i.Operation, .supplierTaxNumber = i.Supplier,
                        .supplierName = i.SupplierName, .customerTaxNumber = i.Customer, .customerName = i.CustomerName, .invoiceIssueDate = i.IssueDate,
                        .invoiceDeliveryDate = i.DeliveryDate, .paymentMethod = i.PaymentMethod, .currency = i.Currency, .invoiceNetAmountHUF = i.NetHUF,
                        .transactionId = i.TransactionId, .index = i.Index, .originalInvoiceNumber = i.Original, .insDate = i.InsDate}).ToList()
                Return New QueryInvoiceDigestResponse With {.invoiceDigestResult = New InvoiceDigestResultType With {
                    .currentPage = q.page, .availablePage = Pages(found.Count), .invoiceDigest = PageOf(found, q.page)}}
            Case TypeOf req Is SzlaQueryInvoiceChainDigestRequest
                Dim q As SzlaQueryInvoiceChainDigestRequest = CType(req, SzlaQueryInvoiceChainDigestRequest)
                Dim c As InvoiceChainQueryType = q.invoiceChainQuery
                Dim inv As Invoice = Find(u, c.invoiceNumber, c.invoiceDirection, c.supplierTaxNumber).FirstOrDefault()
                Dim chain As New List(Of InvoiceChainElementType)
                If inv IsNot Nothing Then
                    Dim base As String = If(inv.Original, inv.Number)
                    chain = invoices.Where(Function(i) i.Supplier = inv.Supplier AndAlso (i.Number = base OrElse i.Original = base)).Select(
                        Function(i) New InvoiceChainElementType With {.invoiceNumber = i.Number, .invoiceOperation = i.Operation, .supplierTaxNumber = i.Supplier,
                            .customerTaxNumber = i.Customer, .insDate = i.InsDate, .originalInvoiceNumber = i.Original}).ToList()
                End If
                Return New QueryInvoiceChainDigestResponse With {.invoiceChainDigestResult = New InvoiceChainDigestResultType With {
                    .currentPage = q.page, .availablePage = Pages(chain.Count), .invoiceChainElement = PageOf(chain, q.page)}}
            Case Else
                Dim q As SzlaQueryTaxpayer = CType(req, SzlaQueryTaxpayer)
                If Not Text.RegularExpressions.Regex.IsMatch(If(q.taxNumber, ""), "^[0-9]{8}$") Then
                    Throw New Refusal("INVALID_REQUEST", "Az adószám 8 számjegy")
                End If
                Dim tp As QueryTaxpayerResponse = Nothing
                Return If(taxpayers.TryGetValue(q.taxNumber, tp), tp, New QueryTaxpayerResponse With {.infoDate = DateTime.UtcNow.Date})
        End Select
    End Function

    Private Function Pages(ByVal count As Integer) As Integer
        Return (count + PageSize - 1) \ PageSize
    End Function

    Private Function PageOf(Of T)(ByVal items As List(Of T), ByVal page As Integer) As T()
        Return items.Skip((page - 1) * PageSize).Take(PageSize).ToArray()
    End Function

    ''' <summary>A transaction for a manage call, after its exchange token is checked and spent.</summary>
    Private Function NewTransaction(ByVal u As User, ByVal token As String) As Transaction
        Dim issued As Tuple(Of String, DateTime) = Nothing
        If token Is Nothing OrElse Not tokens.TryGetValue(token, issued) OrElse issued.Item1 <> u.Login OrElse issued.Item2 < DateTime.UtcNow Then
            Throw New Refusal("INVALID_EXCHANGE_TOKEN", "Érvénytelen vagy lejárt adatszolgáltatási token")
        End If
        tokens.Remove(token)
        Dim t As New Transaction With {.Id = DateTime.UtcNow.ToString("yyMMddHHmmss") & (transactions.Count + 1).ToString("D5"),
            .Login = u.Login, .InsDate = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")}
        transactions.Add(t)
        Return t
    End Function

    ''' <summary>The user's invoices in the direction: issued by the user, or received from the supplier.</summary>
    Private Function Find(ByVal u As User, ByVal number As String, ByVal direction As InvoiceDirectionType, ByVal supplier As String) As IEnumerable(Of Invoice)
        Return invoices.Where(Function(i) (number Is Nothing OrElse i.Number = number) AndAlso If(direction = InvoiceDirectionType.OUTBOUND,
            i.Supplier = u.TaxNumber, i.Customer = u.TaxNumber AndAlso (supplier Is Nothing OrElse i.Supplier = supplier)))
    End Function

    ''' <summary>Whether the invoice meets every parameter the digest query sent.</summary>
    Private Function Matches(ByVal i As Invoice, ByVal p As InvoiceQueryParamsType) As Boolean
        Dim range As DateIntervalParamType = p?.mandatoryQueryParams?.invoiceIssueDate
        If range Is Nothing Then Throw New Refusal("INVALID_REQUEST", "Hiányzó kötelező lekérdezési paraméter")
        If String.CompareOrdinal(i.IssueDate, range.dateFrom) < 0 OrElse String.CompareOrdinal(i.IssueDate, range.dateTo) > 0 Then Return False
        Dim a As AdditionalQueryParamsType = p.additionalQueryParams
        If a?.paymentMethod IsNot Nothing AndAlso a.paymentMethod <> i.PaymentMethod Then Return False
        If a?.currency IsNot Nothing AndAlso a.currency <> i.Currency Then Return False
        Dim r As RelationalQueryParamsType = p.relationalQueryParams
        Return If(r?.invoiceDelivery, {}).All(Function(x) Compare(String.CompareOrdinal(i.DeliveryDate, x.queryValue), x.queryOperator)) AndAlso
            If(r?.invoiceNetAmountHUF, {}).All(Function(x) Compare(i.NetHUF.CompareTo(Decimal.Parse(x.queryValue, CultureInfo.InvariantCulture)), x.queryOperator))
    End Function

    Private Function Compare(ByVal sign As Integer, ByVal op As RelationalQueryOparatorType) As Boolean
        Select Case op
            Case RelationalQueryOparatorType.eq : Return sign = 0
            Case RelationalQueryOparatorType.gt : Return sign > 0
            Case RelationalQueryOparatorType.gte : Return sign >= 0
            Case RelationalQueryOparatorType.lt : Return sign < 0
            Case Else : Return sign <= 0
        End Select
    End Function

    Private Function Aborted(ByVal index As Integer, ByVal code As String, ByVal message As String) As ProcessingResultType
        Return New ProcessingResultType With {.index = index, .invoiceStatus = InvoiceStatusType.ABORTED,
            .businessValidationMessages = {New ValidationResultType With {.validationResultCode = "ERROR", .validationErrorCode = code, .message = message}}}
    End Function

    Private Function ProcessInvoice(ByVal u As User, ByVal t As Transaction, ByVal item As InvoiceOperationType) As ProcessingResultType
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllBytes(file, item.invoiceData)
        ' Only the schema, the supplier tax number, number uniqueness and the original invoice are
        ' checked here. The real service also runs further business checks on the invoice content
        ' and can answer with warnings.
        Dim check As String = Utils.XsdXmlSchemaValidate(file, Utils.XSDFilePath)
        IO.File.Delete(file)
        If Not check.EndsWith(": érvényes") Then
            Return New ProcessingResultType With {.index = item.index, .invoiceStatus = InvoiceStatusType.ABORTED,
                .technicalValidationMessages = {New ValidationResultType With {.validationResultCode = "ERROR", .validationErrorCode = "SCHEMA_VIOLATION", .message = check.Substring(file.Length + 2)}}}
        End If
        Dim x As XElement = XDocument.Load(New MemoryStream(item.invoiceData)).Root
        Dim v = Function(path As String) x.XPathValue(path)
        Dim inv As New Invoice With {.Number = v("invoiceNumber"), .IssueDate = v("invoiceIssueDate"), .Operation = item.invoiceOperation,
            .Original = v("invoiceMain/invoice/invoiceReference/originalInvoiceNumber"),
            .Supplier = v("invoiceMain/invoice/invoiceHead/supplierInfo/supplierTaxNumber/taxpayerId"),
            .SupplierName = v("invoiceMain/invoice/invoiceHead/supplierInfo/supplierName"),
            .Customer = v("invoiceMain/invoice/invoiceHead/customerInfo/customerTaxNumber/taxpayerId"),
            .CustomerName = v("invoiceMain/invoice/invoiceHead/customerInfo/customerName"),
            .DeliveryDate = v("invoiceMain/invoice/invoiceHead/invoiceDetail/invoiceDeliveryDate"),
            .PaymentMethod = v("invoiceMain/invoice/invoiceHead/invoiceDetail/paymentMethod"),
            .Currency = v("invoiceMain/invoice/invoiceHead/invoiceDetail/currencyCode"),
            .NetHUF = Decimal.Parse(v("invoiceMain/invoice/invoiceSummary/invoiceNetAmountHUF"), CultureInfo.InvariantCulture),
            .TransactionId = t.Id, .Index = item.index, .InsDate = t.InsDate, .InsCusUser = u.Login, .Data = item.invoiceData}
        If inv.Supplier <> u.TaxNumber Then Return Aborted(item.index, "INVALID_SUPPLIER", "Az eladó adószáma nem a beküldőé")
        If invoices.Any(Function(i) i.Supplier = inv.Supplier AndAlso i.Number = inv.Number) Then
            Return Aborted(item.index, "INVOICE_NUMBER_NOT_UNIQUE", "A(z) " & inv.Number & " számlaszám már szerepel")
        End If
        If item.invoiceOperation = ManageInvoiceOperationType.CREATE Then
            inv.Original = Nothing
        ElseIf inv.Original Is Nothing OrElse Not invoices.Any(Function(i) i.Supplier = inv.Supplier AndAlso i.Number = inv.Original) Then
            Return Aborted(item.index, "ORIGINAL_INVOICE_NOT_FOUND", "Nincs ilyen eredeti számla: " & inv.Original)
        End If
        invoices.Add(inv)
        Return New ProcessingResultType With {.index = item.index, .invoiceStatus = InvoiceStatusType.DONE}
    End Function

    Private Function ProcessAnnulment(ByVal u As User, ByVal item As AnnulmentOperationType) As ProcessingResultType
        Dim reference As String
        Try
            reference = XDocument.Load(New MemoryStream(item.invoiceAnnulment)).Root.Element(XName.Get("annulmentReference", ANNUL))?.Value
        Catch ex As Xml.XmlException
            Return Aborted(item.index, "INVALID_ANNULMENT", ex.Message)
        End Try
        Dim inv As Invoice = invoices.FirstOrDefault(Function(i) i.Supplier = u.TaxNumber AndAlso i.Number = reference AndAlso Not i.Annulled)
        If inv Is Nothing Then Return Aborted(item.index, "ANNULMENT_REFERENCE_NOT_FOUND", "Nincs technikailag érvényteleníthető számla: " & reference)
        ' The annulment takes effect at once here. On the real service, a technical annulment must
        ' first be confirmed by the taxpayer in its web interface.
        inv.Annulled = True
        Return New ProcessingResultType With {.index = item.index, .invoiceStatus = InvoiceStatusType.DONE}
    End Function

    ''' <summary>The text of the element at a path of data namespace names, Nothing when it is missing.</summary>
    <Runtime.CompilerServices.Extension>
    Private Function XPathValue(ByVal x As XElement, ByVal path As String) As String
        For Each name As String In path.Split("/"c)
            x = x?.Element(XName.Get(name, Ns.DATA))
        Next
        Return x?.Value
    End Function
End Module
