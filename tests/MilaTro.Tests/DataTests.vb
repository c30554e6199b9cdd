Imports System.IO
Imports ZalvaRo.Data

''' <summary>
''' 001: Database files through DataTableEx, and DataTableEx's own rules.
''' </summary>
Public Class DataTests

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
        oDatabase.Table.AddColumn("ChartIndex", GetType(Integer))
        oDatabase.Table.AddColumn("Height", GetType(Double))
        ' A column that already exists is left alone.
        oDatabase.Table.AddColumn("Height", GetType(Double))
        oDatabase.Table.AddRow(0, 20.5)
        oDatabase.Table.AddRow(1, 79.5)
        Assert.True(oDatabase.Save())

        Dim oLoaded As New Database With {.FilePath = sFile}
        Assert.True(oLoaded.Load())
        Assert.True(oLoaded.IsOpen)
        Assert.Equal(2, oLoaded.ColumnCount)
        Assert.Equal(2, oLoaded.RowCount)
        Assert.Equal(GetType(Double), oLoaded.Table.Columns("Height").DataType)
        Assert.Equal(79.5, oLoaded.Table.GetValue(1, "Height"))
        Assert.Equal(1, oLoaded.Table.GetValue(1, 0))
        ' Loading again keeps the columns and doesn't double the rows.
        Assert.True(oLoaded.Load())
        Assert.Equal(2, oLoaded.RowCount)

        ' A missing file doesn't load.
        Dim oMissing As New Database With {.FilePath = sFile & ".none"}
        Assert.False(oMissing.Load())
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub Search_NarrowsTheRows_AndResetDataBringsThemBackInOrder()
        Dim oTable As DataTableEx = GetInvestments()

        oTable.Search("soft", DataTableEx.FindType.Contains, New String() {"Symbol", "Name"})
        Assert.Equal(1, oTable.Rows.Count)
        Assert.Equal("BRVO", oTable.Rows(0)("Symbol"))

        ' Searches apply one after another until ResetData.
        oTable.ResetData()
        oTable.Search("stock", DataTableEx.FindType.Exactly, New String() {"Type"})
        oTable.Search("United States", DataTableEx.FindType.Exactly, New List(Of String) From {"Market"})
        Assert.Equal(2, oTable.Rows.Count)

        oTable.ResetData()
        oTable.Search("b", DataTableEx.FindType.StartsWith, New String() {"Symbol", "Name", "Type"})
        Assert.Equal(2, oTable.Rows.Count)
        oTable.Search("stock", DataTableEx.FindType.StartsWith, New String() {"Type"})
        Assert.Equal("BRVO", oTable.Rows(0)("Symbol"))

        oTable.ResetData()
        Assert.Equal(New Object() {"ACME", "BRVO", "TB10", "MAPL"}, oTable.Rows.Cast(Of DataRow).Select(Function(r) r("Symbol")).ToArray)
    End Sub

    <Fact>
    Public Sub QueryTable_AndLookup()
        Dim oTable As DataTableEx = GetInvestments()

        Dim oResult As DataTableEx = oTable.QueryTable("Type<>'Bond' AND Market='United States'", New String() {"Symbol", "Name"})
        Assert.Equal(2, oResult.Columns.Count)
        Assert.Equal(New Object() {"ACME", "BRVO"}, oResult.Rows.Cast(Of DataRow).Select(Function(r) r("Symbol")).ToArray)

        Assert.Equal("Canada", oTable.GetValue("MAPL", "Symbol", "Market"))
        Assert.Null(oTable.GetValue("NONE", "Symbol", "Market"))

        oTable.ClearRows()
        Assert.Equal(0, oTable.Rows.Count)
        Assert.Equal(4, oTable.Columns.Count)
    End Sub

End Class
