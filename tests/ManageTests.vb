Imports OnlineSzamla

''' <summary>manageInvoice, manageAnnulment, queryTransactionStatus and queryTransactionList through the main window.</summary>
Public Class ManageTests
    ''' <summary>Sends the file or folder with the operation (combo index), then asks the status of its transaction.</summary>
    Public Shared LastId As String

    ''' <summary>
    ''' Picks RadioButton2 for an existing directory and RadioButton1 otherwise, fills the path and
    ''' the operation index, then clicks the send button. It reads the transaction id from the first
    ''' grid item, keeps it in the shared LastId that QueryTests reads after sending, and queries
    ''' its status with button2.
    ''' </summary>
    Public Shared Function Send(ByVal m As Form, ByVal path As String, ByVal operation As Integer, Optional ByVal button As String = "button1") As ProcessingResultType()
        Ui.Ctl(Of RadioButton)(m, If(IO.Directory.Exists(path), "RadioButton2", "RadioButton1")).Checked = True
        Ui.Ctl(Of TextBox)(m, "XMLFile_textBox").Text = path
        Ui.Ctl(Of ComboBox)(m, "comboBox1").SelectedIndex = operation
        Ui.Click(m, button)
        ' GridValues casts the data source to CStringItem(), so this step fails if the send did
        ' not leave its one-string result grid.
        Dim id As String = Ui.GridValues(Ui.Ctl(Of DataGridView)(m, "DataGridView1"))(0)
        Ui.Ctl(Of TextBox)(m, "textBox2").Text = id
        LastId = id
        Ui.Click(m, "button2")
        ' TryCast yields Nothing when the status query leaves anything but processing results in
        ' the grid. The assertion then reports RichTextBox2's text to show what came back.
        Dim results = TryCast(Ui.Ctl(Of DataGridView)(m, "DataGridView1").DataSource, ProcessingResultType())
        Assert.True(results IsNot Nothing, Ui.Ctl(Of RichTextBox)(m, "RichTextBox2").Text)
        Return results
    End Function

    <Fact>
    Public Sub DirectoryOfInvoicesIsDone()
        Using m = Ui.OpenMain()
            Dim dir As String = Invoices.NewFolder()
            Invoices.InvoiceFile(Invoices.NewNumber(), 1000, dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 2000, dir:=dir)
            ' Both files sit in one folder, so a single send covers them and the status holds one
            ' result per invoice, in the order checked here.
            Dim results = Send(m, dir, 0)
            Assert.Equal({InvoiceStatusType.DONE, InvoiceStatusType.DONE}, results.Select(Function(r) r.invoiceStatus).ToArray())
            Assert.Contains("QueryTransactionStatusRequest", m.RichTextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProcessingRules()
        Using m = Ui.OpenMain()
            Dim number As String = Invoices.NewNumber()
            Dim file As String = Invoices.InvoiceFile(number, 1000)
            ' The first send succeeds. Sending the same file again reuses the number, so it is
            ' aborted as not unique.
            Assert.Equal(InvoiceStatusType.DONE, Send(m, file, 0)(0).invoiceStatus)
            Dim again = Send(m, file, 0)(0)
            Assert.Equal(InvoiceStatusType.ABORTED, again.invoiceStatus)
            Assert.Equal("INVOICE_NUMBER_NOT_UNIQUE", again.businessValidationMessages(0).validationErrorCode)
            ' Operation 1 with a reference to the unknown number NINCS is refused. The same
            ' operation referencing the sent number is accepted, and so is operation 2 with net
            ' -1000 referencing it.
            Assert.Equal("ORIGINAL_INVOICE_NOT_FOUND", Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), 10, "NINCS"), 1)(0).businessValidationMessages(0).validationErrorCode)
            Assert.Equal(InvoiceStatusType.DONE, Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), 10, number), 1)(0).invoiceStatus)
            Assert.Equal(InvoiceStatusType.DONE, Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), -1000, number), 2)(0).invoiceStatus)
            ' A supplier tax number other than the settings' user is refused as INVALID_SUPPLIER.
            Assert.Equal("INVALID_SUPPLIER", Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), 10, supplier:="11111111"), 0)(0).businessValidationMessages(0).validationErrorCode)
            ' Annulment XML sent through the invoice button fails the schema check. Through
            ' Button16 it is done, and a second annulment of the same number is refused with
            ' ANNULMENT_REFERENCE_NOT_FOUND.
            Dim notInvoice = Send(m, Invoices.AnnulmentFile(number), 0)(0)
            Assert.Equal("SCHEMA_VIOLATION", notInvoice.technicalValidationMessages(0).validationErrorCode)
            Assert.Equal(InvoiceStatusType.DONE, Send(m, Invoices.AnnulmentFile(number), 0, "Button16")(0).invoiceStatus)
            Assert.Equal("ANNULMENT_REFERENCE_NOT_FOUND", Send(m, Invoices.AnnulmentFile(number), 0, "Button16")(0).businessValidationMessages(0).validationErrorCode)
        End Using
    End Sub

    <Fact>
    Public Sub TransactionListShowsTodaysTransactions()
        Using m = Ui.OpenMain()
            ' Starting the window a second before the send and ending it a minute after makes the
            ' new transaction fall inside the list Button17 asks for.
            Ui.Ctl(Of DateTimePicker)(m, "TolDateTimePickerQtl").Value = DateTime.Now.AddSeconds(-1)
            Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), 1000), 0)
            ' LastId is copied right after the send because it names that send's transaction.
            Dim id As String = LastId
            Ui.Ctl(Of DateTimePicker)(m, "IgDateTimePickerQtl").Value = DateTime.Now.AddMinutes(1)
            Ui.Click(m, "Button17")
            Dim list = CType(Ui.Ctl(Of DataGridView)(m, "DataGridView1").DataSource, TransactionType())
            Assert.Contains(id, list.Select(Function(t) t.transactionId))
            Assert.Equal("1", Ui.Ctl(Of TextBox)(m, "qtlCurrentpageTextBox").Text)
            Assert.NotEqual("0", Ui.Ctl(Of TextBox)(m, "qtlAvailablePageTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TrackingMailsRequestAndResponse()
        Using m = Ui.OpenMain()
            ' MAILDIR must be set, or Path.Combine throws on Nothing. Mails arrive in its "new"
            ' subfolder, and the count taken first separates them from older ones.
            Dim maildir As String = Path.Combine(Environment.GetEnvironmentVariable("MAILDIR"), "new")
            Dim before As Integer = If(Directory.Exists(maildir), Directory.GetFiles(maildir).Length, 0)
            Ui.Ctl(Of CheckBox)(m, "TrackingCheckBox").Checked = True
            Send(m, Invoices.InvoiceFile(Invoices.NewNumber(), 1000), 0)
            ' With tracking on, each query announces two attachments in a message box, which Click
            ' records and closes.
            Assert.Equal({"2 csatolmány küldése"}, Ui.Messages)
            ' A second tracked query writes the files that the first mail attached.
            Ui.Click(m, "button2")
            Assert.Equal({"2 csatolmány küldése"}, Ui.Messages)
            ' Ordering by write time and skipping the earlier count picks the new mails only if
            ' they are newer than every file already there.
            Assert.Equal(before + 2, Directory.GetFiles(maildir).Length)
            For Each mail As String In Directory.GetFiles(maildir).OrderBy(Function(f) File.GetLastWriteTime(f)).Skip(before).Select(Function(f) File.ReadAllText(f))
                Assert.Contains("request.xml", mail)
                Assert.Contains("response.xml", mail)
                Assert.Contains("figyelo@localhost", mail)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UnknownTransactionShowsTheServiceError()
        Using m = Ui.OpenMain()
            ' An id the service does not know comes back as INVALID_REQUEST in the first grid
            ' item.
            Ui.Ctl(Of TextBox)(m, "textBox2").Text = "NINCSILYEN"
            Ui.Click(m, "button2")
            Assert.Equal("INVALID_REQUEST", Ui.GridValues(Ui.Ctl(Of DataGridView)(m, "DataGridView1"))(0))
        End Using
    End Sub
End Class
