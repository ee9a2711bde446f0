' Stand-in for the page web service that the BackPackAPI form talks to, which can't be had here.
' A console program on HttpListener that keeps the pages in memory and serves the paths the form
' calls. Start it with the port, the API key it accepts and, optionally, titles of pages to create:
'     mono PageService.exe 8765 demo-key "First page"
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading

Public Module PageService
    Private Class Page
        Public Id As Integer
        Public Title As String
        Public Description As String
        Public IsPublic As Boolean
        Public Links As New List(Of Integer)
        Public Emails As New List(Of String)
    End Class

    Private ReadOnly _pages As New SortedDictionary(Of Integer, Page)
    Private _nextId As Integer = 1

    Sub Main(ByVal args() As String)
        Start(Integer.Parse(args(0)), args(1))
        For Each title As String In args.Skip(2)
            AddPage(title, "")
        Next
        Console.WriteLine("Page service listening on port {0}", args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Starts listening on localhost and serves requests, one at a time, on a background thread.</summary>
    Public Sub Start(ByVal port As Integer, ByVal apiKey As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Dim worker As New Thread(Sub() Serve(listener, apiKey))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Serve(ByVal listener As HttpListener, ByVal apiKey As String)
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Dim status As Integer = 200
            Dim answer As XElement
            Try
                Dim body As String
                Using reader As New StreamReader(context.Request.InputStream)
                    body = reader.ReadToEnd()
                End Using
                Dim request As XElement = XElement.Parse(body)
                If request.<token>.Value <> apiKey Then
                    status = 403
                    Throw New InvalidOperationException("Invalid API key.")
                End If
                answer = Handle(context.Request.Url.AbsolutePath, request, status)
            Catch ex As Exception
                If status = 200 Then status = 400
                answer = <response success="false"><error><%= ex.Message %></error></response>
            End Try
            context.Response.StatusCode = status
            context.Response.ContentType = "application/xml"
            Using writer As New StreamWriter(context.Response.OutputStream)
                writer.Write(answer.ToString())
            End Using
        End While
    End Sub

    Private Function Handle(ByVal path As String, ByVal request As XElement, ByRef status As Integer) As XElement
        Dim match As Match = Regex.Match(path, "^/(.*)/ws/(?:pages/(all|new)|page/(\d+)/(\w+))$")
        If Not match.Success Then
            status = 404
            Throw New InvalidOperationException("Unknown method " + path)
        End If
        Dim account As String = Uri.UnescapeDataString(match.Groups(1).Value)

        If match.Groups(2).Value = "all" Then
            Return <response success="true"><pages><%= From p In _pages.Values Select <page id=<%= p.Id %> title=<%= p.Title %>/> %></pages></response>
        ElseIf match.Groups(2).Value = "new" Then
            Return Answer(AddPage(request.<page>.<title>.Value, request.<page>.<description>.Value))
        End If

        Dim page As Page = Nothing
        If Not _pages.TryGetValue(Integer.Parse(match.Groups(3).Value), page) Then
            status = 404
            Throw New InvalidOperationException("No page with id " + match.Groups(3).Value)
        End If

        Select Case match.Groups(4).Value
            Case "show"
            Case "destroy"
                _pages.Remove(page.Id)
                For Each other As Page In _pages.Values
                    other.Links.Remove(page.Id)
                Next
                Return <response success="true"/>
            Case "update_title"
                CheckTitleIsGiven(request.<page>.<title>.Value)
                page.Title = request.<page>.<title>.Value
            Case "update_body"
                page.Description = request.<page>.<description>.Value
            Case "duplicate"
                Return Answer(AddPage("Copy of " + page.Title, page.Description))
            Case "link"
                Dim linked As Page = Nothing
                If Not _pages.TryGetValue(Integer.Parse(request.<linked_page_id>.Value), linked) Then
                    status = 404
                    Throw New InvalidOperationException("No page to link with id " + request.<linked_page_id>.Value)
                End If
                If Not page.Links.Contains(linked.Id) Then page.Links.Add(linked.Id)
            Case "unlink"
                page.Links.Clear()
            Case "share"
                For Each address As String In request.<email_addresses>.Value.Split(ControlChars.Cr, ControlChars.Lf)
                    If address.Trim().Length > 0 AndAlso Not page.Emails.Contains(address.Trim()) Then page.Emails.Add(address.Trim())
                Next
                page.IsPublic = request.<page>.<public>.Value = "1"
            Case "unshare_friend_page"
                page.Emails.Clear()
            Case "email"
                ' There is no mail server: the mail that would be sent is written to the console.
                Console.WriteLine("Mail to {0}: {1}{2}{3}", account, page.Title, Environment.NewLine, page.Description)
                Return <response success="true"/>
            Case Else
                status = 404
                Throw New InvalidOperationException("Unknown method " + path)
        End Select
        Return Answer(page)
    End Function

    Private Function AddPage(ByVal title As String, ByVal description As String) As Page
        CheckTitleIsGiven(title)
        Dim page As New Page With {.Id = _nextId, .Title = title, .Description = description}
        _nextId += 1
        _pages.Add(page.Id, page)
        Return page
    End Function

    Private Sub CheckTitleIsGiven(ByVal title As String)
        If String.IsNullOrEmpty(title) Then
            Throw New InvalidOperationException("The title is empty.")
        End If
    End Sub

    Private Function Answer(ByVal page As Page) As XElement
        Return <response success="true">
                   <page id=<%= page.Id %> title=<%= page.Title %> public=<%= If(page.IsPublic, "1", "0") %>>
                       <description><%= page.Description %></description>
                       <linked_pages><%= From id In page.Links Select <page id=<%= id %> title=<%= _pages(id).Title %>/> %></linked_pages>
                       <email_addresses><%= From address In page.Emails Select <email><%= address %></email> %></email_addresses>
                   </page>
               </response>
    End Function
End Module
