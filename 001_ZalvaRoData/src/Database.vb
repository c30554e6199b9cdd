Imports System.IO
Imports System.Linq

Public Class Database

#Region " Member Variables "

  Private m_oDataTable As DataTableEx
  Private m_sFilePath As String ' file path
  Private m_bIsOpen As Boolean ' flag if file is READ

#End Region

#Region " Properties "

  Public Property FilePath() As String
    Set(value As String)
      m_sFilePath = value
    End Set
    Get
      Return m_sFilePath
    End Get
  End Property

  Public Property DataSource() As DataTable
    Set(value As DataTable)
      ' The value must be a DataTableEx instance, since the field holds that type; a plain
      ' DataTable fails the conversion.
      m_oDataTable = value
    End Set
    Get
      Return m_oDataTable
    End Get
  End Property

  Public Property Table() As DataTableEx
    Set(ByVal value As DataTableEx)
      m_oDataTable = value
    End Set
    Get
      Return m_oDataTable
    End Get
  End Property

  Public Property IsOpen() As Boolean
    Set(value As Boolean)
      m_bIsOpen = value
    End Set
    Get
      Return m_bIsOpen
    End Get
  End Property

  Public ReadOnly Property ColumnCount() As Integer
    Get
      Return m_oDataTable.Columns.Count
    End Get
  End Property

  Public ReadOnly Property RowCount() As Integer
    Get
      Return m_oDataTable.Rows.Count
    End Get
  End Property

#End Region

#Region " Constructor "

  Public Sub New()
    m_bIsOpen = False
    m_oDataTable = New DataTableEx
  End Sub

#End Region

#Region " Methods "

  ' check if xml file exists
  Public Function IsExisting() As Boolean
    ' Gives False when no path is set, so Load also depends on this check.
    Return (((Not String.IsNullOrEmpty(m_sFilePath) AndAlso File.Exists(m_sFilePath))))
  End Function

  ' loads xml db file
  ' returns true if success, false if failed
  Public Function Load() As Boolean
    Dim bFlag As Boolean = False
    Dim oXmlDoc As Xml.XmlDocument

    ' check if filename set
    If (Not String.IsNullOrEmpty(m_sFilePath)) Then

      ' reset read flag
      m_bIsOpen = False
      ' clear datatable rows in case it has already data previously
      m_oDataTable.ClearRows()

      ' check xml file exists, then load
      If (IsExisting()) Then
        ' Any failure is swallowed: Load returns False and IsOpen stays False, but rows added
        ' before the failure stay in the table.
        Try
          ' open xml document to parse xml
          oXmlDoc = New Xml.XmlDocument
          ' With no resolver, the parser fetches no external DTDs or entities that the file
          ' refers to.
          oXmlDoc.XmlResolver = Nothing
          oXmlDoc.Load(m_sFilePath)
          ' check xml is valid
          ' validate its not null
          If (Not IsNothing(oXmlDoc)) Then

            ' get xml table column nodes
            Dim oNodes As Xml.XmlNodeList = oXmlDoc.SelectNodes("rss/table/column")

            '   validate node exists and contains rows
            If (Not IsNothing(oNodes)) AndAlso (oNodes.Count > 0) Then
              ' load table columns
              For Each oColNode In oNodes
                ' ClearRows keeps the columns, so a second Load would add each column twice and
                ' throw without this check.
                If m_oDataTable.Columns.IndexOf(oColNode.Item("Name").InnerText) < 0 Then
                  ' The type text is what Save writes with DataType.ToString, such as
                  ' "System.Int32", and Type.GetType reads that name back.
                  m_oDataTable.Columns.Add(oColNode.Item("Name").InnerText, System.Type.GetType(oColNode.Item("Type").InnerText))
                End If
              Next
            End If

            ' get xml table row nodes
            oNodes = oXmlDoc.SelectNodes("rss/table/row")

            '   validate node exists and contains rows
            If (Not IsNothing(oNodes)) AndAlso (oNodes.Count > 0) Then
              ' load table rows
              For Each oRowNode In oNodes
                ' create new row
                Dim oRow As DataRow = m_oDataTable.NewRow

                ' load columns by column order of table
                For Each oRowChildNode As Xml.XmlNode In oRowNode.ChildNodes
                  ' Each child element name must match a column name, or the indexer throws and
                  ' the load ends early. The text is converted to the column's type.
                  oRow(oRowChildNode.Name) = oRowChildNode.InnerText
                Next

                ' add row in table
                m_oDataTable.Rows.Add(oRow)
              Next
            End If

            ' set read flag
            m_bIsOpen = True
            bFlag = True
          End If
        Catch ex As Exception
        End Try
      End If
    End If
    Return bFlag
  End Function

  Public Function Save() As Boolean
    Dim bFlag As Boolean = False

    ' check a filename is set and theres data in table columns
    If (Not String.IsNullOrEmpty(m_sFilePath)) AndAlso (Not IsNothing(m_oDataTable)) AndAlso (m_oDataTable.Columns.Count > 0) Then
      Dim xmlOut As Xml.XmlTextWriter = Nothing
      Try

        ' The writer creates the file or overwrites an existing one before anything else is
        ' written.
        xmlOut = New Xml.XmlTextWriter(m_sFilePath, System.Text.Encoding.UTF8)

        ' check xml writer has started
        If (Not IsNothing(xmlOut)) Then
          ' indicate xml start
          xmlOut.Formatting = Xml.Formatting.Indented
          xmlOut.Indentation = 4
          xmlOut.Namespaces = False
          xmlOut.WriteStartDocument()
          ' These element names must stay in step with the "rss/table/column" and
          ' "rss/table/row" paths that Load selects.
          xmlOut.WriteStartElement("rss")
          xmlOut.WriteAttributeString("version", "2.0")

          ' add database table
          xmlOut.WriteStartElement("table")

          ' write table columns 
          For Each oColumn As DataColumn In m_oDataTable.Columns
            ' Columns are written before rows, and Load reads them in that order, so row values
            ' convert to typed columns.
            xmlOut.WriteStartElement("column")
            ' column name
            xmlOut.WriteElementString("Name", oColumn.ColumnName)
            ' column type
            xmlOut.WriteElementString("Type", oColumn.DataType.ToString)
            ' end of col
            xmlOut.WriteEndElement()
          Next

          ' write table rows
          For Each oRow As DataRow In m_oDataTable.Rows
            ' write row record
            xmlOut.WriteStartElement("row")

            ' write row columns
            For Each oColumn As DataColumn In m_oDataTable.Columns
              ' write column and its value
              If Not IsDBNull(oRow(oColumn)) Then
                xmlOut.WriteElementString(oColumn.ColumnName, oRow(oColumn).ToString)
              End If
            Next

            ' end of row
            xmlOut.WriteEndElement()
          Next

          ' end of database table
          xmlOut.WriteEndElement()

          ' end of database
          xmlOut.WriteEndElement()

          ' ends xml document
          xmlOut.WriteEndDocument()

          ' write xml file
          xmlOut.Close()
          xmlOut = Nothing

          ' set flag success
          bFlag = True
        End If
      Catch ex As Exception
      Finally
        If (Not IsNothing(xmlOut)) Then
          xmlOut.Close()
        End If
      End Try
    End If
    Return bFlag
  End Function

#End Region

End Class
