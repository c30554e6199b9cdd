Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports ZalvaRo.Net

''' <summary>
''' 002: feeds and pages fetched over HTTP from a listener on the loopback that the test starts.
''' </summary>
Public Class NetTests

    ''' <summary>
    ''' Answers the nth request with what oAnswer gives for n, and notes each request as its
    ''' method, query and body.
    ''' </summary>
    Private Class LoopbackServer
        Implements IDisposable

        Private ReadOnly m_oListener As New HttpListener
        Public ReadOnly URL As String = String.Format("http://127.0.0.1:{0}/feed/", StubServer.GetFreePort)
        Public ReadOnly Requests As New List(Of String)

        Public Sub New(ByVal oAnswer As Func(Of Integer, String))
            m_oListener.Prefixes.Add(URL)
            m_oListener.Start()
            Dim oThread As New Threading.Thread(
                Sub()
                    Try
                        Do
                            Dim oContext As HttpListenerContext = m_oListener.GetContext()
                            Dim sBody As String = New StreamReader(oContext.Request.InputStream).ReadToEnd()
                            SyncLock Requests
                                Requests.Add(String.Join(" ", {oContext.Request.HttpMethod, oContext.Request.Url.Query, sBody}.Where(Function(s) s <> "")))
                            End SyncLock
                            Dim bAnswer As Byte() = Text.Encoding.UTF8.GetBytes(oAnswer(Requests.Count - 1))
                            oContext.Response.OutputStream.Write(bAnswer, 0, bAnswer.Length)
                            oContext.Response.Close()
                        Loop
                    Catch ex As Exception
                        ' stopped
                    End Try
                End Sub) With {.IsBackground = True}
            oThread.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_oListener.Close()
        End Sub
    End Class

    <Fact>
    Public Sub XMLHandler_PostsItsFields_AndReadsTheFeedItemsIntoData()
        ' The feed is written with XMLHandler's own RSS writer.
        Dim oWriter As New XMLHandler
        oWriter.Initialize()
        oWriter.BeginDocument()
        oWriter.AddNode("title", "Picks")
        For Each sSymbol As String In {"ACME", "BRVO", "CLRA"}
            oWriter.BeginSection("item")
            oWriter.AddNode("title", sSymbol)
            oWriter.AddNode("link", "http://127.0.0.1/analyze/" & sSymbol)
            oWriter.EndSection()
        Next
        oWriter.EndDocument()
        Dim sFeed As String = oWriter.GetXML()
        oWriter.Close()

        Using oServer As New LoopbackServer(Function(n) sFeed)
            Dim oHandler As New XMLHandler With {.URL = oServer.URL, .MaxResults = 2}
            Assert.True(oHandler.LoadData(New NameValueCollection From {{"type", "stock"}, {"count", "3"}}))
            Assert.True(oHandler.IsConnected)
            Assert.Equal({"title", "link"}, oHandler.Data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            ' MaxResults stops at two items.
            Assert.Equal({"ACME", "BRVO"}, oHandler.Data.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("title"))).ToArray)
            Assert.Equal("POST type=stock&count=3", oServer.Requests(0))
            ' Any node path can be asked for; no fields, no body.
            Assert.Equal("Picks", oHandler.Load(Nothing, "rss/channel/title")(0).InnerText)
            Assert.Equal("POST", oServer.Requests(1))
            Assert.Equal(3, oHandler.Load().Count)

            ' A host that doesn't answer: no data, and the old rows are gone.
            oHandler.URL = String.Format("http://127.0.0.1:{0}/", StubServer.GetFreePort)
            Assert.False(oHandler.LoadData())
            Assert.False(oHandler.IsConnected)
            Assert.Equal(0, oHandler.Data.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub XMLHandler_ReadsItemsOfUnlikeShape_ClosesAnOpenWriter_AndABadFeedFreesItsConnection()
        Dim oWriter As New XMLHandler
        oWriter.Initialize()
        oWriter.BeginDocument()
        oWriter.BeginSection("item")
        oWriter.AddNode("title", "ACME")
        oWriter.AddNode("category", "Stock")
        oWriter.AddNode("category", "Tech")
        oWriter.EndSection()
        oWriter.BeginSection("item")
        oWriter.AddNode("title", "BRVO")
        oWriter.AddNode("author", "Desk")
        oWriter.EndSection()
        oWriter.EndDocument()
        Dim sFeed As String = oWriter.GetXML()
        oWriter.Close()
        ' Closed with the document still open.
        oWriter.Initialize()
        oWriter.BeginDocument()
        oWriter.Close()

        ' The first two answers are no XML; two unclosed responses would hold every connection.
        Using oServer As New LoopbackServer(Function(n) If(n < 2, "Service Unavailable", sFeed))
            Dim oHandler As New XMLHandler With {.URL = oServer.URL}
            Assert.Null(oHandler.Load())
            Assert.Null(oHandler.Load())
            Assert.True(oHandler.LoadData())
            Assert.Equal({"title", "category", "author"}, oHandler.Data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            Assert.Equal("Tech", oHandler.Data.Rows(0)("category"))
            Assert.Equal("Desk", oHandler.Data.Rows(1)("author"))
        End Using
    End Sub

    <Fact>
    Public Sub HTMLHandler_ReadsThePageAsUTF8()
        Dim sPage As String = "<html>Café " & New String("€"c, 3000) & "</html>"
        Using oServer As New LoopbackServer(Function(n) sPage)
            Assert.Equal(sPage, New HTMLHandler With {.URL = oServer.URL}.GetHTML())
        End Using
    End Sub

    <Fact>
    Public Sub HTMLHandler_AddsItsFieldsToTheQuery_RetriesWhileEmpty_AndAFailureIsEmpty()
        ' The first answer is empty, the second is the page, and all after it are empty again.
        Using oServer As New LoopbackServer(Function(n) If(n = 1, "<html>ACME</html>", ""))
            Dim oHandler As New HTMLHandler With {.URL = oServer.URL & "?page=1"}
            Assert.Equal("<html>ACME</html>", oHandler.GetHTML(3, New NameValueCollection From {{"symbol", "ACME"}}))
            Assert.Equal({"GET ?page=1&symbol=ACME", "GET ?page=1&symbol=ACME"}, oServer.Requests.ToArray)

            ' No more than ten tries, whatever is asked.
            Assert.Equal("", oHandler.GetHTML(20))
            Assert.Equal(12, oServer.Requests.Count)
            Assert.Equal("GET ?page=1", oServer.Requests.Last)
            Assert.True(oHandler.IsConnected)

            oHandler.URL = String.Format("http://127.0.0.1:{0}/", StubServer.GetFreePort)
            Assert.Equal("", oHandler.GetHTML(2))
            Assert.False(oHandler.IsConnected)
        End Using
    End Sub

End Class
