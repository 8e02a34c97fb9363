Imports OnlineSzamla

''' <summary>The invoice queries and the taxpayer query through the main window.</summary>
Public Class QueryTests
    ''' <summary>
    ''' Fills the invoice number, direction index and supplier tax number, then clicks the given
    ''' button. By default direction is index 0 and the supplier field is cleared, so one query's
    ''' values do not carry over into the next.
    ''' </summary>
    Private Shared Sub Query(ByVal m As Form, ByVal button As String, ByVal number As String, Optional ByVal direction As Integer = 0, Optional ByVal supplier As String = "")
        Ui.Ctl(Of TextBox)(m, "SzamlaszamTextBox").Text = number
        Ui.Ctl(Of ComboBox)(m, "DirectionComboBox").SelectedIndex = direction
        Ui.Ctl(Of TextBox)(m, "SupAdoszamTextBox").Text = supplier
        Ui.Click(m, button)
    End Sub

    <Fact>
    Public Sub InvoiceDataShowsAuditDataAndTheInvoice()
        Using m = Ui.OpenMain()
            Dim number As String = Invoices.NewNumber()
            ' The audit grid's items 0, 2 and 3 are checked against the settings' login, the
            ' transaction id Send stored in LastId, and "XML". Item 1 is not checked.
            ManageTests.Send(m, Invoices.InvoiceFile(number, 1000), 0)
            Query(m, "button5", number)
            Dim audit As String() = Ui.GridValues(Ui.Ctl(Of DataGridView)(m, "DataGridView1"))
            Assert.Equal({"tesztuser", ManageTests.LastId, "XML"}, {audit(0), audit(2), audit(3)})
            Ui.Click(m, "InvoiceButton")
            ' The viewer that InvoiceButton opens is taken as the last open form. Its title must
            ' end with szamla.xml and its first control must hold the invoice XML. Closing it
            ' keeps it out of the forms that later clicks scan.
            Dim viewer As Form = Application.OpenForms.Cast(Of Form)().Last()
            Assert.EndsWith("szamla.xml", viewer.Text)
            Assert.Contains("<invoiceNumber>" & number & "</invoiceNumber>", viewer.Controls(0).Text)
            viewer.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceCheckSaysWhetherTheInvoiceWasSent()
        Using m = Ui.OpenMain()
            Dim number As String = Invoices.NewNumber()
            ManageTests.Send(m, Invoices.InvoiceFile(number, 1000), 0)
            ' Button12 answers with a message box. The sent number is reported as sent, and a
            ' fresh number that was never sent is reported as not found.
            Query(m, "Button12", number)
            Assert.Equal({"Beküldött számla"}, Ui.Messages)
            Query(m, "Button12", Invoices.NewNumber())
            Assert.Equal({"Számla nem található"}, Ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DigestListsExactlyTheInvoicesMatchingEveryParameter()
        Using m = Ui.OpenMain()
            ' The issue day is drawn from 2000-01-01 plus 0 to 35999 days, so invoices from
            ' earlier runs are unlikely to share it. For example, a draw of 0 gives 2000-01-01.
            Dim day As String = New DateTime(2000, 1, 1).AddDays(New Random().Next(36000)).ToString("yyyy-MM-dd")
            Dim match As String = Invoices.NewNumber()
            Dim dir As String = Invoices.NewFolder()
            ' Only match keeps every default with net 250000 on day. Each other file differs in
            ' one field: net 100000 or 300000, delivery date, CASH payment, EUR currency, or the
            ' next issue day. The digest therefore has to apply all these parameters to leave
            ' match alone.
            Invoices.InvoiceFile(match, 250000, issued:=day, dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 100000, issued:=day, dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 300000, issued:=day, dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 250000, issued:=day, delivered:="2020-01-16", dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 250000, issued:=day, payment:="CASH", dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 250000, issued:=day, currency:="EUR", dir:=dir)
            Invoices.InvoiceFile(Invoices.NewNumber(), 250000, issued:=DateTime.Parse(day).AddDays(1).ToString("yyyy-MM-dd"), dir:=dir)
            ManageTests.Send(m, dir, 0)
            Ui.Ctl(Of DateTimePicker)(m, "DateTimePicker3").Value = DateTime.Parse(day)
            Ui.Ctl(Of DateTimePicker)(m, "DateTimePicker4").Value = DateTime.Parse(day)
            Ui.Click(m, "Button14")
            Dim digests = CType(Ui.Ctl(Of DataGridView)(m, "DataGridView1").DataSource, InvoiceDigestType())
            Assert.Equal({match}, digests.Select(Function(d) d.invoiceNumber).ToArray())
            ' RichTextBox2 holds semicolon-separated lines: a header, then one line per digest.
            ' Two lines therefore mean a single hit, and it starts with the number, CREATE and
            ' supplier 12345678.
            Dim lines As String() = m.RichTextBox2.Text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.StartsWith("invoiceNumber;invoiceOperation;", lines(0))
            Assert.StartsWith(match & ";CREATE;12345678;", lines(1))
            Assert.Equal(2, lines.Length)
            ' Both page boxes must read 1 for this one-item result.
            Assert.Equal({"1", "1"}, {Ui.Ctl(Of TextBox)(m, "TextBox10").Text, Ui.Ctl(Of TextBox)(m, "TextBox9").Text})
        End Using
    End Sub

    <Fact>
    Public Sub ChainDigestAnswersTheOriginalAndItsModification()
        Using m = Ui.OpenMain()
            Dim original As String = Invoices.NewNumber()
            Dim modification As String = Invoices.NewNumber()
            ManageTests.Send(m, Invoices.InvoiceFile(original, 1000), 0)
            ' The modification is sent with operation 1 and references original. The chain digest
            ' for the modification returns both numbers, original first, under the Ns.API
            ' namespace.
            ManageTests.Send(m, Invoices.InvoiceFile(modification, 500, original), 1)
            Query(m, "Button13", modification)
            Dim numbers = XDocument.Parse(m.RichTextBox2.Text).Descendants(XName.Get("invoiceNumber", Ns.API)).Select(Function(e) e.Value)
            Assert.Equal({original, modification}, numbers.ToArray())
            Assert.Equal("1", Ui.Ctl(Of TextBox)(m, "qiAvailablePageTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReceivedInvoiceIsFoundWithItsSupplier()
        Using m = Ui.OpenMain()
            Dim number As String = Invoices.NewNumber()
            ' The supplier and customer are swapped, and the other party's credentials apply for
            ' this send only, so the invoice is issued to the settings' own tax number.
            Ui.WithSettings(Sub() ManageTests.Send(m, Invoices.InvoiceFile(number, 1000, supplier:="87654321", customer:="12345678"), 0),
                "Login=szallito", "Password=Szallito456", "SiryCnq=wh-3g3g-5i4x1l2t4u7d7x8GFENIJCTG", "ExadgkmlGcd=QG3V2J4Q6R2L1R0U", "TaxNumber=87654321")
            ' Querying as the customer with direction 0 and an empty supplier does not find the
            ' invoice. Direction 1 with the right supplier finds it, and a wrong supplier again
            ' does not.
            Query(m, "Button12", number)
            Assert.Equal({"Számla nem található"}, Ui.Messages)
            Query(m, "Button12", number, 1, "87654321")
            Assert.Equal({"Beküldött számla"}, Ui.Messages)
            Query(m, "Button12", number, 1, "11111111")
            Assert.Equal({"Számla nem található"}, Ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TaxpayerQueryTellsValidity()
        Using m = Ui.OpenMain()
            ' A valid tax number yields a message with the data-change date and a grid whose first
            ' item gives the short name. 99999999 is reported as invalid.
            Ui.Ctl(Of TextBox)(m, "textBox4").Text = "87654321"
            Ui.Click(m, "button4")
            Assert.Equal({"Érvényes adószám" & vbCrLf & "adatváltozás:2020.02.14"}, Ui.Messages)
            Assert.Equal("Szállító Zrt.", CType(Ui.Ctl(Of DataGridView)(m, "DataGridView1").DataSource, TaxpayerDataType())(0).taxpayerShortName)
            Ui.Ctl(Of TextBox)(m, "textBox4").Text = "99999999"
            Ui.Click(m, "button4")
            Assert.Equal({"Érvénytelen adószám"}, Ui.Messages)
        End Using
    End Sub
End Class
