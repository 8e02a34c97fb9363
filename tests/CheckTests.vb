''' <summary>The schema checks and the viewers of the main window.</summary>
Public Class CheckTests
    <Theory>
    <InlineData("CheckButton", "RichTextBox2")>
    <InlineData("Check3rdButton", "RichTextBox1")>
    Public Sub ValidatorsNameTheErrorAndItsLine(ByVal button As String, ByVal box As String)
        Using m = Ui.OpenMain()
            Dim file As String = Invoices.InvoiceFile(Invoices.NewNumber(), 1000)
            Ui.Ctl(Of TextBox)(m, "XMLFile_textBox").Text = file
            Ui.Click(m, button)
            Assert.Equal(file & ": érvényes", Ui.Ctl(Of RichTextBox)(m, box).Text)
            Dim doc As XDocument = XDocument.Load(file)
            doc.Root.Elements().First(Function(e) e.Name.LocalName = "invoiceIssueDate").Remove()
            doc.Save(file)
            Ui.Click(m, button)
            ' Splitting on both CRLF and LF keeps the line checks independent of the box's line
            ' endings.
            Dim lines As String() = Ui.Ctl(Of RichTextBox)(m, box).Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            Assert.Equal(file & ": 1 hiba", lines(0))
            Assert.StartsWith("4. sor:", lines(1))
            Assert.Contains("invoiceMain", lines(1))
        End Using
    End Sub

    <Fact>
    Public Sub ViewersShowTheSchemaAndTheFile()
        Using m = Ui.OpenMain()
            Ui.Click(m, "XSDButton")
            ' Taking the last open form assumes XSDButton opened exactly one new form, with the
            ' tree as its first control; it is closed so the later lookup finds the preview
            ' instead.
            Dim tree = CType(Application.OpenForms.Cast(Of Form)().Last().Controls(0), TreeView)
            Assert.Equal("InvoiceData", tree.Nodes(0).Text)
            Assert.Contains("invoiceMain", tree.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            tree.FindForm().Close()
            Dim file As String = Invoices.InvoiceFile(Invoices.NewNumber(), 1000)
            Ui.Ctl(Of TextBox)(m, "XMLFile_textBox").Text = file
            Ui.Click(m, "PreviewButton")
            Dim viewer As Form = Application.OpenForms.Cast(Of Form)().Last()
            Assert.Equal(IO.File.ReadAllText(file), viewer.Controls(0).Text)
            viewer.Close()
        End Using
    End Sub
End Class
