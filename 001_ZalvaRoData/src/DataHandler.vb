Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Newtonsoft.Json

Public Class DataHandler

  ' convert object to json string
  Public Shared Function ToJson(ByVal oObj As Object) As String
    If (Not IsNothing(oObj)) Then
      Return JsonConvert.SerializeObject(oObj)
    End If
    Return String.Empty
  End Function

  ' convert object to xml string
  Public Shared Function ToXML(ByVal oObj As Object) As String
    If (Not IsNothing(oObj)) Then
      ' create the serializer for the runtime type of the object
      Dim oSerializer As XmlSerializer = New XmlSerializer(oObj.GetType)

      Dim oSB As System.Text.StringBuilder = New System.Text.StringBuilder
      Dim oWriter As StringWriter = New StringWriter(oSB)

      ' StringWriter reports UTF-16, so the XML declaration in the result says utf-16 even if
      ' the text is later stored as UTF-8.
      oSerializer.Serialize(oWriter, oObj)
      Return oSB.ToString
    End If
    Return String.Empty
  End Function

  ' convert json string to object
  Public Shared Function FromJson(ByVal sData As String, ByVal oType As System.Type) As Object
    ' Null or empty text and invalid JSON both give Nothing.
    If (Not String.IsNullOrEmpty(sData)) Then
      Try
        Dim oResult As Object = Nothing
        oResult = JsonConvert.DeserializeObject(sData, oType)
        Return oResult
      Catch ex As Exception
        Return Nothing
      End Try
    End If
    Return Nothing
  End Function

  ' convert xml string to object type
  Public Shared Function FromXML(ByVal sData As String, ByVal oType As System.Type) As Object
    If (Not String.IsNullOrEmpty(sData)) Then
      Try
        ' convert xml string to its object type
        Dim oSerializer As XmlSerializer = New XmlSerializer(oType)

        Dim oReader As StringReader = New StringReader(sData)
        Dim oResult As Object = oSerializer.Deserialize(oReader)

        Return oResult
      Catch ex As Exception
        Return Nothing
      End Try
    End If
    Return Nothing
  End Function

  ' convert data table to xml string
  Public Shared Function DataTableToXML(ByVal oData As DataTable) As String
    If (Not IsNothing(oData)) Then
      Dim oSB As System.Text.StringBuilder = New System.Text.StringBuilder
      Dim oWriter As StringWriter = New StringWriter(oSB)

      ' write xml, with its schema inside the one document
      oData.WriteXml(oWriter, XmlWriteMode.WriteSchema)
      Return oSB.ToString
    End If
    Return String.Empty
  End Function

  ' convert xml string to data table
  Public Shared Function GetDataTableFromXML(ByVal sData As String) As DataTable
    Dim oTable As DataTable = Nothing

    ' Null or empty text gives Nothing. There is no Try here, so malformed XML throws to the
    ' caller.
    If (Not String.IsNullOrEmpty(sData)) Then
      Dim oReader As StringReader = New StringReader(sData)

      oTable = New DataTable()
      ' The schema inside the document gives the columns their types before ReadXml fills the rows.
      oTable.ReadXml(oReader)
    End If

    Return oTable
  End Function

  ' convert datatable to json string
  Public Shared Function DataTableToJson(ByVal oData As DataTable) As String
    If (Not IsNothing(oData)) Then
      ' convert to dictionary
      Dim oList As List(Of Dictionary(Of String, Object)) = DataTableToObject(oData)

      '  serialize the generic list
      Return JsonConvert.SerializeObject(oList)
    End If
    ' Gives Nothing here, while ToJson gives String.Empty for null input.
    Return Nothing
  End Function

  ' convert datarow to json string
  Public Shared Function DataRowToJson(ByVal oData As DataRow) As String
    If (Not IsNothing(oData)) Then
      '  serialize the data row's fields by column name
      Return JsonConvert.SerializeObject(DataRowToObject(oData))
    End If
    Return Nothing
  End Function

  ' prepare a data row into a dictionary object
  Public Shared Function DataRowToObject(ByVal dr As DataRow) As Dictionary(Of String, Object)
    Dim oList As Dictionary(Of String, Object) = Nothing

    If (Not IsNothing(dr)) Then
      ' get a list of generic objects
      oList = New Dictionary(Of String, Object)

      ' add each column value
      For Each col As DataColumn In dr.Table.Columns
        ' Null fields keep DBNull.Value rather than Nothing.
        oList.Add(col.ColumnName, dr(col))
      Next
    End If
    Return oList
  End Function

  ' prepare a data table into a list of dictionary objects
  Public Shared Function DataTableToObject(ByVal dt As DataTable) As List(Of Dictionary(Of String, Object))
    Dim oList As List(Of Dictionary(Of String, Object)) = Nothing

    ' validate the table instance
    If (Not IsNothing(dt)) Then
      '  get a list of generic objects
      oList = New List(Of Dictionary(Of String, Object))

      ' add each row
      For Each row As DataRow In dt.Rows
        ' add dic object to list
        Dim oTopList As Dictionary(Of String, Object) = DataRowToObject(row)

        ' validate the generic list
        If (Not IsNothing(oTopList)) Then
          oList.Add(oTopList)
        End If

      Next
    End If
    Return oList
  End Function

  ' convert datarows to object
  Public Shared Function DataRowsToObject(ByVal drs() As DataRow) As List(Of Dictionary(Of String, Object))
    Dim oList As List(Of Dictionary(Of String, Object)) = Nothing

    If (Not IsNothing(drs)) Then
      ' get a list of generic objects
      oList = New List(Of Dictionary(Of String, Object))

      ' add each row
      For Each dr As DataRow In drs
        ' add dic object to list
        Dim oTopList As Dictionary(Of String, Object) = DataRowToObject(dr)

        ' validate the generic list
        If (Not IsNothing(oTopList)) Then
          ' DataRowToObject returns Nothing only for a null row, so this skips null entries in
          ' the array.
          oList.Add(oTopList)
        End If
      Next
    End If
    Return oList
  End Function

End Class
