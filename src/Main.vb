' Windows Forms main window that builds requests with the OnlineSzamla request classes, sends them
' and shows what comes back. Each request method follows the same path. It fills a request object
' from form controls, calls GenXML and shows the XML in RichTextBox1, then calls Send. If response
' is non-empty, it is parsed into RichTextBox2 and results are bound to DataGridView1. Otherwise
' errorresponse is parsed and the list from Utils.writeErrorMessages is bound instead. Load must
' run first because it loads the settings and calls the Utils initialisers, and some queries write
' fixed temp files that other buttons open later.
Imports OnlineSzamla
Public Class Main
    ''' <summary>
    ''' Version, creator and created texts are only copied into Label3, Label5 and Label6 when the
    ''' form loads.
    ''' </summary>
    Private version As String = "Verzió:2.50"
    Private creator As String = "VALVATRA"
    Private created As String = "2020.05.31"
    Private params As New List(Of OnlineSzamla.Param)
    Private simpleQuery As Boolean = True
    Private nErrors As Integer = 0
    Private strErrorMsg As String = String.Empty

    Public ReadOnly Property Errors As String
        Get
            Return strErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' Runs once before any button can be used; the request methods rely on the settings and the
    ''' Utils initialisation done here.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label3.Text = version
        Label5.Text = creator
        Label6.Text = created
        'betöltő esemény
        comboBox1.SelectedIndex = 0
        DirectionComboBox.SelectedIndex = 0 'Kibocsátott
        DirectionComboBox2.SelectedIndex = 0 'Kibocsátott
        ' A fresh AppSettings is assigned first so that Load can be called on an instance; the
        ' object Load returns then replaces it in My.Settings.
        My.Settings.OnlineSzamlaSettings = New AppSettings
        My.Settings.OnlineSzamlaSettings = My.Settings.OnlineSzamlaSettings.Load
        ' Both initialisers run only after the settings object is in place; SettingsButton_Click
        ' calls Initparams again after the settings are edited.
        OnlineSzamla.Utils.Initparams()
        OnlineSzamla.Utils.initUSer()
        ' The third-party validation button stays visible only when Utils.testToolUsing is True.
        If Not Utils.testToolUsing Then
            Check3rdButton.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves every request button; it first clears both text boxes and the grid so
    ''' output from an earlier request is never mixed with the new one.
    ''' </summary>
    Private Sub startbuttons_Click(sender As Object, e As EventArgs) Handles button1.Click, button2.Click, button3.Click, button4.Click,
        Button12.Click, Button13.Click, Button14.Click, Button16.Click, Button17.Click, button5.Click
        RichTextBox1.Text = ""
        RichTextBox2.Text = ""
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Clear()
        ' InvoiceButton is disabled on every request and is enabled again only by QueryInvoicedata
        ' when it has written invoice data to the temp file.
        InvoiceButton.Enabled = False
        ' Dispatch is by the clicked button's caption, read late-bound and upper-cased, so
        ' captions must match these strings in any letter case. For example, "queryInvoiceData"
        ' becomes "QUERYINVOICEDATA" and runs QueryInvoicedata; an unmatched caption only clears
        ' the output.
        Select Case sender.text.toupper
            Case "MANAGEANNULMENT"
                manageAnnulment(XMLFile_textBox.Text)
            Case "MANAGEINVOICE"
                ' The combo's selected index is converted to ManageInvoiceOperationType, so the
                ' order of the combo items must follow the enum's numeric values.
                manageInvoice(XMLFile_textBox.Text, comboBox1.SelectedIndex)
            Case "QUERYINVOICECHAINDIGEST"
                QueryInvoiceChainDigest()
            Case "QUERYINVOICECHECK"
                QueryInvoiceCheck()
            Case "QUERYINVOICEDATA"
                QueryInvoicedata()
            Case "QUERYINVOICEDIGEST"
                QueryInvoiceDigest()
            Case "QUERYTRANSACTIONLIST"
                queryTransactionList()
            Case "QUERYTRANSACTIONSTATUS"
                queryTransactionStatus(textBox2.Text)
            Case "QUERYTAXPAYER"
                queryTaxPayer(textBox4.Text)
            Case "TOKENEXCHANGE"
                tokenExchange()
        End Select
    End Sub

    ''' <summary>
    ''' Annulment needs an exchange token, so tokenExchange runs first and the method stops when no
    ''' token comes back, leaving the token error on screen.
    ''' </summary>
    Private Sub manageAnnulment(ByVal XMLfile As String)
        Dim token As String
        token = tokenExchange()
        If String.IsNullOrEmpty(token) Then
            Return
        End If
        Dim req As New SzlaManageAnnulmentRequest
        ' RadioButton1 picks between a single XML file and a folder of XML files;
        ' FileDirButton_Click uses the same flag to choose between a file dialog and a folder
        ' dialog, so the radio state should be the same at pick time and at send time.
        If RadioButton1.Checked Then
            req.AddSzamlaXmlfromFile(XMLfile)
        Else
            req.AddSzamlaXmlfromDirectory(XMLfile)
        End If
        ' The token is set before GenXML so that it is part of the generated request.
        req.exchangeToken = token

        Dim XmlReq As String
        XmlReq = req.GenXML()
        ' The request is shown before Send, so the outgoing XML stays visible even when the call
        ' fails.
        RichTextBox1.Text = Utils.PrettyXML(XmlReq)
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            Dim xd As XDocument = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            ' On success the grid shows a one-row list holding the transaction id, which can be
            ' used with queryTransactionStatus.
            Dim itemlist As CStringItem() = New CStringItem() _
            {
                New CStringItem(req.Transaction.transactionId)
             }
            DataGridView1.DataSource = itemlist
        Else
            Dim xd As XDocument = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as manageAnnulment. In addition, the chosen operation is passed along
    ''' with each file added, whether from a single file or a directory.
    ''' </summary>
    Private Sub manageInvoice(ByVal XMLfile As String, ByVal operation As ManageInvoiceOperationType)
        Dim token As String = tokenExchange()
        If String.IsNullOrEmpty(token) Then
            Return
        End If
        Dim req As New SzlaManageInvoiceRequest
        If RadioButton1.Checked Then
            req.AddSzamlaXmlfromFile(XMLfile, operation)
        Else
            req.AddSzamlaXmlfromDirectory(XMLfile, operation)
        End If

        req.exchangeToken = token
        Dim XmlReq As String
        XmlReq = req.GenXML()
        RichTextBox1.Text = Utils.PrettyXML(XmlReq)
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            Dim xd As XDocument = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            Dim itemlist As CStringItem() = New CStringItem() _
            {
                New CStringItem(req.Transaction.transactionId)
             }
            DataGridView1.DataSource = itemlist
        Else
            Dim xd As XDocument = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Queries the chain of an invoice number. The page comes from IndexNumericUpDown, and the
    ''' paging result is written back so the user can request the next page.
    ''' </summary>
    Private Sub QueryInvoiceChainDigest()
        Dim req As New SzlaQueryInvoiceChainDigestRequest
        req.page = IndexNumericUpDown.Value
        Dim direction As InvoiceDirectionType
        ' IIf evaluates both branches and returns Object, which is converted back to the enum
        ' here. Index 0 gives OUTBOUND, and any other index, including -1, gives INBOUND.
        direction = IIf(DirectionComboBox.SelectedIndex = 0, InvoiceDirectionType.OUTBOUND, InvoiceDirectionType.INBOUND)
        ' SetPropertyEx takes a dotted path, so the nested invoiceChainQuery members are addressed
        ' by name; a typo in the path string is not caught by the compiler.
        Utils.SetPropertyEx(req, "invoiceChainQuery.invoiceNumber", SzamlaszamTextBox.Text.Trim, True)
        Utils.SetPropertyEx(req, "invoiceChainQuery.invoiceDirection", direction, True)


        ' The supplier tax number is sent only when the box has text. The box is enabled only for
        ' the inbound direction, but text typed earlier stays in it and is still sent after
        ' switching back.
        If Not String.IsNullOrEmpty(SupAdoszamTextBox.Text) Then
            Utils.SetPropertyEx(req, "invoiceChainQuery.supplierTaxNumber", SupAdoszamTextBox.Text, True)
        End If
        Dim XmlReq As String
        XmlReq = req.GenXML()
        ' The generated XML is parsed only so that XDocument.ToString can show it indented.
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            ' Current and available page counts come from the parsed response and are shown for
            ' paging.
            qiCurrentPageTextBox.Text = req.currentPage.ToString()
            qiAvailablePageTextBox.Text = req.availablePage.ToString()
        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Checks whether an invoice number exists. It uses the same direction and supplier rules as
    ''' QueryInvoiceChainDigest, but under the invoiceNumberQuery path.
    ''' </summary>
    Private Sub QueryInvoiceCheck()
        Dim req As New SzlaQueryInvoiceCheckRequest
        Dim direction As InvoiceDirectionType
        direction = IIf(DirectionComboBox.SelectedIndex = 0, InvoiceDirectionType.OUTBOUND, InvoiceDirectionType.INBOUND)
        Utils.SetPropertyEx(req, "invoiceNumberQuery.invoiceNumber", SzamlaszamTextBox.Text.Trim, True)
        Utils.SetPropertyEx(req, "invoiceNumberQuery.invoiceDirection", direction, True)

        If Not String.IsNullOrEmpty(SupAdoszamTextBox.Text) Then
            Utils.SetPropertyEx(req, "invoiceNumberQuery.supplierTaxNumber", SupAdoszamTextBox.Text, True)
        End If
        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            ' The result message goes to textBox2; isFoundInvoice then picks which of the two
            ' messages is shown.
            textBox2.Text = req.CheckInvoice.result.message
            If req.isFoundInvoice Then
                MessageBox.Show("Beküldött számla")
            Else
                MessageBox.Show("Számla nem található")
            End If

        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Fetches one invoice's data by number. When data is present it is saved to a temp file, and
    ''' its audit fields are listed in the grid.
    ''' </summary>
    Private Sub QueryInvoicedata()
        Dim req As New SzlaQueryInvoiceDataRequest
        Dim direction As InvoiceDirectionType
        direction = IIf(DirectionComboBox.SelectedIndex = 0, InvoiceDirectionType.OUTBOUND, InvoiceDirectionType.INBOUND)
        Utils.SetPropertyEx(req, "invoiceNumberQuery.invoiceNumber", SzamlaszamTextBox.Text.Trim, True)
        Utils.SetPropertyEx(req, "invoiceNumberQuery.invoiceDirection", direction, True)

        If Not String.IsNullOrEmpty(SupAdoszamTextBox.Text) Then
            Utils.SetPropertyEx(req, "invoiceNumberQuery.supplierTaxNumber", SupAdoszamTextBox.Text, True)
        End If
        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            If Not req.InvoiceData Is Nothing Then
                ' Opened with append set to False, so each query overwrites temp\szamla.xml;
                ' invoiceButton_Click opens this same path.
                Dim fwStream As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(My.Computer.FileSystem.SpecialDirectories.Temp + "\szamla.xml", False)
                fwStream.WriteLine(req.invoiceXML)
                fwStream.Close()
                InvoiceButton.Enabled = True
            End If
            ' The null-conditional operator yields Nothing when InvoiceData is Nothing, so the
            ' audit grid is skipped instead of throwing.
            Dim idr As InvoiceDataResultType = req.InvoiceData?.invoiceDataResult
            If Not idr Is Nothing Then
                Dim itemlist As CStringItem() = New CStringItem() _
            {
                New CStringItem(idr.auditData.insCusUser),
                New CStringItem(idr.auditData.insdate),
                New CStringItem(idr.auditData.transactionId),
                New CStringItem([Enum].GetName(GetType(SourceType), idr.auditData.source))
         }
                DataGridView1.DataSource = itemlist
            End If

        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub
    ''' <summary>
    ''' Builds an invoice digest query. Page and direction come from the second set of controls,
    ''' only the issue dates come from pickers, and the other filters are fixed values in the code.
    ''' </summary>
    Private Sub QueryInvoiceDigest()
        Dim req As New SzlaQueryInvoiceDigestrequest
        Utils.SetPropertyEx(req, "page", Convert.ToInt32(IndexNumericUpDown2.Value), True)
        Utils.SetPropertyEx(req, "invoiceDirection", IIf(DirectionComboBox2.SelectedIndex = 0, InvoiceDirectionType.OUTBOUND, InvoiceDirectionType.INBOUND), True)
        ' Each AddParam takes a dotted path, a value and an optional relational operator;
        ' mandatory and additional parameters pass Nothing because they have no operator.
        req.AddParam("mandatoryQueryParams.invoiceIssueDate.dateFrom", DateTimePicker3.Value.ToString("yyyy-MM-dd"), Nothing)
        req.AddParam("mandatoryQueryParams.invoiceIssueDate.dateTo", DateTimePicker4.Value.ToString("yyyy-MM-dd"), Nothing)
        req.AddParam("additionalQueryParams.paymentMethod", PaymentMethodType.TRANSFER, Nothing)
        req.AddParam("additionalQueryParams.currency", "HUF", Nothing)
        req.AddParam("relationalQueryParams.invoiceDelivery", "2020-01-15", RelationalQueryOparatorType.eq)
        ' The same path is added twice, once with gt 200000 and once with lt 300000, giving a net
        ' amount range with both ends excluded.
        req.AddParam("relationalQueryParams.invoiceNetAmountHUF", 200000, RelationalQueryOparatorType.gt)
        req.AddParam("relationalQueryParams.invoiceNetAmountHUF", 300000, RelationalQueryOparatorType.lt)
        ' SetParams must run after all AddParam calls and before GenXML so that the collected
        ' parameters are part of the XML.
        req.SetParams()

        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            TextBox10.Text = req.currentPage
            TextBox9.Text = req.availablePage
            If Not req.DigestResult Is Nothing Then
                ' The invoice XML is written to the same temp szamla.xml as in QueryInvoicedata,
                ' but InvoiceButton is not enabled here.
                Dim fwStream As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(My.Computer.FileSystem.SpecialDirectories.Temp + "\szamla.xml", False)
                fwStream.WriteLine(req.invoiceXML)
                fwStream.Close()
            End If

            Dim ls As InvoiceDigestType() = req.getDigestListArray()
            If Not ls Is Nothing Then
                DataGridView1.DataSource = ls
                ' The delimited digest list replaces the response XML that was just shown in
                ' RichTextBox2; the header flag is passed as True with a semicolon separator.
                RichTextBox2.Text = req.getDigestListDelimited(True, ";")
            End If

        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Lists transactions inserted between the two pickers for the page set in IndexNumericUpDown3.
    ''' </summary>
    Private Sub queryTransactionList()
        Dim req As New SzlaQueryTransactionList
        req.page = IndexNumericUpDown3.Value
        ' The picked local time in UTC, in the "s" format plus ".000Z": zero milliseconds and a Z
        ' suffix. For example, a pick at 14:30:05 in UTC+1 yields "…T13:30:05.000Z".
        Utils.SetPropertyEx(req, "insDate.dateTimeFrom", TolDateTimePickerQtl.Value.ToUniversalTime().ToString("s") + ".000Z", True)
        Utils.SetPropertyEx(req, "insDate.dateTimeTo", IgDateTimePickerQtl.Value.ToUniversalTime().ToString("s") + ".000Z", True)
        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            qtlCurrentpageTextBox.Text = req.currentPage.ToString()
            qtlAvailablePageTextBox.Text = req.availablePage.ToString()
            ' The transaction list is bound only when the response reports at least one available
            ' page.
            If req.availablePage > 0 Then
                DataGridView1.DataSource = req.transaction
            End If
        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Queries one transaction's status. With TrackingCheckBox checked, the shown request and
    ''' response are saved to temp files, and the files are mailed from the Finally block.
    ''' </summary>
    Private Sub queryTransactionStatus(ByVal tranzakcioID As String)
        Dim attachments As List(Of String) = New List(Of String)
        Try
            Dim req As New SzlaQueryTransactionStatus
            ' The id usually comes from textBox2, where the manage methods' grid shows the
            ' transaction id that can be copied over.
            req.SetTransactionID(tranzakcioID)
            req.returnOriginalRequest = OriginalRequestcheckBox.Checked

            Dim XmlReq As String
            XmlReq = req.GenXML()
            Dim xd As XDocument = XDocument.Parse(XmlReq)

            RichTextBox1.Text = xd.ToString
            If TrackingCheckBox.Checked Then
                Dim fwStream As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(My.Computer.FileSystem.SpecialDirectories.Temp + "\request.xml", False)
                ' The pretty-printed text from RichTextBox1 is saved, not the raw XmlReq that is
                ' sent.
                fwStream.WriteLine(RichTextBox1.Text)
                fwStream.Close()
                attachments.Add(My.Computer.FileSystem.SpecialDirectories.Temp + "\request.xml")
            End If

            req.Send(XmlReq)
            If Not String.IsNullOrEmpty(req.response) Then
                xd = XDocument.Parse(req.response)
                RichTextBox2.Text = xd.ToString

                ' Message and processing results are shown only when funcCode is OK; other result
                ' codes leave only the XML in RichTextBox2.
                If req.InvoiceStatus.result.funcCode = OnlineSzamla.FunctionCodeType.OK Then
                    If Not req.InvoiceStatus.result.message Is Nothing Then
                        textBox2.Text = req.InvoiceStatus.result.message
                    End If
                    If Not req.InvoiceStatus.processingResults Is Nothing Then
                        textBox2.Text = req.InvoiceStatus.result.message
                        DataGridView1.DataSource = req.getProcessingResultArray
                    End If
                End If

            Else
                xd = XDocument.Parse(req.errorresponse)
                RichTextBox2.Text = xd.ToString
                DataGridView1.DataSource = Utils.writeErrorMessages(req)
            End If
            If TrackingCheckBox.Checked Then
                Dim fwStream As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(My.Computer.FileSystem.SpecialDirectories.Temp + "\response.xml", False)
                ' RichTextBox2 holds either the success response or the error response, so
                ' response.xml captures whichever came back.
                fwStream.WriteLine(RichTextBox2.Text)
                fwStream.Close()
                attachments.Add(My.Computer.FileSystem.SpecialDirectories.Temp + "\response.xml")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Helyi hibaüzenet TransactionQueryRequest", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally block also runs after an exception, so a request.xml already written is
            ' still mailed even if the send failed.
            If TrackingCheckBox.Checked AndAlso attachments.Count > 0 Then
                MessageBox.Show(attachments.Count.ToString & " csatolmány küldése")
                SendMail(attachments)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a tax number. A valid one shows a message with the data-change date formatted as
    ''' yyyy.MM.dd and fills the grid with taxpayer data.
    ''' </summary>
    Private Sub queryTaxPayer(ByVal taxNumber As String)
        Dim req As New SzlaQueryTaxpayer
        req.SetTaxNumber(taxNumber)
        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)

        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString
            textBox2.Text = req.TaxPayer.result.message
            Dim valasz As String
            If req.isValidTaxpayer Then
                valasz = "Érvényes adószám"
                valasz = valasz + vbCrLf + "adatváltozás:" + req.infoDate.ToString("yyyy.MM.dd")
                MessageBox.Show(valasz)
                DataGridView1.DataSource = req.getTaxPayerDatasArray
            Else
                'invalid
                MessageBox.Show("Érvénytelen adószám")
            End If
        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
    End Sub

    ''' <summary>
    ''' Returns the decoded exchange token on success and Nothing on error, and callers test the
    ''' result with IsNullOrEmpty. It also writes its own request, response and grid output, which
    ''' the calling manage method later overwrites unless the token exchange failed.
    ''' </summary>
    Private Function tokenExchange() As String
        Dim req As New SzlaTokenExchangeRequest
        Dim XmlReq As String
        XmlReq = req.GenXML()
        Dim xd As XDocument = XDocument.Parse(XmlReq)
        RichTextBox1.Text = xd.ToString
        req.Send(XmlReq)
        If Not String.IsNullOrEmpty(req.response) Then
            xd = XDocument.Parse(req.response)
            RichTextBox2.Text = xd.ToString()
            Dim itemlist As CStringItem() = New CStringItem() _
            {
                New CStringItem(req.decodedExchangeToken)
             }
            DataGridView1.DataSource = itemlist
            Return req.decodedExchangeToken
        Else
            xd = XDocument.Parse(req.errorresponse)
            RichTextBox2.Text = xd.ToString
            DataGridView1.DataSource = Utils.writeErrorMessages(req)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Switching main tabs clears both text boxes; only the version tab puts Utils.History into
    ''' RichTextBox1.
    ''' </summary>
    Private Sub tabControlMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabControlMain.SelectedIndexChanged
        RichTextBox1.Text = ""
        RichTextBox2.Text = ""
        If (CType(sender, TabControl).SelectedTab Is tabPage_version) Then
            RichTextBox1.Text = Utils.History
        End If
    End Sub

    Private Sub TabControl_ma_mi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_ma_mi.SelectedIndexChanged

    End Sub

    Private Sub TabControl_cd_ic_id_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_cd_ic_id.SelectedIndexChanged

    End Sub

    Private Sub TabControl_params_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_params.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The path box is cleared before the dialog opens, so cancelling leaves it empty instead of
    ''' keeping the earlier path.
    ''' </summary>
    Private Sub FileDirButton_Click(sender As Object, e As EventArgs) Handles FileDirButton.Click
        XMLFile_textBox.Text = ""
        If RadioButton1.Checked Then
            OpenFileDialog1.Filter = "XML fájlok|*.xml"
            OpenFileDialog1.Title = "Válasszaki a küldenő XML fájlt"
            If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                XMLFile_textBox.Text = OpenFileDialog1.FileName
            End If
        Else
            FolderBrowserDialog1.Description = "Válassza ki az XML fájlok könyvtárát"
            FolderBrowserDialog1.ShowNewFolderButton = False
            If (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                XMLFile_textBox.Text = FolderBrowserDialog1.SelectedPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the temp file written by QueryInvoicedata or QueryInvoiceDigest; the button is enabled
    ''' only after QueryInvoicedata found invoice data.
    ''' </summary>
    Private Sub invoiceButton_Click(sender As Object, e As EventArgs) Handles InvoiceButton.Click
        Utils.FileViewer(My.Computer.FileSystem.SpecialDirectories.Temp & "\szamla.xml")
    End Sub
    Private Sub XSDButton_Click(sender As Object, e As EventArgs) Handles XSDButton.Click
        Utils.ShowViewer("")
    End Sub
    Private Sub XMLButton_Click(sender As Object, e As EventArgs) Handles XMLButton.Click
        Dim ff As New frmGenXMLvb
        ff.ShowDialog()
    End Sub

    ''' <summary>
    ''' Validates the chosen XML file against Utils.XSDFilePath and shows the result in
    ''' RichTextBox2.
    ''' </summary>
    Private Sub CheckButton_Click(sender As Object, e As EventArgs) Handles CheckButton.Click
        RichTextBox2.Text = Utils.XsdXmlSchemaValidate(XMLFile_textBox.Text, Utils.XSDFilePath)
    End Sub

    ''' <summary>
    ''' Uses the other validator and writes to RichTextBox1; the button is hidden on load unless
    ''' testToolUsing is True.
    ''' </summary>
    Private Sub Check3rdButton_Click(sender As Object, e As EventArgs) Handles Check3rdButton.Click
        RichTextBox1.Text = Utils.XsdXmlValidate(XMLFile_textBox.Text, Utils.XSDFilePath)
    End Sub

    ''' <summary>
    ''' Initparams is called again after the settings dialog so later requests use the edited
    ''' settings.
    ''' </summary>
    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        Utils.Settings(My.Settings.OnlineSzamlaSettings)
        Utils.Initparams()
    End Sub

    Private Sub PreviewButton_Click(sender As Object, e As EventArgs) Handles PreviewButton.Click
        Utils.FileViewer(XMLFile_textBox.Text)
    End Sub

    ''' <summary>
    ''' The supplier tax number box is enabled only at index 1, which the query methods map to
    ''' INBOUND.
    ''' </summary>
    Private Sub DirectionComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DirectionComboBox.SelectedIndexChanged
        SupAdoszamTextBox.Enabled = DirectionComboBox.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Passes True to SMTPEmail and sets nothing but the attachments before sending.
    ''' </summary>
    Private Sub SendMail(ByVal attachments As List(Of String))
        Dim Email As New SMTPEmail(True)
        Email.AddAttachments(attachments)
        Email.Send()
    End Sub
    ''' <summary>
    ''' Passes False to SMTPEmail and sets sender, recipient, subject, body, SMTP host, port and
    ''' credentials by hand before adding the attachments and sending.
    ''' </summary>
    Private Sub SendManualMail(ByVal attachments As List(Of String))
        Dim Email As New SMTPEmail(False)
        Email.From = New System.Net.Mail.MailAddress("invoice@mail.example")
        Email.To.Add(New System.Net.Mail.MailAddress("boss@company.example"))
        Email.Subject = "Fontos hibaüzenet"
        Email.Body = "Baj van!" + vbCrLf + "A számlázó program"
        Email.AddAttachments(attachments)
        Email.smtp.Host = "smtp.company.example"
        Email.smtp.Port = 100
        Email.smtp.Credentials = New System.Net.NetworkCredential("Account", "Password")
        Email.Send()
    End Sub
End Class
