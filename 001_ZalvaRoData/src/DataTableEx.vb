''' <summary>
''' A DataTable with the row helpers that Database and the controls use: rows added by value, values
''' read by row or by key, and a Search that narrows the rows until ResetData brings them back.
''' </summary>
Public Class DataTableEx
    Inherits DataTable

    Public Enum FindType
        StartsWith
        Contains
        Exactly
    End Enum

#Region " Member Variables "

    Private m_lAllRows As List(Of Object()) = Nothing ' the rows before the first Search

#End Region

#Region " Methods "

    ' removes the rows, keeps the columns
    Public Sub ClearRows()
        m_lAllRows = Nothing
        Me.Rows.Clear()
    End Sub

    ' adds a column unless one of that name exists
    Public Sub AddColumn(ByVal sName As String, ByVal oType As System.Type)
        If Not Me.Columns.Contains(sName) Then Me.Columns.Add(sName, oType)
    End Sub

    ' adds one row from the values in column order
    Public Function AddRow(ByVal ParamArray oValues() As Object) As DataRow
        Return Me.Rows.Add(oValues)
    End Function

    Public Function AddRow(ByVal lValues As List(Of Object)) As DataRow
        Return Me.Rows.Add(lValues.ToArray)
    End Function

    Public Function GetValue(ByVal nRow As Integer, ByVal sColumn As String) As Object
        Return Me.Rows(nRow)(sColumn)
    End Function

    Public Function GetValue(ByVal nRow As Integer, ByVal nColumn As Integer) As Object
        Return Me.Rows(nRow)(nColumn)
    End Function

    ' value of the first row whose key column holds the key; Nothing if none does
    Public Function GetValue(ByVal oKey As Object, ByVal sKeyColumn As String, ByVal sValueColumn As String) As Object
        For Each oRow As DataRow In Me.Rows
            If String.Compare(oRow(sKeyColumn).ToString, oKey.ToString, True) = 0 Then Return oRow(sValueColumn)
        Next
        Return Nothing
    End Function

    ' keeps only the rows where one of the fields matches the value (case ignored)
    Public Sub Search(ByVal oValue As Object, ByVal oType As FindType, ByVal sFields As IEnumerable(Of String))
        Dim sValue As String = oValue.ToString.ToLower

        If IsNothing(m_lAllRows) Then
            m_lAllRows = New List(Of Object())
            For Each oRow As DataRow In Me.Rows
                m_lAllRows.Add(oRow.ItemArray)
            Next
        End If

        For nRow As Integer = Me.Rows.Count - 1 To 0 Step -1
            Dim oRow As DataRow = Me.Rows(nRow)
            Dim bIsMatch As Boolean = False

            For Each sField As String In sFields
                Dim sText As String = oRow(sField).ToString.ToLower
                Select Case oType
                    Case FindType.StartsWith
                        bIsMatch = sText.StartsWith(sValue)
                    Case FindType.Contains
                        bIsMatch = sText.Contains(sValue)
                    Case Else
                        bIsMatch = (sText = sValue)
                End Select
                If bIsMatch Then Exit For
            Next

            If Not bIsMatch Then Me.Rows.Remove(oRow)
        Next
    End Sub

    ' brings back the rows, in their order, that earlier searches took out
    Public Sub ResetData()
        If Not IsNothing(m_lAllRows) Then
            Me.Rows.Clear()
            For Each oValues As Object() In m_lAllRows
                Me.Rows.Add(oValues)
            Next
            m_lAllRows = Nothing
        End If
    End Sub

    ' the rows that match a DataTable filter expression, with the named columns
    Public Function QueryTable(ByVal sFilter As String, ByVal sColumns As String()) As DataTableEx
        Dim oTable As New DataTableEx
        oTable.Merge(New DataView(Me, sFilter, "", DataViewRowState.CurrentRows).ToTable(False, sColumns))
        Return oTable
    End Function

#End Region

End Class
