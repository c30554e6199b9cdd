Imports System.Data.SqlClient
Imports System.Data
Public Class SQLHandler

    Private m_sConnStr As String

    Public Enum SortType
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Property ConnectionString() As String
        Get
            Return m_sConnStr
        End Get
        Set(ByVal sConnStr As String)
            m_sConnStr = sConnStr
        End Set
    End Property

    Public Function GetTableSchema(ByVal sTableName As String) As DataTable

        Dim ds As DataSet = ExecDataset("Select * From " & sTableName & " Where 1=0")

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            'raise error
            Throw New ApplicationException("Could not load schema for table: " & sTableName)
        End If

        ds.Tables(0).TableName = sTableName

        Return ds.Tables(0)

    End Function

    Public Function ExecDataset(ByVal sSQL As String) As DataSet

        Dim oDS As New DataSet
        Dim oDA As SqlDataAdapter
        Dim oConn As New SqlConnection(GetConnString)

        Try
            oConn.Open()
            oDA = New SqlDataAdapter(sSQL, oConn)
            oDA.Fill(oDS)
        Finally
            oConn.Close()
        End Try

        Return oDS

    End Function

    Public Function ExecDataTable(ByVal sSQL As String) As DataTable

        Dim dt As New DataTable

        Dim ds As DataSet = ExecDataset(sSQL)
        If ds.Tables.Count > 0 Then dt = ds.Tables(0)

        Return dt

    End Function

    Public Function ExecDataRow(ByVal sSQL As String) As DataRow

        Dim row As DataRow = Nothing
        Dim ds As DataSet = ExecDataset(sSQL)

        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            row = ds.Tables(0).Rows(0)
        End If

        Return row

    End Function

    Public Function GetDataRow(ByVal sTable As String, ByVal sWhere As String, Optional ByVal sParams As String = "*") As DataRow

        Dim sSQL As String = "SELECT " & sParams & " FROM " & sTable
        If Not String.IsNullOrEmpty(sWhere) Then sSQL = sSQL & " WHERE " & sWhere

        Return ExecDataRow(sSQL)

    End Function

    Public Function GetDataValue(ByVal sTable As String, ByVal sWhere As String, ByVal sField As String) As Object

        Dim row As DataRow = GetDataRow(sTable, sWhere, sField)

        If Not IsNothing(row) Then
            Return row(sField)
        End If

        Return row

    End Function

    Public Function GetDataCollection(ByVal sSQL As String) As Collections.Specialized.NameValueCollection

        Dim nv As New Collections.Specialized.NameValueCollection
        Dim dt As DataTable = ExecDataTable(sSQL)

        If dt.Rows.Count > 0 Then
            For Each col As DataColumn In dt.Columns
                nv(col.ColumnName) = IsDBNull(dt.Rows(0).Item(col.ColumnName), "")
            Next
        End If

        Return nv

    End Function

    Public Function GetDataCollection(ByVal sTable As String, ByVal sWhere As String, Optional ByVal sParams As String = "*") As Collections.Specialized.NameValueCollection

        Dim sSQL As String = "SELECT " & sParams & " FROM " & sTable
        If Not String.IsNullOrEmpty(sWhere) Then sSQL = sSQL & " WHERE " & sWhere

        Return GetDataCollection(sSQL)

    End Function

    Public Function GetDataTableCollection(ByVal sTable As String, ByVal sWhere As String, Optional ByVal sParams As String = "*", Optional ByVal sSortField As String = "", Optional ByVal tSort As SortType = SortType.None, Optional ByVal sGroupBy As String = "") As DataTable
        Dim sSQL As String = "SELECT " & sParams & " FROM " & sTable
        If Not String.IsNullOrEmpty(sWhere) Then sSQL = sSQL & " WHERE " & sWhere
        If Not String.IsNullOrEmpty(sGroupBy) Then sSQL = sSQL & " GROUP BY " & sGroupBy

        If Not String.IsNullOrEmpty(sSortField) And tSort <> SortType.None Then
            sSQL = sSQL & " ORDER BY " & sSortField
            If tSort = SortType.Descending Then sSQL = sSQL & " DESC"
        End If

        Return ExecDataTable(sSQL)
    End Function

    Public Function GetDataTable(ByVal sTable As String, ByVal sWhere As String, Optional ByVal sParams As String = "*", Optional ByVal sSortField As String = "", Optional ByVal tSort As SortType = SortType.None, Optional ByVal sGroupBy As String = "") As DataTable

        Dim sSQL As String = "SELECT " & sParams & " FROM " & sTable
        If Not String.IsNullOrEmpty(sWhere) Then sSQL = sSQL & " WHERE " & sWhere
        If Not String.IsNullOrEmpty(sGroupBy) Then sSQL = sSQL & " GROUP BY " & sGroupBy

        If Not String.IsNullOrEmpty(sSortField) And tSort <> SortType.None Then
            sSQL = sSQL & " ORDER BY " & sSortField
            If tSort = SortType.Descending Then sSQL = sSQL & " DESC"
        End If

        Return ExecDataTable(sSQL)
    End Function


    Public Sub DataTableToSQL(ByRef dt As DataTable)
        ' dt (input) datatable needs to be updated, it needs at least a primary key set

        Dim oConn As SqlConnection
        Dim oCB As SqlCommandBuilder
        Dim oDA As SqlDataAdapter
        Dim sSQL As String = ""

        For Each col As DataColumn In dt.Columns
            If sSQL = "" Then
                sSQL = col.ToString
            Else
                sSQL = sSQL & ", " & col.ToString
            End If
        Next

        sSQL = "SELECT " & sSQL & " FROM " & dt.TableName

        oDA = New SqlDataAdapter()
        oConn = New SqlConnection(GetConnString)
        oDA.SelectCommand = New SqlCommand(sSQL, oConn)
        oCB = New SqlCommandBuilder(oDA)

        Try
            oConn.Open()
            oDA.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException(ex.StackTrace)
        Finally
            oConn.Close()
            oDA = Nothing
            oCB = Nothing
        End Try

    End Sub

    Public Function ExecScalar(ByVal sSQL As String) As Object
        ' runs a sql statement and returns a scalar value
        Dim oCmd As SqlCommand
        Dim oConn As SqlConnection = Nothing

        Try
            ' get a connection object which SHOULD equal the connection object for the table itself
            oConn = New SqlConnection(GetConnString)

            ' get a command object which we'll be using to select that one row we need
            oConn.Open()
            oCmd = New SqlCommand(sSQL, oConn)
            ExecScalar = oCmd.ExecuteScalar

        Catch ex As Exception
            'Data Exception occurred, wrap it on top of an application level one
            Throw New Exception("Could not run statement: " & sSQL, ex)
        Finally
            If oConn IsNot Nothing Then oConn.Close()
        End Try

    End Function

    Public Function ExecDatasetSP(ByVal sp_name As String, ByVal nv_param As System.Collections.Specialized.NameValueCollection, Optional ByVal m_ConnAspnetUsers As String = "") As DataSet
        ' runs a stored procedure and returns a dataset
        Dim oDs As New DataSet
        Dim oDa As SqlDataAdapter
        Dim oCmd As SqlCommand
        Dim oConn As New SqlConnection(GetConnString)

        Try
            ' get a connection object which SHOULD equal the connection object for the table itself
            If oConn.State = ConnectionState.Closed Then oConn.Open()

            ' get a command object which we'll be using to select that one row we need
            oCmd = New SqlCommand(sp_name, oConn)
            oCmd.CommandType = CommandType.StoredProcedure

            Dim x_count As Integer = 0

            If nv_param.Count > 0 Then
                For x_count = 0 To nv_param.Count - 1
                    oCmd.Parameters.AddWithValue(nv_param.Keys(x_count), GetParameterValue(nv_param(x_count)))
                Next
            End If

            ' fill the data set
            oDa = New SqlDataAdapter(oCmd)
            oDa.Fill(oDs)
            Return oDs

        Finally
            oConn.Close()
        End Try
        Return oDs

    End Function

    Public Function ExecQuerySP(ByVal sp_name As String, ByVal nv_param As System.Collections.Specialized.NameValueCollection, Optional ByVal m_ConnAspnetUsers As String = "") As DataTable

        Dim dt As DataTable = Nothing
        Dim ds As DataSet = ExecDatasetSP(sp_name, nv_param, m_ConnAspnetUsers)
        If ds.Tables.Count > 0 Then dt = ds.Tables(0)

        Return dt

    End Function

    Public Sub ExecNonquerySP(ByVal sp_name As String, ByVal nv_param As System.Collections.Specialized.NameValueCollection, Optional ByVal m_ConnAspnetUsers As String = "")
        ' runs a stored procedure without returning a result
        Dim oCmd As SqlCommand
        Dim oConn As New SqlConnection(GetConnString)

        Try
            ' get a connection object which SHOULD equal the connection object for the table itself
            If oConn.State = ConnectionState.Closed Then oConn.Open()

            ' get a command object which we'll be using to select that one row we need
            oCmd = New SqlCommand(sp_name, oConn)
            oCmd.CommandType = CommandType.StoredProcedure

            Dim x_count As Integer = 0

            If nv_param.Count > 0 Then
                For x_count = 0 To nv_param.Count - 1
                    oCmd.Parameters.AddWithValue(nv_param.Keys(x_count), GetParameterValue(nv_param(x_count)))
                Next
            End If

            ' run the command
            oCmd.ExecuteNonQuery()

        Finally
            oConn.Close()
        End Try

    End Sub

    Public Function ExecScalarSP(ByVal sp_name As String, ByVal nv_param As System.Collections.Specialized.NameValueCollection, Optional ByVal m_ConnAspnetUsers As String = "") As Integer
        ' runs a stored procedure and returns a scalar value
        Dim oCmd As SqlCommand
        Dim oConn As New SqlConnection(GetConnString)
        Dim iValue As Integer = 0

        Try
            ' get a connection object which SHOULD equal the connection object for the table itself
            If oConn.State = ConnectionState.Closed Then oConn.Open()

            ' get a command object which we'll be using to select that one row we need
            oCmd = New SqlCommand(sp_name, oConn)
            oCmd.CommandType = CommandType.StoredProcedure

            Dim x_count As Integer = 0
            If nv_param.Count > 0 Then
                For x_count = 0 To nv_param.Count - 1
                    oCmd.Parameters.AddWithValue(nv_param.Keys(x_count), GetParameterValue(nv_param(x_count)))
                Next
            End If
            ' run the command
            iValue = oCmd.ExecuteScalar

        Finally
            oConn.Close()
        End Try
        Return iValue

    End Function

    Public Function ExecScalar(ByVal sp_name As String, ByVal nv_param As System.Collections.Specialized.NameValueCollection, Optional ByVal m_ConnAspnetUsers As String = "") As Object
        ' runs a stored procedure and returns a scalar value
        Dim oCmd As SqlCommand
        Dim oConn As New SqlConnection(GetConnString)
        Dim oValue As Object = Nothing

        Try
            ' get a connection object which SHOULD equal the connection object for the table itself
            If oConn.State = ConnectionState.Closed Then oConn.Open()

            ' get a command object which we'll be using to select that one row we need
            oCmd = New SqlCommand(sp_name, oConn)
            oCmd.CommandType = CommandType.StoredProcedure

            Dim x_count As Integer = 0
            If nv_param.Count > 0 Then
                For x_count = 0 To nv_param.Count - 1
                    oCmd.Parameters.AddWithValue(nv_param.Keys(x_count), GetParameterValue(nv_param(x_count)))
                Next
            End If
            ' run the command
            oValue = oCmd.ExecuteScalar

        Catch ex As Exception
            Throw New ApplicationException("Message:" & ex.Message & " Statck trace: " & ex.StackTrace)
        Finally
            oConn.Close()
        End Try
        Return oValue

    End Function

    Public Function ExecFunction(ByVal sName As String, ByVal ParamArray Params() As Object) As Object

        Dim sParams As String = ""
        For Each o As Object In Params
            If IsNumeric(o) Then
                sParams = sParams & Convert.ToString(o, System.Globalization.CultureInfo.InvariantCulture) & ","
            Else
                sParams = sParams & "'" & Replace(o & "", "'", "''") & "',"
            End If
        Next

        sParams = sParams.Trim.Trim(",")
        Return ExecScalar("Select dbo." & sName & "(" & sParams & ")")
    End Function

    Public Function SQLQuote(ByVal sValue As String) As String
        Return "'" & Replace(sValue, "'", "''") & "'"
    End Function

    Public Function SQLWhere(ByVal sName As String, ByVal sValue As String, ByVal sWhere As String, Optional ByVal sCompare As String = "=", Optional ByVal sIf As String = "AND", Optional ByVal bConvert As Boolean = True) As String
        ' sName (input) field to match
        ' sValue (input) value to match
        ' sWhere (input) sql where statement to append this to
        ' sCompare (input) what do you want to compare with the value? ex: <>, =
        ' sIf (input) joining logic if there is already something in the where statement, probably AND or OR
        ' bConvert (input) should the text be converted to a value that is safe to stuff into a SQL statement? ex: O'Neill is not, O''Neill is
        If bConvert Then
            If Not IsNumeric(sValue) Then sValue = SQLQuote(sValue)
        End If
        If Not String.IsNullOrEmpty(sWhere) Then sWhere = sWhere & sIf & " "
        sWhere = sWhere & "[" & sName & "]" & sCompare & sValue
        Return sWhere
    End Function

    Public Function IsDBNull(ByVal sValue As Object, ByVal sNullValue As String) As String
        If sValue Is DBNull.Value Then
            Return sNullValue
        Else
            Return sValue
        End If
    End Function

    Public Function SearchInDataset(ByVal ds As DataSet, ByVal searchBy As String, ByVal searchText As String, ByVal returnColValue As String) As String

        Try
            Dim sReturnValue As String = ""

            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return ""

            Dim dt As New DataTable
            dt = ds.Tables(0)
            ' searchBy is Field where searchText would be compared with, to search a string in searchText use ''
            Dim foundRows() As DataRow = dt.Select(searchBy & " = " & searchText)
            If foundRows.Length > 0 Then
                For Each _row As DataRow In foundRows
                    sReturnValue = _row(returnColValue)
                Next

            End If
            Return sReturnValue
        Catch ex1 As Exception
            Throw New ApplicationException(ex1.Message)
        End Try

    End Function

    Public Function GetUpdateStatement(ByVal sTable As String, ByVal sWhere As String, ByVal nv As Specialized.NameValueCollection) As String

        Dim sReturn As String = String.Empty

        If Not String.IsNullOrEmpty(sTable) AndAlso Not String.IsNullOrEmpty(sWhere) AndAlso nv.Count > 0 Then
            For Each sKey As String In nv.AllKeys
                Dim f As String = sKey.Replace("@", "")
                If Not String.IsNullOrEmpty(f) AndAlso Not IsNothing(nv(sKey)) AndAlso String.Compare(nv(sKey).ToString, "NULL", True) <> 0 Then
                    If IsNumeric(nv(sKey)) Then
                        sReturn = sReturn & "[" & f & "]=" & nv(sKey) & ","
                    Else
                        sReturn = sReturn & "[" & f & "]='" & nv(sKey).Replace("'", "''") & "',"
                    End If
                End If
            Next
            ' only complete a statement if there was something to update
            If Not String.IsNullOrEmpty(sReturn) Then
                sReturn = "UPDATE " & "[" & sTable & "]" & " SET " & sReturn
                sReturn = sReturn.Trim.Trim(",")
                sReturn = sReturn & " WHERE " & sWhere & ";"
            End If
        End If
        Return sReturn

    End Function

#Region " Private Functions "

    Private Function GetConnString() As String

        Dim sConnString As String = ""

        sConnString = m_sConnStr

        Return sConnString

    End Function

    Private Function GetParameterValue(ByVal oValue As Object) As Object

        If IsNothing(oValue) OrElse (Not IsNothing(oValue) AndAlso oValue.ToString().ToUpper() = "NULL") Then
            Return DBNull.Value
        End If

        Return oValue

    End Function

#End Region

End Class
