' Lets a user enter account credentials, load the list of pages for that account, pick a page and
' an operation, and send the matching web request. InitializeBackPackRequest builds _request from
' the text boxes. LoadPages runs FetchPages on a worker thread, which fills _pages (page title to
' id) and then hands back to BindPages on the UI thread. The radio buttons set _currentOperation
' and enable the inputs that operation reads, and the list selection sets _currentPageId.
' Button2_Click turns both into _webMethodPath and calls an Invoke method, which builds the XML
' payload and passes it to ExecuteInBackground. Log lines from the request come back through
' OnLogged to txtLog.
Imports System.Xml
Imports System.Threading

Public Class BackPackAPI
    ''' <summary>
    ''' Built by InitializeBackPackRequest from the trimmed text boxes, and Nothing until then.
    ''' Button2_Click refuses to send while it is Nothing, and each new build replaces it for later
    ''' requests.
    ''' </summary>
    Private _request As BackPackRequest
    ''' <summary>
    ''' Maps page title to page id as a string. FetchPages replaces it as a whole on a worker
    ''' thread, and it stays Nothing until the first fetch finishes.
    ''' </summary>
    Private _pages As Hashtable
    ''' <summary>
    ''' Set by the radio button handlers and read by Button2_Click to choose the path and the
    ''' payload builder.
    ''' </summary>
    Private _currentOperation As PageOperation
    ''' <summary>
    ''' Zero means no page has been picked, and Button2_Click uses that as its test.
    ''' </summary>
    Private _currentPageId As Integer
    ''' <summary>
    ''' Set in Button2_Click just before the chosen Invoke method reads it.
    ''' </summary>
    Private _webMethodPath As String

    ''' <summary>
    ''' Loads the pages automatically when focus leaves the credentials group, but only once both
    ''' boxes have text. After a fetch has set _pages, leaving the group no longer reloads; only
    ''' btnLoadPages does that.
    ''' </summary>
    Private Sub GroupBox1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Leave
        If CredentialsAreLoaded() Then
            If _pages Is Nothing Then
                InitializeBackPackRequest()
                LoadPages()
            End If
        End If
    End Sub

    Private Sub btnLoadPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPages.Click
        ' The request is built anew from the boxes, so credentials edited since are used.
        If CredentialsAreLoaded() Then InitializeBackPackRequest()
        ' Runs even without credentials, because LoadPages shows its own message in that case.
        LoadPages()
    End Sub

    Private Sub BackPackAPI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RadioButton1.Checked = True
        ' These lines repeat what RadioButton1's handler sets, so the state holds even if Checked
        ' was already True and no CheckedChanged event fires.
        txtOther.Enabled = False
        chkPublic.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtLog.Clear()
    End Sub

    ''' <summary>
    ''' Each radio handler acts only when its button becomes checked; the event raised by the button
    ''' being unchecked is ignored. The enabled inputs match what the Invoke method for that
    ''' operation reads: the title for Create and UpdateTitle, the body for Create and
    ''' UpdateDescription, and txtOther for Link and Share.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            _currentOperation = PageOperation.Create
            txtPageTitle.Enabled = True
            txtPageBody.Enabled = True
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            _currentOperation = PageOperation.Show
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            _currentOperation = PageOperation.Destroy
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            _currentOperation = PageOperation.UpdateTitle
            txtPageTitle.Enabled = True
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked Then
            _currentOperation = PageOperation.UpdateDescription
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = True
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked Then
            _currentOperation = PageOperation.Duplicate
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked Then
            _currentOperation = PageOperation.Link
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = True
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        If RadioButton8.Checked Then
            _currentOperation = PageOperation.Unlink
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Share reuses txtOther for a comma-separated address list and shows chkPublic;
    ''' InvokeSharePage reads both.
    ''' </summary>
    Private Sub RadioButton9_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        If RadioButton9.Checked Then
            _currentOperation = PageOperation.Share
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = True
            lblOther.Text = "Email addresses delimited with commas"
            chkPublic.Visible = True
        End If
    End Sub

    Private Sub RadioButton10_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        If RadioButton10.Checked Then
            _currentOperation = PageOperation.Unshare
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            lblOther.Text = "Name of Page To Link"
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub RadioButton11_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        If RadioButton11.Checked Then
            _currentOperation = PageOperation.Email
            txtPageTitle.Enabled = False
            txtPageBody.Enabled = False
            txtOther.Enabled = False
            chkPublic.Visible = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Create is the one operation that needs no selected page; every other path embeds
        ' _currentPageId.
        If _currentOperation <> PageOperation.Create Then
            If _currentPageId = 0 Then
                MessageBox.Show("Please Select a Page First.")
                Exit Sub
            End If

        End If

        ' _request exists only after credentials have been used by GroupBox1_Leave or
        ' btnLoadPages.
        If _request Is Nothing Then
            MessageBox.Show("Please specify your account name and API Key.")
            Exit Sub
        End If

        ' Stays Nothing for an unknown operation, so nothing is sent.
        Dim ts As ThreadStart = Nothing

        Select Case _currentOperation
            Case PageOperation.Create
                ' _webMethodPath is a field read by the method that ts runs, so it must be set
                ' before ts runs.
                _webMethodPath = "/ws/pages/new"
                ts = New ThreadStart(AddressOf InvokeCreatePage)
            Case PageOperation.Show
                ' For example, a selected page whose id is 42 gives "/ws/page/42/show".
                _webMethodPath = String.Format("/ws/page/{0}/show", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case PageOperation.Destroy
                _webMethodPath = String.Format("/ws/page/{0}/destroy", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case PageOperation.UpdateTitle
                _webMethodPath = String.Format("/ws/page/{0}/update_title", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeUpdateTitle)
            Case PageOperation.UpdateDescription
                _webMethodPath = String.Format("/ws/page/{0}/update_body", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeUpdateDescription)
            Case PageOperation.Duplicate
                _webMethodPath = String.Format("/ws/page/{0}/duplicate", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case PageOperation.Link
                _webMethodPath = String.Format("/ws/page/{0}/link", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeLinkPage)
            Case PageOperation.Unlink
                _webMethodPath = String.Format("/ws/page/{0}/unlink", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case PageOperation.Share
                _webMethodPath = String.Format("/ws/page/{0}/share", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSharePage)
            Case PageOperation.Unshare
                _webMethodPath = String.Format("/ws/page/{0}/unshare_friend_page", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case PageOperation.Email
                _webMethodPath = String.Format("/ws/page/{0}/email", _currentPageId.ToString())
                ts = New ThreadStart(AddressOf InvokeSimpleMethod)
            Case Else
                MessageBox.Show("Woops.")
        End Select

        ' The method reads the inputs here, on the UI thread, and sends the request on a
        ' background thread.
        If ts IsNot Nothing Then
            ts.Invoke()
        End If

    End Sub

    Private Sub listBoxPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listBoxPages.SelectedIndexChanged
        ' SelectedItem is Nothing when the selection is cleared. The "Loading..." placeholder is
        ' not a key in _pages, so picking it leaves the current id unchanged.
        If listBoxPages.SelectedItem Is Nothing OrElse _pages Is Nothing OrElse Not _pages.Contains(listBoxPages.SelectedItem.ToString()) Then Exit Sub
        ' Ids are kept as strings in _pages, so they are parsed here.
        _currentPageId = Integer.Parse(_pages(listBoxPages.SelectedItem.ToString()))
    End Sub

#Region " Supporting Code "

    Private Function CredentialsAreLoaded() As Boolean
        ' True only when both boxes hold something other than whitespace.
        If txtAccountName.Text.Trim().Length > 0 And txtApiKey.Text.Trim().Length > 0 Then

            Return True

        Else

            Return False

        End If
    End Function
    Private Sub InitializeBackPackRequest()
        ' The request reports through OnLogged, so its log lines reach txtLog through the UI
        ' thread even when it runs on a worker.
        Dim logDelegate As New LoggingDelegate(AddressOf OnLogged)
        _request = New BackPackRequest(txtAccountName.Text.Trim(), txtApiKey.Text.Trim(), logDelegate)
    End Sub
    ''' <summary>
    ''' Worker threads call this through the logging delegate. Controls may only be touched on the
    ''' UI thread, so BeginInvoke queues BindLogMessage there with the text.
    ''' </summary>
    Private Sub OnLogged(ByVal info As String)
        Me.BeginInvoke(New LoggingDelegate(AddressOf BindLogMessage), info)
    End Sub
    Private Sub BindLogMessage(ByVal info As String)
        ' Each message is preceded by a newline, so when the log is empty, "sent" becomes a blank
        ' first line followed by "sent".
        txtLog.Text += Environment.NewLine + info
        Dim lastControl As Control = Me.ActiveControl

        ' The caret is placed at the end of the text so ScrollToCaret brings the newest line into
        ' view. Focus is then given back to whichever control had it before.
        txtLog.Focus()
        txtLog.SelectionStart = txtLog.Text.Length
        txtLog.SelectionLength = 0
        txtLog.ScrollToCaret()

        lastControl.Focus()
        ' Lets the window process pending paint and input between queued log messages.
        Application.DoEvents()
    End Sub
    Private Sub LoadPages()
        If Not CredentialsAreLoaded() Then
            MessageBox.Show("Please specify your account name and API Key.")
            Exit Sub
        End If

        ' The button stays disabled until BindPages re-enables it, so this button can start only
        ' one load at a time.
        btnLoadPages.Enabled = False
        listBoxPages.Items.Clear()
        listBoxPages.Items.Add("Loading...")
        ' Paired with the EndUpdate in BindPages, which runs once the fetch has finished.
        listBoxPages.BeginUpdate()

        Dim newThread As New Thread(AddressOf FetchPages)
        ' A background thread does not keep the process alive after the window closes.
        newThread.IsBackground = True
        newThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on a background thread and needs _request to be built already. The table maps page
    ''' title to the id attribute, kept as a string. Of pages that share a title, the last is kept.
    ''' </summary>
    Private Sub FetchPages()

        ' Called with no payload elements. The reply text is parsed as XML below.
        Dim result As String = _request.ExecuteWebMethod("/ws/pages/all")
        Dim doc As New XmlDocument
        Try
            doc.LoadXml(result)
        Catch ex As XmlException
            ' An answer that is not XML is in the log already; it lists no pages.
        End Try
        ' If LoadXml failed, doc has no elements, so nodes.Count is 0 and the table stays empty.
        Dim nodes As XmlNodeList = doc.GetElementsByTagName("page")
        Dim ht As New Hashtable(nodes.Count)
        Dim i As Integer
        For i = 0 To nodes.Count - 1
            ' For example, <page id="7" title="Notes"/> gives ht("Notes") = "7". A later page with
            ' the same title overwrites that entry.
            ht(nodes(i).Attributes("title").Value) = nodes(i).Attributes("id").Value
        Next
        ' Assigned only after the table is filled, replacing any earlier table.
        _pages = ht

        ' This runs on a worker thread, so the list is filled by queuing BindPages on the UI
        ' thread.
        Me.BeginInvoke(New MethodInvoker(AddressOf BindPages))
    End Sub
    Private Sub BindPages()
        listBoxPages.Items.Clear()
        ' Hashtable enumeration follows neither insertion nor alphabetical order, so the titles
        ' are listed unsorted.
        Dim ie As IDictionaryEnumerator = _pages.GetEnumerator()
        While ie.MoveNext()
            listBoxPages.Items.Add(ie.Key)
        End While
        listBoxPages.EndUpdate()
        btnLoadPages.Enabled = True
    End Sub
#End Region


#Region " Web Method Invocation "
    ''' <summary>
    ''' Sends the request on a background thread, so the window stays responsive. The request, path
    ''' and elements are taken on the UI thread, so a later operation cannot change them.
    ''' </summary>
    Private Sub ExecuteInBackground(ByVal webMethodPath As String, ByVal ParamArray elements() As XmlElement)
        Dim request As BackPackRequest = _request
        ' For InvokeSimpleMethod, elements is an empty array because the ParamArray gets no
        ' arguments.
        Dim t As New Thread(Sub() request.ExecuteWebMethod(webMethodPath, elements))
        t.IsBackground = True
        t.Start()
    End Sub
    Private Sub InvokeSimpleMethod()

        ' Sends no payload: the path alone names the page and the action.
        ExecuteInBackground(_webMethodPath)

    End Sub
    Private Sub InvokeCreatePage()
        ' The payload is <page><title>…</title><description>…</description></page>, built from the
        ' trimmed text boxes.
        Dim doc As New XmlDocument
        Dim node As XmlElement = doc.CreateElement("page")
        Dim title As XmlElement = doc.CreateElement("title")
        title.InnerText = txtPageTitle.Text.Trim()
        Dim description As XmlElement = doc.CreateElement("description")
        description.InnerText = txtPageBody.Text.Trim()
        node.AppendChild(title)
        node.AppendChild(description)
        ExecuteInBackground(_webMethodPath, node)
    End Sub
    Private Sub InvokeUpdateTitle()
        Dim doc As New XmlDocument
        ' Sends only the title inside <page>; the body box is not read.
        Dim node As XmlElement = doc.CreateElement("page")
        Dim title As XmlElement = doc.CreateElement("title")
        title.InnerText = txtPageTitle.Text.Trim()
        node.AppendChild(title)
        ExecuteInBackground(_webMethodPath, node)
    End Sub
    Private Sub InvokeUpdateDescription()
        Dim doc As New XmlDocument
        ' Sends only the description inside <page>; the title box is not read.
        Dim node As XmlElement = doc.CreateElement("page")
        Dim description As XmlElement = doc.CreateElement("description")
        description.InnerText = txtPageBody.Text.Trim()
        node.AppendChild(description)
        ExecuteInBackground(_webMethodPath, node)
    End Sub
    Private Sub InvokeLinkPage()
        ' The page to link is given by title and resolved to an id through _pages.
        Dim pageName As String = txtOther.Text.Trim()

        If Not _pages.Contains(pageName) Then
            MessageBox.Show("Page Name misspelled or non-existant.")
            Return
        End If

        ' For example, txtOther "Notes" with _pages("Notes") = "7" sends
        ' <linked_page_id>7</linked_page_id>.
        Dim pageId As Integer = Integer.Parse(_pages(pageName))
        Dim doc As New XmlDocument
        Dim otherPage As XmlElement = doc.CreateElement("linked_page_id")
        otherPage.InnerText = pageId.ToString()
        ExecuteInBackground(_webMethodPath, otherPage)
    End Sub
    Private Sub InvokeSharePage()
        ' Each comma becomes a line break, and only the ends of the whole string are trimmed. For
        ' example, "a, b" becomes "a", a line break, then " b", with the space kept.
        Dim userEmails As String = txtOther.Text.Trim().Replace(",", Environment.NewLine)
        Dim doc As New XmlDocument
        Dim page As XmlElement = doc.CreateElement("page")
        Dim isPublic As XmlElement = doc.CreateElement("public")
        ' chkPublic is shown only for Share; checked sends "1", unchecked sends "0".
        isPublic.InnerText = IIf(chkPublic.Checked, "1", "0")
        page.AppendChild(isPublic)

        Dim emailAddresses As XmlElement = doc.CreateElement("email_addresses")

        ' With an empty box, the element is still sent, with no text.
        If (userEmails.Length > 0) Then
            emailAddresses.InnerText = userEmails
        End If
        ' The address element is passed before the page element, so the request receives them in
        ' that order.
        ExecuteInBackground(_webMethodPath, emailAddresses, page)
    End Sub
#End Region

End Class
