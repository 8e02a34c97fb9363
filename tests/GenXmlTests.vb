Imports OnlineSzamla

''' <summary>The invoice XML window: reading from each source, generation, saving and the dictionary view.</summary>
Public Class GenXmlTests
    ''' <summary>Reads the invoice in the given window, or in a new one.</summary>
    Private Shared Function Read(ByVal source As Integer, ByVal number As String, Optional ByVal f As teszt_vb.frmGenXMLvb = Nothing) As teszt_vb.frmGenXMLvb
        ' A window is created and shown only when none is passed, so a test can read several
        ' invoices in one window and see whether each reading replaces the last. Source is the
        ' ComboBox1 index, which the tests set to 0 and 1 for databases and to 2 and 3 for files.
        If f Is Nothing Then
            f = New teszt_vb.frmGenXMLvb()
            f.Show()
        End If
        Ui.Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = source
        Ui.Ctl(Of TextBox)(f, "TextBox2").Text = number
        Ui.Click(f, "BeolvasButton")
        Return f
    End Function

    ''' <summary>
    ''' Reads a column from the grid's DataTable source, so the grid must be bound to a DataTable.
    ''' Values keep their table types, which is why sorszam is compared with Long values.
    ''' </summary>
    Private Shared Function Column(ByVal f As Form, ByVal grid As String, ByVal name As String) As Object()
        Return CType(Ui.Ctl(Of DataGridView)(f, grid).DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r(name)).ToArray()
    End Function

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub DatabaseSourcesFillTheThreeGrids(ByVal source As Integer)
        ' One window: a reading from the other source first, then a number the database lacks, which shows nothing to generate,
        ' then two invoices in a row; each reading shows its invoice alone.
        Using f = Read(1 - source, "04881/18")
            Read(source, "K-0007/26", f)
            Assert.Empty(Column(f, "DataGridView1", "csorszam"))
            Assert.False(Ui.Ctl(Of Button)(f, "GeneralButton").Enabled)
            For Each number As String In {"04880/18", "04881/18"}
                Read(source, number, f)
                Assert.Equal({number}, Column(f, "DataGridView1", "csorszam"))
                Assert.Equal({1L, 2L}, Column(f, "DataGridView2", "sorszam"))
                Assert.Equal({0.27, 0.05}, Column(f, "DataGridView3", "kulcs"))
                ' The two invoices differ in mkod, so a reading that kept the previous header
                ' would fail here.
                Assert.Equal(If(number = "04880/18", "SZ", "SS"), Column(f, "DataGridView1", "mkod")(0))
                Assert.Equal({"12345678", "2", "42"}, {"cstaxpayerid", "cstaxvatcode", "cstaxcountrycode"}.Select(Function(c) Column(f, "DataGridView1", c)(0)).ToArray())
                Assert.Equal("HUF", Column(f, "DataGridView1", "currencycode")(0))
            Next
            ' Generation uses the last reading, 04881/18, whose XML must carry that number and
            ' name 04880/18 as its original exactly once.
            Dim doc As XDocument = Generate(f)
            Assert.Equal("04881/18", doc.Descendants(XName.Get("invoiceNumber", Ns.DATA)).First().Value)
            Assert.Equal("04880/18", doc.Descendants(XName.Get("originalInvoiceNumber", Ns.DATA)).Single().Value)
        End Using
    End Sub

    <Theory>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub FileSourcesLoadTheChosenFile(ByVal source As Integer)
        Using f As New teszt_vb.frmGenXMLvb()
            f.Show()
            Ui.Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = source
            ' Source 2 gets a semicolon-separated CSV and source 3 a small XML. FileToPick is set
            ' only around the FileButton click, and the box must show the file exactly as written.
            Dim file As String = Path.Combine(Invoices.NewFolder(), If(source = 2, "szamla.csv", "szamla.xml"))
            IO.File.WriteAllText(file, If(source = 2, "csorszam;osszeg" & vbLf & "04880/18;158500", "<szamla><csorszam>04880/18</csorszam></szamla>"))
            Ui.FileToPick = file
            Ui.Click(f, "FileButton")
            Ui.FileToPick = Nothing
            Assert.Equal(IO.File.ReadAllText(file), Ui.Ctl(Of RichTextBox)(f, "RichTextBox1").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Fails first if szamla_dict is not offered. It then parses RichTextBox2, so output that isn't
    ''' well-formed XML throws here.
    ''' </summary>
    Private Shared Function Generate(ByVal f As teszt_vb.frmGenXMLvb) As XDocument
        Assert.Contains("szamla_dict", Ui.Ctl(Of ComboBox)(f, "ComboBox2").Items.Cast(Of String)())
        Ui.Ctl(Of ComboBox)(f, "ComboBox2").SelectedItem = "szamla_dict"
        Ui.Click(f, "GeneralButton")
        Return XDocument.Parse(Ui.Ctl(Of RichTextBox)(f, "RichTextBox2").Text)
    End Function

    ''' <summary>
    ''' Its window is disposed as soon as the document is parsed.
    ''' </summary>
    Private Shared Function Generate(ByVal source As Integer, ByVal number As String) As XDocument
        Using f = Read(source, number)
            Return Generate(f)
        End Using
    End Function

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GeneratedInvoiceRepeatsLinesAndRatesAndPassesCheck(ByVal source As Integer)
        Dim doc As XDocument = Generate(source, "04880/18")
        Dim names = Function(n As String) doc.Descendants(XName.Get(n, Ns.DATA)).Select(Function(e) e.Value).ToArray()
        Assert.Equal({"Irodaszék", "Szakkönyv"}, names("lineDescription"))
        Assert.Equal({"0.27", "0.05", "0.27", "0.05"}, names("vatPercentage"))
        Assert.Equal({"100000", "30000"}, names("vatRateNetAmount"))
        ' No invoiceReference is expected for this invoice. The saved document must then pass the
        ' schema check, which is reported as the path followed by ': érvényes'.
        Assert.Empty(names("invoiceReference"))
        Dim file As String = Path.Combine(Invoices.NewFolder(), "gen.xml")
        doc.Save(file)
        Assert.Equal(file & ": érvényes", Utils.XsdXmlSchemaValidate(file, Utils.XSDFilePath))
    End Sub

    <Fact>
    Public Sub StornoReferencesTheOriginalAndBothAreAccepted()
        ' The storno's reference is checked once. Then the original is saved and sent before the
        ' storno, each into a new folder, with 0 for the original and 2 for the storno as Send's
        ' second argument. The first result of each must be DONE.
        Dim storno As XDocument = Generate(0, "04881/18")
        Assert.Equal("04880/18", storno.Descendants(XName.Get("originalInvoiceNumber", Ns.DATA)).Single().Value)
        Using m = Ui.OpenMain()
            For Each item In {Tuple.Create(Generate(0, "04880/18"), 0), Tuple.Create(storno, 2)}
                Dim file As String = Path.Combine(Invoices.NewFolder(), "szamla.xml")
                item.Item1.Save(file)
                Assert.Equal(InvoiceStatusType.DONE, ManageTests.Send(m, file, item.Item2)(0).invoiceStatus)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StoreSavesTheXmlAndTheXsdButtonShowsTheMapping()
        ' Generates like Generate but without its checks. The stored file must equal the shown
        ' XML, compared trimmed so leading and trailing whitespace doesn't matter.
        Using f = Read(1, "04880/18")
            Ui.Ctl(Of ComboBox)(f, "ComboBox2").SelectedItem = "szamla_dict"
            Ui.Click(f, "GeneralButton")
            Ui.FileToPick = Path.Combine(Invoices.NewFolder(), "mentett.xml")
            Ui.Click(f, "TarolButton")
            Assert.Equal(Ui.Ctl(Of RichTextBox)(f, "RichTextBox2").Text.Trim(), File.ReadAllText(Ui.FileToPick).Trim())
            Ui.FileToPick = Nothing
            Ui.Click(f, "Button7")
            ' Button7 opens the mapping as a tree; its first entry maps invoiceNumber to column
            ' csorszam of table 0.
            Dim tree = CType(Application.OpenForms.Cast(Of Form)().Last().Controls(0), TreeView)
            Assert.Equal("invoiceNumber  =  0. tábla: csorszam", tree.Nodes(0).Nodes(0).Text)
            tree.FindForm().Close()
        End Using
    End Sub
End Class
