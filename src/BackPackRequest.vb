Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Xml

''' <summary>
''' Client of the page web service. Each call POSTs one XML request, the API key as token followed
''' by the given elements, to the base address from the ServiceUrl setting plus the path, and
''' returns the answer's text. Request and answer are handed to the logging delegate.
''' </summary>
Public Class BackPackRequest
    Private _baseUrl As String
    Private _apiKey As String
    Private _logDelegate As LoggingDelegate

    Public Sub New(ByVal accountName As String, ByVal apiKey As String, ByVal logDelegate As LoggingDelegate)
        _baseUrl = String.Format(ConfigurationManager.AppSettings("ServiceUrl"), accountName)
        _apiKey = apiKey
        _logDelegate = logDelegate
    End Sub

    ''' <summary>
    ''' Runs on the form's worker threads, where an exception would end the program, so an error
    ''' status or an unreachable service is logged and returned as an unsuccessful response.
    ''' </summary>
    Public Function ExecuteWebMethod(ByVal path As String, ByVal ParamArray elements() As XmlElement) As String
        Dim doc As New XmlDocument
        Dim request As XmlElement = doc.CreateElement("request")
        doc.AppendChild(request)
        request.AppendChild(doc.CreateElement("token")).InnerText = _apiKey
        For Each element As XmlElement In elements
            request.AppendChild(doc.ImportNode(element, True))
        Next

        Dim url As String = _baseUrl + path
        Dim answer As String
        Try
            Using client As New WebClient
                client.Headers(HttpRequestHeader.ContentType) = "application/xml"
                answer = client.UploadString(url, doc.OuterXml)
            End Using
        Catch ex As WebException
            If ex.Response IsNot Nothing Then
                Using reader As New StreamReader(ex.Response.GetResponseStream())
                    answer = reader.ReadToEnd()
                End Using
            Else
                answer = String.Format("<response success=""false""><error>{0}</error></response>", SecurityElement.Escape(ex.Message))
            End If
        End Try

        _logDelegate(String.Format("POST {0}{1}{2}{1}{3}", url, Environment.NewLine, doc.OuterXml, answer))
        Return answer
    End Function
End Class
