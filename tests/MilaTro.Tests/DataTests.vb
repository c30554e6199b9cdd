Imports System.IO
Imports ZalvaRo.Data

''' <summary>
''' 001: Database files through DataTableEx, DataTableEx's own rules, DataHandler's conversions and
''' the statements that SQLHandler builds.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' Four String columns and four rows. The last row goes through the AddRow overload that takes
    ''' a List instead of separate values.
    ''' </summary>
    Private Function GetInvestments() As DataTableEx
        Dim oTable As New DataTableEx
        oTable.AddColumn("Symbol", GetType(String))
        oTable.AddColumn("Name", GetType(String))
        oTable.AddColumn("Type", GetType(String))
        oTable.AddColumn("Market", GetType(String))
        oTable.AddRow("ACME", "Acme Industries", "Stock", "United States")
        oTable.AddRow("BRVO", "Bravo Software", "Stock", "United States")
        oTable.AddRow("TB10", "Treasury Bond", "Bond", "United States")
        oTable.AddRow(New List(Of Object) From {"MAPL", "Maple Resources", "Stock", "Canada"})
        Return oTable
    End Function

    <Fact>
    Public Sub Database_SaveThenLoad_GivesBackColumnsTypesAndRows()
        Dim sFile As String = Path.GetTempFileName()
        Dim oDatabase As New Database With {.FilePath = sFile}
        ' Integer and Double column types are stored in the file and come back typed, which the
        ' Height type check relies on.
        oDatabase.Table.AddColumn("ChartIndex", GetType(Integer))
        oDatabase.Table.AddColumn("Height", GetType(Double))
        ' A column that already exists is left alone.
        oDatabase.Table.AddColumn("Height", GetType(Double))
        oDatabase.Table.AddRow(0, 20.5)
        oDatabase.Table.AddRow(1, 79.5)
        ' Save writes to FilePath and reports success.
        Assert.True(oDatabase.Save())

        ' A separate instance with the same path, so everything checked below comes from the file.
        Dim oLoaded As New Database With {.FilePath = sFile}
        Assert.True(oLoaded.Load())
        Assert.True(oLoaded.IsOpen)
        Assert.Equal(2, oLoaded.ColumnCount)
        Assert.Equal(2, oLoaded.RowCount)
        Assert.Equal(GetType(Double), oLoaded.Table.Columns("Height").DataType)
        Assert.Equal(79.5, oLoaded.Table.GetValue(1, "Height"))
        ' GetValue takes the row index with either a column name or a column index.
        Assert.Equal(1, oLoaded.Table.GetValue(1, 0))
        ' Loading again keeps the columns and doesn't double the rows.
        Assert.True(oLoaded.Load())
        Assert.Equal(2, oLoaded.RowCount)

        ' A missing file doesn't load.
        Dim oMissing As New Database With {.FilePath = sFile & ".none"}
        ' The path has ".none" appended, so it was never created.
        Assert.False(oMissing.Load())
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub Search_NarrowsTheRows_AndResetDataBringsThemBackInOrder()
        Dim oTable As DataTableEx = GetInvestments()

        ' "soft" matches inside "Bravo Software", so Contains also matches a different case.
        oTable.Search("soft", DataTableEx.FindType.Contains, New String() {"Symbol", "Name"})
        Assert.Equal(1, oTable.Rows.Count)
        Assert.Equal("BRVO", oTable.Rows(0)("Symbol"))

        ' Searches apply one after another until ResetData.
        oTable.ResetData()
        ' "stock" matches the Type "Stock", so Exactly ignores case as well.
        oTable.Search("stock", DataTableEx.FindType.Exactly, New String() {"Type"})
        oTable.Search("United States", DataTableEx.FindType.Exactly, New List(Of String) From {"Market"})
        ' Stock, then United States, leaves ACME and BRVO.
        Assert.Equal(2, oTable.Rows.Count)

        oTable.ResetData()
        ' "b" starts the symbol BRVO and the type "Bond" of TB10, so two rows match. The Stock
        ' search then drops TB10.
        oTable.Search("b", DataTableEx.FindType.StartsWith, New String() {"Symbol", "Name", "Type"})
        Assert.Equal(2, oTable.Rows.Count)
        oTable.Search("stock", DataTableEx.FindType.StartsWith, New String() {"Type"})
        Assert.Equal("BRVO", oTable.Rows(0)("Symbol"))

        oTable.ResetData()
        ' ResetData restores every row in the order the rows were added.
        Assert.Equal(New Object() {"ACME", "BRVO", "TB10", "MAPL"}, oTable.Rows.Cast(Of DataRow).Select(Function(r) r("Symbol")).ToArray)
    End Sub

    <Fact>
    Public Sub QueryTable_AndLookup()
        Dim oTable As DataTableEx = GetInvestments()

        ' The filter uses DataTable expression syntax. The result keeps only the two listed
        ' columns.
        Dim oResult As DataTableEx = oTable.QueryTable("Type<>'Bond' AND Market='United States'", New String() {"Symbol", "Name"})
        Assert.Equal(2, oResult.Columns.Count)
        Assert.Equal(New Object() {"ACME", "BRVO"}, oResult.Rows.Cast(Of DataRow).Select(Function(r) r("Symbol")).ToArray)

        ' The value of the Market column in the row whose Symbol is "MAPL".
        Assert.Equal("Canada", oTable.GetValue("MAPL", "Symbol", "Market"))
        Assert.Null(oTable.GetValue("NONE", "Symbol", "Market"))

        ' ClearRows removes the rows and keeps all four columns.
        oTable.ClearRows()
        Assert.Equal(0, oTable.Rows.Count)
        Assert.Equal(4, oTable.Columns.Count)
    End Sub

    ''' <summary>a pick as a caller hands it to DataHandler (public, for the XML serializer)</summary>
    Public Class Pick
        Public Property Symbol As String
        Public Property Price As Double
    End Class

    <Fact>
    Public Sub DataHandler_ObjectsAndTables_ToAndFromJsonAndXML()
        Dim oPick As New Pick With {.Symbol = "ACME", .Price = 12.5}
        ' Converted to JSON text and back into a new Pick, given its type.
        Dim oFromJson As Pick = CType(DataHandler.FromJson(DataHandler.ToJson(oPick), GetType(Pick)), Pick)
        Assert.Equal("ACME", oFromJson.Symbol)
        Assert.Equal(12.5, oFromJson.Price)
        Dim oFromXML As Pick = CType(DataHandler.FromXML(DataHandler.ToXML(oPick), GetType(Pick)), Pick)
        Assert.Equal("ACME", oFromXML.Symbol)
        Assert.Equal(12.5, oFromXML.Price)
        ' Nothing gives empty text; text that doesn't parse gives Nothing.
        Assert.Equal("", DataHandler.ToJson(Nothing))
        ' Truncated JSON and XML with another root element both give Nothing.
        Assert.Null(DataHandler.FromJson("{""Symbol"":", GetType(Pick)))
        Assert.Null(DataHandler.FromXML("<Other>", GetType(Pick)))

        Dim oTable As New DataTable("Investments")
        oTable.Columns.Add("Symbol", GetType(String))
        oTable.Columns.Add("Shares", GetType(Integer))
        oTable.Rows.Add("ACME", 100)
        oTable.Rows.Add("BRVO", DBNull.Value)
        ' Through XML the columns keep their types.
        Dim oLoaded As DataTable = DataHandler.GetDataTableFromXML(DataHandler.DataTableToXML(oTable))
        Assert.Equal(GetType(Integer), oLoaded.Columns("Shares").DataType)
        Assert.Equal(100, oLoaded.Rows(0)("Shares"))
        Assert.Equal(2, oLoaded.Rows.Count)
        ' Rows become dictionaries by column name; a null field stays DBNull.
        Assert.Equal("[{""Symbol"":""ACME"",""Shares"":100},{""Symbol"":""BRVO"",""Shares"":null}]", DataHandler.DataTableToJson(oTable))
        Assert.Equal(DBNull.Value, DataHandler.DataRowToObject(oTable.Rows(1))("Shares"))
        Assert.Equal("{""Symbol"":""ACME"",""Shares"":100}", DataHandler.DataRowToJson(oTable.Rows(0)))
        ' DataTable.Select with a filter picks only ACME's row. DataRowsToObject turns each
        ' matching row into a dictionary.
        Dim lRows As List(Of Dictionary(Of String, Object)) = DataHandler.DataRowsToObject(oTable.Select("Shares > 50"))
        Assert.Equal("ACME", lRows.Single()("Symbol"))
        Assert.Null(DataHandler.DataTableToObject(Nothing))
    End Sub

    <Fact>
    Public Sub SQLHandler_QuotesTextAndBuildsWhereAndUpdateStatements()
        Dim oSQL As New SQLHandler
        ' A single quote inside the text is doubled, and the whole value is wrapped in single
        ' quotes.
        Assert.Equal("'O''Neill'", oSQL.SQLQuote("O'Neill"))
        ' Text is quoted and numbers are not; a second condition is joined with AND.
        Dim sWhere As String = oSQL.SQLWhere("Name", "O'Neill", "")
        Assert.Equal("[Name]='O''Neill'", sWhere)
        ' "1" is numeric, so it stays unquoted. The new condition follows the earlier one with no
        ' space before AND, exactly as asserted.
        Assert.Equal("[Name]='O''Neill'AND [Type]<>1", oSQL.SQLWhere("Type", "1", sWhere, "<>"))
        ' With bConvert False the value is written as given, so a bracketed column name can be
        ' compared.
        Assert.Equal("[Price]>[Cost]", oSQL.SQLWhere("Price", "[Cost]", "", ">", bConvert:=False))

        ' The "@" prefix is dropped from the column name, and a value of "null" in any case is
        ' left out of the SET list.
        Dim nv As New Specialized.NameValueCollection From {{"@Name", "O'Neill"}, {"Shares", "100"}, {"Note", "null"}}
        Assert.Equal("UPDATE [Investments] SET [Name]='O''Neill',[Shares]=100 WHERE [ID]=4;", oSQL.GetUpdateStatement("Investments", "[ID]=4", nv))
        ' No where clause, or nothing but NULLs to set: no statement.
        Assert.Equal("", oSQL.GetUpdateStatement("Investments", "", nv))
        ' With only NULL values there is nothing to set, so the statement comes back empty.
        Assert.Equal("", oSQL.GetUpdateStatement("Investments", "[ID]=4", New Specialized.NameValueCollection From {{"Note", "NULL"}}))

        ' DBNull is replaced by the fallback. Any other value comes back as text.
        Assert.Equal("n/a", oSQL.IsDBNull(DBNull.Value, "n/a"))
        Assert.Equal("5", oSQL.IsDBNull(5, "n/a"))
    End Sub

End Class
