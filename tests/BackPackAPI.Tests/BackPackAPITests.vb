Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports BackPackAPI_PartI_VB
Imports Xunit

''' <summary>
''' Drives the real form, shown, against the page service stand-in started once on the port of the
''' ServiceUrl setting. One class, so the tests run one after another.
''' </summary>
Public Class BackPackAPITests
    Implements IDisposable

    ''' <summary>
    ''' The key the stub service is started with in the shared constructor and the one Connect types
    ''' into the form, so the service accepts the form's requests only while the two match.
    ''' </summary>
    Private Const ApiKey As String = "test-key"
    ''' <summary>
    ''' Shared by every test instance because the service and its pages last for the whole run,
    ''' while each test gets a new instance of this class.
    ''' </summary>
    Private Shared _pageCount As Integer

    Private ReadOnly _form As New BackPackAPI
    ''' <summary>
    ''' Keyed by the box itself, so a box is recorded once even if the timer ticks again before its
    ''' Close has run.
    ''' </summary>
    Private ReadOnly _messages As New Dictionary(Of Form, String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while the UI thread pumps messages, that is, inside
    ''' WaitFor's DoEvents or inside a modal message box's own message loop. In the second case it
    ''' closes a box shown on the UI thread and lets the blocked PerformClick return.
    ''' </summary>
    Private ReadOnly _dismisser As New System.Windows.Forms.Timer With {.Interval = 50}

    ''' <summary>
    ''' Runs once per run, so one listener serves every test. The port is read from the ServiceUrl
    ''' setting once the account is put into it, so the form and the stub meet on the same port.
    ''' </summary>
    Shared Sub New()
        Stubs.PageService.Start(New Uri(String.Format(ConfigurationManager.AppSettings("ServiceUrl"), "acme")).Port, ApiKey)
    End Sub

    Public Sub New()
        AddHandler _dismisser.Tick, AddressOf DismissMessageBoxes
        _dismisser.Start()
        _form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _dismisser.Dispose()
        _form.Dispose()
    End Sub

    ''' <summary>Closes each message box, on whichever thread showed it, and keeps its text.</summary>
    Private Sub DismissMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' Enumerates a copy, so forms that open or close while the loop runs do not disturb it.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box IsNot _form AndAlso box.Visible AndAlso Not _messages.ContainsKey(box) Then
                ' Mono's message box keeps its text in a private field.
                _messages(box) = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                ' BeginInvoke queues Close on the thread that owns the box. The timer runs on the
                ' UI thread, and a box shown by a worker thread must not be closed from here.
                box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps pumping messages so the form's background results are posted back and the dismisser
    ''' can tick. It gives up after 10 seconds and returns the condition checked once more, so the
    ''' caller's Assert decides on the final state.
    ''' </summary>
    Private Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>Fills in the credentials and moves the focus out of the Connection Information box.</summary>
    Private Sub Connect()
        _form.txtAccountName.Text = "acme"
        _form.txtApiKey.Text = ApiKey
        ' Focusing the key box and then the title box makes the focus leave the Connection
        ' Information box, which starts the page load that the wait below awaits.
        _form.txtApiKey.Focus()
        _form.txtPageTitle.Focus()
        ' The load counts as done only when Load Pages is enabled again and the placeholder entry
        ' is gone.
        Assert.True(WaitFor(Function() _form.btnLoadPages.Enabled AndAlso Not _form.listBoxPages.Items.Contains("Loading...")))
    End Sub

    Private Function LoadPages() As List(Of String)
        _form.btnLoadPages.PerformClick()
        ' The button being enabled again marks the end of the load. The items are then read as
        ' strings.
        Assert.True(WaitFor(Function() _form.btnLoadPages.Enabled))
        Return _form.listBoxPages.Items.Cast(Of String)().ToList()
    End Function

    ''' <summary>Runs the operation and returns what it added to the log.</summary>
    Private Function Submit(ByVal operation As RadioButton) As String
        operation.Checked = True
        ' The log length is recorded before the click, so only text this operation adds is
        ' returned. ExecuteWebMethod logs request and answer in one call, so the first growth
        ' already holds both.
        Dim before As Integer = _form.txtLog.TextLength
        _form.Button2.PerformClick()
        Assert.True(WaitFor(Function() _form.txtLog.TextLength > before))
        Return _form.txtLog.Text.Substring(before)
    End Function

    ''' <summary>Creates a page through the form, loads the pages and selects the new one.</summary>
    Private Function CreatePage(ByVal description As String) As String
        ' Interlocked gives every page in the run a distinct title, for example "Page 3" for the
        ' third one created. Pages from earlier tests stay in the service, so lookups by title
        ' stay unambiguous.
        Dim title As String = "Page " & Interlocked.Increment(_pageCount)
        _form.txtPageTitle.Text = title
        _form.txtPageBody.Text = description
        ' RadioButton1 is Create, the operation checked when the window opens.
        Submit(_form.RadioButton1)
        Assert.Contains(title, LoadPages())
        ' The operations that follow act on the page selected in the list.
        _form.listBoxPages.SelectedItem = title
        Return title
    End Function

    <Fact>
    Public Sub WindowStartsWithCreateAndTheOperationSetsUpTheInputs()
        Assert.True(_form.RadioButton1.Checked)
        Assert.True(_form.txtPageTitle.Enabled AndAlso _form.txtPageBody.Enabled)
        Assert.False(_form.txtOther.Enabled)
        Assert.False(_form.chkPublic.Visible)

        ' RadioButton9 is Share, which needs the address box and the Public check box.
        _form.RadioButton9.Checked = True
        Assert.True(_form.chkPublic.Visible AndAlso _form.txtOther.Enabled)
        Assert.Equal("Email addresses delimited with commas", _form.lblOther.Text)

        ' RadioButton7 is Link, which uses the other box for the linked page's name but hides
        ' Public.
        _form.RadioButton7.Checked = True
        Assert.True(_form.txtOther.Enabled)
        Assert.False(_form.chkPublic.Visible)
    End Sub

    <Fact>
    Public Sub RequestCarriesTokenAndElementsInOrderAndTheAnswerIsLogged()
        Dim logged As New List(Of String)
        ' List.Add matches the LoggingDelegate signature, so each logged exchange becomes one list
        ' entry.
        Dim request As New BackPackRequest("acme", ApiKey, AddressOf logged.Add)
        Dim doc As New XmlDocument
        doc.LoadXml("<page><title>Request page</title><description>Sent</description></page>")
        ' The service's answer to a new page carries the page with its id attribute, which the
        ' share path needs.
        Dim answer As String = request.ExecuteWebMethod("/ws/pages/new", doc.DocumentElement)
        Dim id As String = XElement.Parse(answer).<page>.@id

        doc.LoadXml("<share><email_addresses>a@example.org</email_addresses><page><public>1</public></page></share>")
        ' The children are passed as separate elements, so each is imported directly under
        ' request, after the token, in the given order. logged(1) is the entry for this second
        ' call.
        answer = request.ExecuteWebMethod("/ws/page/" & id & "/share", doc.DocumentElement.ChildNodes.Cast(Of XmlElement)().ToArray())

        Assert.Contains("<request><token>test-key</token><email_addresses>a@example.org</email_addresses><page><public>1</public></page></request>", logged(1))
        Assert.Contains("<email>a@example.org</email>", answer)
        Assert.Contains("public=""1""", answer)
        Assert.Contains(answer, logged(1))
    End Sub

    <Fact>
    Public Sub WrongKeyIsRefusedLoggedAndReturnedWithoutAnException()
        Dim logged As New List(Of String)
        ' The stub answers 403 with an error body. ExecuteWebMethod reads that body from the
        ' WebException, so the test gets text and exactly one log entry instead of an exception.
        Dim answer As String = New BackPackRequest("acme", "wrong-key", AddressOf logged.Add).ExecuteWebMethod("/ws/pages/all")

        Assert.Contains("success=""false""", answer)
        Assert.Contains("Invalid API key.", logged.Single())
    End Sub

    <Fact>
    Public Sub LeavingTheCredentialsListsTheServicePagesAndLoadPagesTakesEditedOnes()
        Dim doc As New XmlDocument
        doc.LoadXml("<page><title>Listed page</title><description/></page>")
        ' Two pages share the title.
        Dim request As New BackPackRequest("acme", ApiKey, AddressOf Console.WriteLine)
        ' Only Contains is checked below, so the form may show the shared title once or twice.
        request.ExecuteWebMethod("/ws/pages/new", doc.DocumentElement)
        request.ExecuteWebMethod("/ws/pages/new", doc.DocumentElement)

        Connect()

        Assert.Contains("Listed page", _form.listBoxPages.Items.Cast(Of String)())
        ' Load Pages uses the key as it now stands in the box, and the service refuses it, so the
        ' list comes back empty.
        _form.txtApiKey.Text = "wrong-key"
        Assert.Empty(LoadPages())

        ' An answer that is not XML lists no pages and leaves Load Pages usable.
        Dim listener As New HttpListener
        ' This prefix is more specific than the stub's localhost prefix on the same port, so
        ' requests for the plain account reach this listener.
        listener.Prefixes.Add(String.Format(ConfigurationManager.AppSettings("ServiceUrl"), "plain") & "/")
        listener.Start()
        ' BeginGetContext is called once, so exactly one request gets the non-XML text, with the
        ' default 200 status.
        listener.BeginGetContext(Sub(result)
                                     Using writer As New StreamWriter(listener.EndGetContext(result).Response.OutputStream)
                                         writer.Write("Service unavailable")
                                     End Using
                                 End Sub, Nothing)
        _form.txtAccountName.Text = "plain"
        _form.txtApiKey.Text = ApiKey
        Assert.Empty(LoadPages())
        listener.Close()
    End Sub

    <Fact>
    Public Sub CreatedPageIsListedOnLoadPages()
        Connect()
        Dim title As String = CreatePage("Created")

        ' CreatePage already found the title once. A second load shows that it is still listed.
        Assert.Contains(title, LoadPages())
    End Sub

    <Fact>
    Public Sub ShowPageLogsTheSelectedPage()
        Connect()
        Dim title As String = CreatePage("Shown description")

        ' RadioButton2 is Show. Its logged answer holds the page's title attribute and its
        ' description.
        Dim shown As String = Submit(_form.RadioButton2)

        Assert.Contains("title=""" & title & """", shown)
        Assert.Contains("<description>Shown description</description>", shown)
    End Sub

    <Fact>
    Public Sub DestroyedPageIsGoneOnLoadPages()
        Connect()
        Dim title As String = CreatePage("Destroyed")

        ' RadioButton3 is Destroy, applied to the page CreatePage selected.
        Submit(_form.RadioButton3)

        Assert.DoesNotContain(title, LoadPages())
    End Sub

    <Fact>
    Public Sub UpdateTitleIsShown()
        Connect()
        Dim title As String = CreatePage("Renamed")
        ' Update Title, RadioButton4, takes the new title from the title box.
        _form.txtPageTitle.Text = title & " renamed"

        Submit(_form.RadioButton4)

        Assert.Contains("title=""" & title & " renamed""", Submit(_form.RadioButton2))
    End Sub

    <Fact>
    Public Sub UpdateDescriptionIsShown()
        Connect()
        CreatePage("Old description")
        ' Update Description, RadioButton5, takes the text from the body box.
        _form.txtPageBody.Text = "New description"

        Submit(_form.RadioButton5)

        Assert.Contains("<description>New description</description>", Submit(_form.RadioButton2))
    End Sub

    <Fact>
    Public Sub DuplicateIsListedWithTheSameDescription()
        Connect()
        Dim title As String = CreatePage("Duplicated")

        ' RadioButton6 is Duplicate. The stub titles the copy "Copy of" plus the original title.
        Submit(_form.RadioButton6)

        Assert.Contains("Copy of " & title, LoadPages())
        _form.listBoxPages.SelectedItem = "Copy of " & title
        Assert.Contains("<description>Duplicated</description>", Submit(_form.RadioButton2))
    End Sub

    <Fact>
    Public Sub LinkPageIsShownAndUnlinkRemovesIt()
        Connect()
        Dim other As String = CreatePage("Link target")
        Dim title As String = CreatePage("Linked")
        ' The link target is named by its title. It is the only other page whose title can appear
        ' in the selected page's answer, inside linked_pages.
        _form.txtOther.Text = other

        Submit(_form.RadioButton7)
        Assert.Contains("title=""" & other & """", Submit(_form.RadioButton2))

        ' RadioButton8 is Unlink.
        Submit(_form.RadioButton8)
        Assert.DoesNotContain("title=""" & other & """", Submit(_form.RadioButton2))
    End Sub

    <Fact>
    Public Sub SharePageIsShownAndUnshareRemovesTheAddresses()
        Connect()
        CreatePage("Shared")
        ' Two comma-separated addresses with Public checked. Show must then list both addresses
        ' and public="1".
        _form.txtOther.Text = "a@example.org, b@example.org"
        _form.chkPublic.Checked = True

        Submit(_form.RadioButton9)
        Dim shown As String = Submit(_form.RadioButton2)
        Assert.Contains("<email>a@example.org</email>", shown)
        Assert.Contains("<email>b@example.org</email>", shown)
        Assert.Contains("public=""1""", shown)

        ' RadioButton10 is Unshare, after which no email element is left.
        Submit(_form.RadioButton10)
        Assert.DoesNotContain("<email>", Submit(_form.RadioButton2))
    End Sub

    <Fact>
    Public Sub EmailPageMakesTheServiceSendTheMail()
        Connect()
        Dim title As String = CreatePage("Mailed description")
        Dim console As New StringWriter
        Dim standardOutput As TextWriter = System.Console.Out
        ' The stub runs in this process and writes the mail to the console, so the redirected
        ' writer captures it. Finally restores the console even if Submit fails. The log grows
        ' only after the answer, which comes after the mail was written.
        System.Console.SetOut(console)
        Try
            Submit(_form.RadioButton11)
        Finally
            System.Console.SetOut(standardOutput)
        End Try

        ' "acme" is the account that Connect typed and the stub took from the request path.
        Assert.Contains("Mail to acme: " & title, console.ToString())
        Assert.Contains("Mailed description", console.ToString())
    End Sub

    <Fact>
    Public Sub LogShowsRequestAndAnswerAndClearEmptiesIt()
        Connect()

        ' The page load started by Connect sends a request that holds only the token.
        Assert.Contains("<request><token>test-key</token></request>", _form.txtLog.Text)
        Assert.Contains("<response success=""true"">", _form.txtLog.Text)
        ' Button1 clears the log.
        _form.Button1.PerformClick()
        Assert.Equal("", _form.txtLog.Text)
    End Sub

    <Fact>
    Public Sub MissingCredentialsPageOrLinkNameAreReported()
        ' Submit and then Load Pages before any credentials, Show with no page selected, and Link
        ' to a name that no page has each give one message box, in this order.
        _form.Button2.PerformClick()
        _form.btnLoadPages.PerformClick()
        Connect()
        _form.RadioButton2.Checked = True
        _form.Button2.PerformClick()
        CreatePage("Link source")
        _form.RadioButton7.Checked = True
        _form.txtOther.Text = "No such page"
        _form.Button2.PerformClick()

        ' Waits until the dismisser has recorded four distinct boxes.
        Assert.True(WaitFor(Function() _messages.Count = 4))
        Assert.Equal({"Please specify your account name and API Key.", "Please specify your account name and API Key.", "Please Select a Page First.", "Page Name misspelled or non-existant."}, _messages.Values)
    End Sub
End Class
