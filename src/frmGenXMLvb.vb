' Loads one invoice into a shared three-table DataSet, `ds`, with header, items and VAT summary at
' positions 0, 1 and 2. The invoice comes either by number from SQL Server through a stored
' procedure, or from the `foxpro` ODBC source. Each table is shown in its own grid, and the data
' is then turned into XML by an `OnlineSzamla.InvoiceData` built from a dictionary file in
' `c:\xml\`. The calls must run in order: ComboBox1 picks the source, text in TextBox2 enables
' BeolvasButton, a successful read enables GeneralButton, and generating enables TarolButton to
' save RichTextBox2. Sources 2 and 3 instead take a file through FileButton, which only shows its
' text in RichTextBox1.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.Odbc
Imports OnlineSzamla


Public Class frmGenXMLvb

    ''' <summary>
    ''' Each read replaces these tables, and `ds` holds them in header, items, VAT order, which the
    ''' generation step reads by position.
    ''' </summary>
    Dim dtSzamla As New DataTable()
    Dim dtTetel As New DataTable()
    Dim dtAfa As New DataTable()
    Dim ds As New DataSet()

    ''' <summary>
    ''' Database id found for the typed invoice number and passed with it to the stored procedure.
    ''' </summary>
    Dim m_id As Integer = 0
    ''' <summary>
    ''' Reused across generations, and its dictionary is reloaded on every GeneralButton click.
    ''' </summary>
    Dim currentszla As New OnlineSzamla.InvoiceData


    Private Sub frmGenXMLvb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Going from no selection to 0 raises SelectedIndexChanged, which applies the number-entry
        ' layout.
        ComboBox1.SelectedIndex = 0

        getInvoicedefs("c:\xml\")
        ' With no dictionaries the list stays disabled, and BeolvasButton_Click then never enables
        ' GeneralButton.
        If ComboBox2.Items.Count = 0 Then
            ComboBox2.Enabled = False

        Else
            ComboBox2.SelectedIndex = 0
        End If

        FileButton.Visible = False
        Panel1.Left = TextBox2.Left + TextBox2.Width + 10
        SplitContainer1.SplitterDistance = 80
        ' The XML tab stays hidden until the first generation adds it back.
        TabControl1.TabPages.Remove(TabPage2)

    End Sub

    Private Sub getInvoicedefs(ByVal filepath As String)

        Dim files() As String


        ' A file `c:\xml\abc_dict.xml` appears as `abc_dict`, and GeneralButton and Button7 append
        ' `.xml` to rebuild the path.
        files = IO.Directory.GetFiles(filepath, "*_dict.xml")


        For Each file As String In files
            ComboBox2.Items.Add(Path.GetFileNameWithoutExtension(file))
        Next

    End Sub

    Private Sub GetSQLInvoice()

        Dim sql As String = String.Empty

        sql = "Select id from szamla where csorszam = @csorszam"
        Dim idPrm(0) As SqlParameter
        idPrm(0) = New SqlParameter("@csorszam", SqlDbType.VarChar)
        idPrm(0).Value = TextBox2.Text.Trim
        ' The number is sent as a parameter, so quotes in the text do not change the query.
        m_id = cm.GetDataIntRetVal(sql, CommandType.Text, idPrm)


        Dim prm(1) As SqlParameter
        prm(0) = New SqlParameter("@id", SqlDbType.Int)
        prm(0).Value = m_id
        prm(1) = New SqlParameter("@szamlaszam", SqlDbType.VarChar)
        prm(1).Value = TextBox2.Text.Trim

        ' The procedure's result sets are taken by position, so they must come back in header,
        ' items, VAT order.
        ds = cm.Getdata_DS("get_invoice_datas", CommandType.StoredProcedure, prm)

        dtSzamla = ds.Tables(0)
        dtTetel = ds.Tables(1)
        dtAfa = ds.Tables(2)

        DataGridView1.DataSource = ds.Tables(0)
        DataGridView2.DataSource = ds.Tables(1)
        DataGridView3.DataSource = ds.Tables(2)

    End Sub

    Private Sub GetVFPInvoice()
        Dim foxproConnString = "dsn=foxpro"
        Dim adoVFP As OdbcConnection
        Dim adpvfp As OdbcDataAdapter
        Dim cmdVfp As OdbcCommand

        adoVFP = New OdbcConnection(foxproConnString)

        ' A DataTable can belong to only one DataSet, so the earlier reading's tables are detached
        ' here, and fresh ones are filled and added below.
        ds.Tables.Clear()
        dtSzamla = New DataTable()
        dtTetel = New DataTable()
        dtAfa = New DataTable()
        Dim csorszam As String = TextBox2.Text.Trim

        Dim sqlStr = String.Empty

        ' The header joins every `szamla` row for the number with every `sajat` row. Both tax
        ' numbers are split by position: `12345678-2-42` gives `12345678`, `2` and `42`. A
        ' currency of `Ft ` becomes `HUF`, and `ftafa` is `narfolyam * aossz` rounded to a whole
        ' number.
        sqlStr = "select szamla.*, sajat.* , "
        sqlStr = sqlStr & "left(csadoszam,8) AS cstaxpayerid, substr(csadoszam,10,1) AS cstaxvatcode, right(csadoszam,2) as cstaxcountrycode,"
        sqlStr = sqlStr & "left(cadoszam,8) AS cvtaxpayerid, substr(cadoszam,10,1) AS cvtaxvatcode, right(cadoszam,2) as cvtaxcountrycode, "
        sqlStr = sqlStr & " IIF(cdeviza='Ft ','HUF',cdeviza) as currencycode, szamla.osszeg as invoicegrossamount, ROUND(narfolyam * aossz,0) AS ftafa  "
        sqlStr = sqlStr & "from szamla, sajat "
        sqlStr = sqlStr & "  where szamla.csorszam = [" & csorszam & "]"

        cmdVfp = New OdbcCommand(sqlStr, adoVFP)

        adpvfp = New OdbcDataAdapter(cmdVfp)

        ' Fill opens the closed connection itself and closes it again afterwards.
        adpvfp.Fill(dtSzamla)

        ' The rate is turned into a fraction, so 27 becomes 0.27. The outer join keeps items that
        ' have no matching rate, leaving `tetelkulcs` null.
        sqlStr = "select tetel.*, ROUND(afakulcs.kulcs/100,2) AS tetelkulcs "
        sqlStr = sqlStr & "FROM tetel LEFT OUTER JOIN "
        sqlStr = sqlStr & "[afakulcs] ON tetel.nafa = afakulcs.id "
        sqlStr = sqlStr & "  where tetel.csorszam = [" & csorszam & "]"

        adpvfp.SelectCommand = New OdbcCommand(sqlStr, adoVFP)
        adpvfp.Fill(dtTetel)

        ' Gives one row per VAT rate on the invoice, with net, VAT and gross summed over that
        ' rate's items.
        sqlStr = "SELECT tetel.csorszam, tetel.nafa, SUM(tetel.nertek) AS afaalap, SUM(tetel.nafaertek) AS afaertek, SUM(tetel.nfizet) AS nfizet, "
        sqlStr = sqlStr & " ROUND(afakulcs.kulcs/100,2) AS kulcs, afakulcs.megnevezes "
        sqlStr = sqlStr & "FROM tetel LEFT OUTER JOIN "
        sqlStr = sqlStr & "[afakulcs] ON tetel.nafa = afakulcs.id "
        sqlStr = sqlStr & "  where tetel.csorszam = [" & csorszam & "]"
        sqlStr = sqlStr & " GROUP BY tetel.csorszam, tetel.nafa, afakulcs. kulcs, afakulcs.megnevezes "
        adpvfp.SelectCommand = New OdbcCommand(sqlStr, adoVFP)
        adpvfp.Fill(dtAfa)

        ' The order of adding sets the table indexes 0 to 2, matching the SQL path.
        ds.Tables.Add(dtSzamla)
        ds.Tables.Add(dtTetel)
        ds.Tables.Add(dtAfa)

        DataGridView1.DataSource = dtSzamla
        DataGridView2.DataSource = dtTetel
        DataGridView3.DataSource = dtAfa

    End Sub

    Private Sub GetCSVInvoice()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TableLayoutPanel1.Visible = False

        ' Indexes 0 and 1 take an invoice number and show grid rows 1 to 3. Higher indexes take a
        ' file, show only row 0 and stretch TextBox2 up to FileButton.
        If sender.selectedIndex < 2 Then
            Label2.Text = "Számlaszám:"
            FileButton.Enabled = False
            TextBox2.Width = 100
            FileButton.Visible = False
            Panel1.Left = TextBox2.Left + TextBox2.Width + 10
            TableLayoutPanel1.RowStyles(0).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(0).Height = 0
            TableLayoutPanel1.RowStyles(1).SizeType = SizeType.AutoSize
            TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(2).Height = 100
            TableLayoutPanel1.RowStyles(3).SizeType = SizeType.AutoSize

        Else
            Label2.Text = "Fájl neve:"
            FileButton.Enabled = True
            Panel1.Left = Me.Width - 20 - Panel1.Width
            FileButton.Visible = True
            FileButton.Left = Panel1.Left - FileButton.Width - 10
            TextBox2.Width = FileButton.Left - TextBox2.Left - 10
            TableLayoutPanel1.RowStyles(0).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(0).Height = 100
            TableLayoutPanel1.RowStyles(1).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(1).Height = 0
            TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(2).Height = 0
            TableLayoutPanel1.RowStyles(3).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(3).Height = 0

        End If
        ' Data read from the previous source can no longer be generated or saved. BeolvasButton
        ' comes back only when TextBox2's text changes.
        BeolvasButton.Enabled = False
        GeneralButton.Enabled = False
        TarolButton.Enabled = False

        TableLayoutPanel1.Visible = True

    End Sub

    ''' <summary>
    ''' Runs on both ResizeEnd and SizeChanged, repeating the positioning from the source-change
    ''' handler for the current source.
    ''' </summary>
    Private Sub frmGenXMLvb_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd, MyBase.SizeChanged

        If ComboBox1.SelectedIndex < 2 Then
            TextBox2.Width = 100
            Panel1.Left = TextBox2.Left + TextBox2.Width + 10
        Else
            Panel1.Left = Me.Width - 20 - Panel1.Width
            FileButton.Left = Panel1.Left - FileButton.Width - 10
            TextBox2.Width = FileButton.Left - TextBox2.Left - 10
        End If
        SplitContainer1.SplitterDistance = 80
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If ComboBox1.SelectedIndex < 2 Then
            ' Clearing the number disables reading, but for file sources the button is left as it
            ' is.
            BeolvasButton.Enabled = Not String.IsNullOrEmpty(sender.text)

        Else

        End If
    End Sub

    Private Sub BeolvasButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeolvasButton.Click

        ' Starts enabled only when a dictionary exists, and the check after the read can only turn
        ' it off.
        GeneralButton.Enabled = ComboBox2.Items.Count > 0

        Select Case ComboBox1.SelectedIndex
            Case 0
                GetSQLInvoice()
            Case 1
                GetVFPInvoice()
            Case 2
                GetCSVInvoice()
        End Select
        ' Generating needs the invoice's header row, so a number the database lacks leaves it off.
        GeneralButton.Enabled = GeneralButton.Enabled AndAlso ds.Tables(0).Rows.Count > 0

    End Sub

    Private Sub GeneralButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneralButton.Click
        Dim ism As OnlineSzamla.ManageInvoiceOperationType

        ' A header whose `mkod` is `SS` yields a Storno operation, and any other value yields
        ' Create. Row 0 must exist, which the enabling check in BeolvasButton_Click ensures.
        If ds.Tables(0).Rows(0)("mkod") = "SS" Then
            ism = OnlineSzamla.ManageInvoiceOperationType.Storno
        Else
            ism = OnlineSzamla.ManageInvoiceOperationType.Create
        End If

        TarolButton.Enabled = True
        If Not TabControl1.TabPages.Contains(TabPage2) Then
            TabControl1.TabPages.Add(TabPage2)
        End If

        TabControl1.SelectedTab = TabPage2

        ' The dictionary path is the selected list entry plus `.xml`, and it is loaded before the
        ' XML is built from `ds`.
        currentszla.LoadInvoiceDictionary("c:\xml\" & ComboBox2.Text & ".xml")

        RichTextBox2.Text = currentszla.CreateInvoiceXML(ds, ism)

    End Sub

    Private Sub TarolButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TarolButton.Click

        SaveFileDialog1.Filter = "XML fájl|*.xml"
        SaveFileDialog1.Title = "Számla XML fájl mentése"
        ' The suggested file name is the invoice number plus `.XML`.
        SaveFileDialog1.FileName = TextBox2.Text.Trim & ".XML"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sw As StreamWriter
            ' `False` overwrites an existing file instead of appending to it.
            sw = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
            sw.WriteLine(RichTextBox2.Text)
            sw.Close()

        End If

    End Sub

    Private Sub FileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileButton.Click
        ' Only sources 2 and 3 show this button, and each gets its own dialog filter.
        If ComboBox1.SelectedIndex = 2 Then
            OpenFileDialog1.Title = "Open CSV document"
            OpenFileDialog1.Filter = "CSV fájl (*.csv)|*.csv| TXT fájl(*.txt)|*.txt"
        ElseIf ComboBox1.SelectedIndex = 3 Then
            OpenFileDialog1.Title = "Open XML document"
            OpenFileDialog1.Filter = "XML fájl (*.xml)|*.xml"
        End If

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LoadFile(OpenFileDialog1.FileName)
        End If

    End Sub

    Private Sub LoadFile(ByVal filename As String)
        ' Reads the whole file as text and only displays it, without filling `ds`.
        RichTextBox1.Text = System.IO.File.ReadAllText(filename)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim invoicedefs As String = String.Empty
        ' With no dictionaries an empty path is passed to the viewer.
        If ComboBox2.Items.Count > 0 Then
            invoicedefs = "c:\xml\" & ComboBox2.Text & ".xml"
        End If

        Utils.ShowViewer(invoicedefs)

    End Sub

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub
End Class
