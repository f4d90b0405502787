''' <summary>
''' Exercises the typed dataset DS1 through its URLToCheck table: lookups and uniqueness by URL,
''' column length and null rules, an XML round trip that carries the schema, and what Clone and
''' RemoveURLToCheckRow keep. Each test builds its own DS1, so the tests share no state and may run
''' in any order.
''' </summary>
Public Class DS1Tests
    <Fact> Sub RowsAreFoundByUrlAndComeBackFromXml()
        Dim Data As New WebCheckSrv.DS1
        Data.URLToCheck.AddURLToCheckRow("http://a.example/", "A", #1/2/2026#)
        Data.URLToCheck.AddURLToCheckRow("http://b.example/", "B", #1/3/2026#)
        Assert.Equal("B", Data.URLToCheck.FindByURLToCheck("http://b.example/").PageName)
        ' A second row with a URL already present throws ConstraintException, so the URL column
        ' acts as the unique key that FindByURLToCheck searches.
        Assert.Throws(Of ConstraintException)(Sub() Data.URLToCheck.AddURLToCheckRow("http://a.example/", "A again", #1/4/2026#))

        Dim Xml As New IO.StringWriter
        ' Writing the schema lets ReadXml rebuild the typed columns, so LastCheck reads back as
        ' the same Date rather than as text.
        Data.WriteXml(Xml, XmlWriteMode.WriteSchema)
        Dim Back As New WebCheckSrv.DS1
        Back.ReadXml(New IO.StringReader(Xml.ToString()))
        Assert.Equal(2, Back.URLToCheck.Count)
        Assert.Equal(#1/3/2026#, Back.URLToCheck.FindByURLToCheck("http://b.example/").LastCheck)
    End Sub

    <Fact> Sub ColumnsRefuseRowsOutsideTheirRules()
        Dim Table As WebCheckSrv.DS1.URLToCheckDataTable = New WebCheckSrv.DS1().URLToCheck
        ' A 129-character URL and then a 51-character page name are each refused with
        ' ArgumentException when set, before the row joins the table.
        Assert.Throws(Of ArgumentException)(Sub() Table.AddURLToCheckRow(New String("u"c, 129), "A", Now))
        Assert.Throws(Of ArgumentException)(Sub() Table.AddURLToCheckRow("http://a.example/", New String("p"c, 51), Now))
        Dim Row As WebCheckSrv.DS1.URLToCheckRow = Table.NewURLToCheckRow()
        Row.URLToCheck = "http://a.example/"
        ' A row whose only value is its URL is refused, so at least one of the other columns
        ' disallows null; the Count of zero shows that none of the three failed adds left a row
        ' behind.
        Assert.Throws(Of NoNullAllowedException)(Sub() Table.AddURLToCheckRow(Row))
        Assert.Equal(0, Table.Count)
    End Sub

    <Fact> Sub CloneAndRemoveKeepTheTypedTable()
        Dim Data As New WebCheckSrv.DS1
        Dim Row As WebCheckSrv.DS1.URLToCheckRow = Data.URLToCheck.AddURLToCheckRow("http://a.example/", "A", Now)
        ' Clone copies the tables and their key but no rows, so the copy starts empty yet still
        ' refuses a duplicate URL.
        Dim Copy As WebCheckSrv.DS1 = CType(Data.Clone(), WebCheckSrv.DS1)
        Assert.Equal(0, Copy.URLToCheck.Count)
        Copy.URLToCheck.AddURLToCheckRow("http://a.example/", "A", Now)
        Assert.Throws(Of ConstraintException)(Sub() Copy.URLToCheck.AddURLToCheckRow("http://a.example/", "A", Now))
        Data.URLToCheck.RemoveURLToCheckRow(Row)
        Assert.Null(Data.URLToCheck.FindByURLToCheck("http://a.example/"))
    End Sub
End Class
