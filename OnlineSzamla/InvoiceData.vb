Imports System.Xml.Schema

''' <summary>
''' Writes invoice data XML from the three tables read from an accounting database (0: header,
''' 1: lines, 2: VAT summary) through a dictionary. Each map of the dictionary names an element
''' by its path under InvoiceData and gives it a column of a table, or a fixed value.
''' </summary>
Public Class InvoiceData
    Private Class MapItem
        Public Table As Integer
        Public Column As String
        Public Value As String
    End Class

    Private maps As New Dictionary(Of String, MapItem)

    Public Sub LoadInvoiceDictionary(ByVal file As String)
        maps.Clear()
        For Each m As XElement In XDocument.Load(file).Root.Elements("map")
            maps(CStr(m.@path)) = New MapItem With {
                .Table = If(m.@table Is Nothing, 0, CInt(m.@table)), .Column = m.@column, .Value = m.@value}
        Next
    End Sub

    ''' <summary>The mapping of an element as text, or Nothing when it has none.</summary>
    Friend Function Mapping(ByVal path As String) As String
        If Not maps.ContainsKey(path) Then Return Nothing
        Dim m As MapItem = maps(path)
        Return If(m.Column Is Nothing, """" & m.Value & """", m.Table & ". tábla: " & m.Column)
    End Function

    ''' <summary>
    ''' The invoice in the schema's order. An element that may repeat is written once for each row
    ''' of the table its mapped elements read; an element with nothing mapped under it is left
    ''' out, and so is the reference to the original invoice when the operation is CREATE.
    ''' </summary>
    Public Function CreateInvoiceXML(ByVal ds As DataSet, ByVal operation As ManageInvoiceOperationType) As String
        Dim rows(ds.Tables.Count - 1) As DataRow
        For i As Integer = 0 To ds.Tables.Count - 1
            If ds.Tables(i).Rows.Count > 0 Then rows(i) = ds.Tables(i).Rows(0)
        Next
        Dim root As XmlSchemaElement = Utils.InvoiceSchemaRoot()
        Return New XElement(XName.Get(root.Name, DATA), Build(root, "", ds, rows, operation)).ToString()
    End Function

    Private Function Build(ByVal parent As XmlSchemaElement, ByVal path As String, ByVal ds As DataSet, ByVal rows As DataRow(), ByVal operation As ManageInvoiceOperationType) As List(Of XElement)
        Dim result As New List(Of XElement)
        For Each el As XmlSchemaElement In Utils.SchemaChildren(parent)
            Dim p As String = If(path = "", "", path & "/") & el.Name
            If el.Name = "invoiceReference" AndAlso operation = ManageInvoiceOperationType.CREATE Then Continue For
            If TypeOf el.ElementSchemaType Is XmlSchemaSimpleType Then
                Dim value As String = MapValue(p, rows)
                If Not String.IsNullOrEmpty(value) Then result.Add(New XElement(XName.Get(el.Name, DATA), value))
                Continue For
            End If
            Dim under As MapItem = maps.Where(Function(m) m.Key.StartsWith(p & "/") AndAlso m.Value.Column IsNot Nothing).Select(Function(m) m.Value).FirstOrDefault()
            Dim repeat As IEnumerable(Of DataRow) = {rows(If(under Is Nothing, 0, under.Table))}
            If el.MaxOccurs > 1 AndAlso under IsNot Nothing Then repeat = ds.Tables(under.Table).Rows.Cast(Of DataRow)()
            For Each row As DataRow In repeat
                Dim current As DataRow() = CType(rows.Clone(), DataRow())
                If under IsNot Nothing Then current(under.Table) = row
                Dim children As List(Of XElement) = Build(el, p, ds, current, operation)
                If children.Count > 0 Then result.Add(New XElement(XName.Get(el.Name, DATA), children))
            Next
        Next
        Return result
    End Function

    ''' <summary>The element's value from its map: a fixed value, or the column in the table's current row.</summary>
    Private Function MapValue(ByVal path As String, ByVal rows As DataRow()) As String
        If Not maps.ContainsKey(path) Then Return Nothing
        Dim m As MapItem = maps(path)
        If m.Column Is Nothing Then Return m.Value
        Dim v As Object = rows(m.Table)?(m.Column)
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Trim()
    End Function
End Class
