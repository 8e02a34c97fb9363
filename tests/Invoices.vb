''' <summary>Invoice and annulment XML files for the tests, each in a folder of its own.</summary>
Module Invoices
    ''' <summary>
    ''' Builds the number as "T" followed by the first ten hex digits of a new GUID, upper-cased,
    ''' eleven characters in all. A fresh number on each call lets every test send invoices without
    ''' hitting INVOICE_NUMBER_NOT_UNIQUE from earlier runs.
    ''' </summary>
    Public Function NewNumber() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 10).ToUpper()
    End Function

    ''' <summary>
    ''' Each call creates a new GUID-named folder under the temp path's szlateszt directory, and
    ''' CreateDirectory also creates that parent when it is missing. The folder tests rely on such a
    ''' folder holding only the files they wrote into it.
    ''' </summary>
    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "szlateszt", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Writes an invoice of the settings' user (supplier) to the customer; with original, a modification of it.</summary>
    Public Function InvoiceFile(ByVal number As String, ByVal net As Decimal, Optional ByVal original As String = Nothing,
                                Optional ByVal supplier As String = "12345678", Optional ByVal customer As String = "87654321",
                                Optional ByVal issued As String = "2020-01-10", Optional ByVal delivered As String = "2020-01-15",
                                Optional ByVal dir As String = Nothing, Optional ByVal payment As String = "TRANSFER",
                                Optional ByVal currency As String = "HUF") As String
        ' Given an original number, the invoice gets an invoiceReference that marks it as
        ' modification index 1 of that number. Without one, placeholder {2} stays empty and the
        ' invoice stands on its own.
        Dim reference As String = If(original Is Nothing, "", "<invoiceReference><originalInvoiceNumber>" & original &
            "</originalInvoiceNumber><modifyWithoutMaster>false</modifyWithoutMaster><modificationIndex>1</modificationIndex></invoiceReference>")
        Dim address As String = "<simpleAddress><countryCode>HU</countryCode><postalCode>1111</postalCode><city>Budapest</city><additionalAddressDetail>Fő utca 1.</additionalAddressDetail></simpleAddress>"
        ' InvariantCulture keeps decimals written with a dot on any machine. {1} fills every net
        ' field. {8} is the VAT, Math.Round(net × 0.27), for example 1000 → 270, 10 → 2.70 → 3 and
        ' -1000 → -270. The exchange rate is fixed at 1, so the HUF fields equal the invoice
        ' amounts even when currency is EUR.
        Dim xml As String = String.Format(Globalization.CultureInfo.InvariantCulture,
            "<InvoiceData xmlns=""http://schemas.nav.gov.hu/OSA/2.0/data""><invoiceNumber>{0}</invoiceNumber><invoiceIssueDate>{5}</invoiceIssueDate>" &
            "<invoiceMain><invoice>{2}<invoiceHead><supplierInfo><supplierTaxNumber><taxpayerId>{3}</taxpayerId></supplierTaxNumber>" &
            "<supplierName>Eladó</supplierName><supplierAddress>{7}</supplierAddress></supplierInfo><customerInfo><customerTaxNumber><taxpayerId>{4}</taxpayerId></customerTaxNumber>" &
            "<customerName>Vevő</customerName></customerInfo><invoiceDetail><invoiceCategory>NORMAL</invoiceCategory><invoiceDeliveryDate>{6}</invoiceDeliveryDate>" &
            "<currencyCode>{9}</currencyCode><exchangeRate>1</exchangeRate><paymentMethod>{10}</paymentMethod><invoiceAppearance>PAPER</invoiceAppearance>" &
            "</invoiceDetail></invoiceHead><invoiceSummary><summaryByVatRate><vatPercentage>0.27</vatPercentage><vatRateNetAmount>{1}</vatRateNetAmount>" &
            "<vatRateVatAmount>{8}</vatRateVatAmount></summaryByVatRate><invoiceNetAmount>{1}</invoiceNetAmount><invoiceNetAmountHUF>{1}</invoiceNetAmountHUF>" &
            "<invoiceVatAmount>{8}</invoiceVatAmount><invoiceVatAmountHUF>{8}</invoiceVatAmountHUF></invoiceSummary></invoice></invoiceMain></InvoiceData>",
            number, net, reference, supplier, customer, issued, delivered, address, Math.Round(net * 0.27D), currency, payment)
        ' With no dir the file gets a folder of its own. The name is number.xml, so writing the
        ' same number twice into one folder overwrites the first file.
        Dim file As String = Path.Combine(If(dir, NewFolder()), number & ".xml")
        IO.File.WriteAllText(file, xml)
        Return file
    End Function

    ''' <summary>
    ''' Every annulment file is named annul.xml and goes in a new folder. Only the referenced number
    ''' varies, and the timestamp, code and reason are fixed.
    ''' </summary>
    Public Function AnnulmentFile(ByVal number As String) As String
        Dim file As String = Path.Combine(NewFolder(), "annul.xml")
        IO.File.WriteAllText(file, "<InvoiceAnnulment xmlns=""http://schemas.nav.gov.hu/OSA/2.0/annul""><annulmentReference>" & number &
            "</annulmentReference><annulmentTimestamp>2020-02-01T10:00:00.000Z</annulmentTimestamp><annulmentCode>ERRATIC_DATA</annulmentCode>" &
            "<annulmentReason>hibás adat</annulmentReason></InvoiceAnnulment>")
        Return file
    End Function
End Module
