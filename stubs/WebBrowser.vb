' Stand-in for the WebBrowser control (Mono's has no engine here): Navigate fetches the page over
' HTTP for real, through the system proxy, and raises Navigated and DocumentCompleted from the message
' loop as a browser does. The page is shown plainly, one line for each form field of its DOM
' (stubs/mshtml.vb), and not rendered.
Imports System.IO
Imports System.Net

Namespace Global.System.Windows.Forms

    Public Class HtmlDocument
        Public ReadOnly Encoding As String
        Public ReadOnly DomDocument As Object

        Friend Sub New(ByVal encoding As String, ByVal dom As mshtml.HTMLDocument)
            Me.Encoding = encoding
            DomDocument = dom
        End Sub
    End Class

    Public Class WebBrowser
        Inherits Control

        Private bytes As Byte() = New Byte() {}
        Private _url As New Uri("about:blank")
        Private _document As New HtmlDocument("utf-8", New mshtml.HTMLDocument(""))
        ' Counts navigations, so that the events of one that a later one replaced are dropped.
        Private navigation As Integer

        Public Event Navigated As WebBrowserNavigatedEventHandler
        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler

        Public ReadOnly Property Url() As Uri
            Get
                Return _url
            End Get
        End Property

        Public ReadOnly Property Document() As HtmlDocument
            Get
                Return _document
            End Get
        End Property

        Public ReadOnly Property DocumentStream() As Stream
            Get
                Return New MemoryStream(bytes, False)
            End Get
        End Property

        Public WriteOnly Property DocumentText() As String
            Set(ByVal value As String)
                ShowPage(New Uri("about:blank"), Global.System.Text.Encoding.UTF8.GetBytes(value), "utf-8")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the real control, which returns at once and loads in the background, this fetches
        ''' and decodes the whole page before returning. Only the events wait for the message loop.
        ''' </summary>
        Public Sub Navigate(ByVal urlString As String)
            Dim address As New Uri(urlString)
            Dim response As WebResponse
            Try
                response = WebRequest.Create(address).GetResponse()
            Catch ex As WebException When ex.Response IsNot Nothing
                response = ex.Response
            Catch ex As WebException
                ' As a browser does, a page that cannot be reached shows an error page.
                ShowPage(address, Global.System.Text.Encoding.UTF8.GetBytes("<html><body>" & ex.Message & "</body></html>"), "utf-8")
                Exit Sub
            End Try
            ' The charset comes from the Content-Type header alone, else utf-8. A meta charset in
            ' the page, which the real browser honours, is ignored here.
            Dim charset = Global.System.Text.RegularExpressions.Regex.Match(If(response.ContentType, ""), "charset=([^;\s]+)", Global.System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim body As New MemoryStream
            response.GetResponseStream().CopyTo(body)
            response.Close()
            ShowPage(response.ResponseUri, body.ToArray(), If(charset.Success, charset.Groups(1).Value, "utf-8"))
        End Sub

        Private Sub ShowPage(ByVal address As Uri, ByVal content As Byte(), ByVal encoding As String)
            navigation += 1
            Dim current As Integer = navigation
            bytes = content
            _url = address
            Dim dom As New mshtml.HTMLDocument(Global.System.Text.Encoding.GetEncoding(encoding).GetString(content))
            AddHandler dom.Changed, Sub() Invalidate()
            _document = New HtmlDocument(encoding, dom)
            Invalidate()
            Dim loop_ As Threading.SynchronizationContext = If(Threading.SynchronizationContext.Current, New WindowsFormsSynchronizationContext())
            ' Both events come once per navigation, for the top document only, whereas the real
            ' control also raises DocumentCompleted for each frame.
            loop_.Post(Sub()
                           If current = navigation Then RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(address))
                           If current = navigation Then RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(address))
                       End Sub, Nothing)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim lines As New Global.System.Text.StringBuilder(_url.AbsoluteUri & vbNewLine & vbNewLine)
            For Each f As mshtml.HTMLInputElement In CType(_document.DomDocument, mshtml.HTMLDocument).Elements
                lines.AppendLine(f.id & " [" & f.type & "] " & If(f.type = "radio" OrElse f.type = "checkbox", If(f.checked, "(checked)", "( )"), f.value))
            Next
            e.Graphics.DrawString(lines.ToString(), Font, Drawing.Brushes.Black, 4, 4)
        End Sub
    End Class
End Namespace
