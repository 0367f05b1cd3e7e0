' Stand-in for the mshtml DOM types that Regist_Exec uses: the page's input, textarea and select
' elements, read from the HTML that the stand-in WebBrowser (stubs/WebBrowser.vb) fetched.
Imports System.Text.RegularExpressions

Namespace Global.mshtml

    Public Class HTMLDocument
        Public ReadOnly Elements As New List(Of HTMLInputElement)
        ' Raised when a field's value or checked state changes, so the browser can show it.
        Public Event Changed As EventHandler

        Public Sub New(ByVal html As String)
            For Each m As Match In Regex.Matches(html, "<(input|textarea|select)\b([^>]*)>(?:(.*?)</\1>)?", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim tag As String = m.Groups(1).Value.ToLower
                Dim attrs As String = m.Groups(2).Value
                If tag = "input" Then
                    Elements.Add(New HTMLInputElement(Me, Attr(attrs, "id"), Attr(attrs, "name"), If(Attr(attrs, "type"), "text").ToLower, If(Attr(attrs, "value"), ""), Regex.IsMatch(attrs, "\bchecked\b", RegexOptions.IgnoreCase)))
                ElseIf tag = "textarea" Then
                    Elements.Add(New HTMLInputElement(Me, Attr(attrs, "id"), Attr(attrs, "name"), "textarea", System.Net.WebUtility.HtmlDecode(m.Groups(3).Value), False))
                Else
                    ' A select's value is its selected option's, or its first option's.
                    Dim opts As MatchCollection = Regex.Matches(m.Groups(3).Value, "<option\b([^>]*)>", RegexOptions.IgnoreCase)
                    Dim v As String = ""
                    For Each o As Match In opts
                        If v = "" OrElse Regex.IsMatch(o.Groups(1).Value, "\bselected\b", RegexOptions.IgnoreCase) Then v = If(Attr(o.Groups(1).Value, "value"), "")
                    Next
                    ' An option without a value attribute gives "" here, where the real DOM uses
                    ' the option's text.
                    Elements.Add(New HTMLInputElement(Me, Attr(attrs, "id"), Attr(attrs, "name"), "select-one", v, False))
                End If
            Next
        End Sub

        Private Shared Function Attr(ByVal attrs As String, ByVal name As String) As String
            Dim m As Match = Regex.Match(attrs, "\b" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return System.Net.WebUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value)
        End Function

        Public Function getElementById(ByVal id As String) As HTMLInputElement
            Return Elements.Find(Function(e) e.id = id)
        End Function

        ''' <summary>
        ''' Only input, textarea and select are kept. "textarea" and "select" give those elements,
        ''' but any other name, "div" or "a" included, gives the input elements. The real DOM gives
        ''' the elements of that tag, or none.
        ''' </summary>
        Public Function getElementsByTagName(ByVal tagName As String) As IHTMLElementCollection
            Return New HTMLElementCollection(Elements.FindAll(Function(e) (e.type = "textarea") = (tagName.ToLower = "textarea") AndAlso (e.type = "select-one") = (tagName.ToLower = "select")))
        End Function

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class HTMLInputElement
        Private ReadOnly owner As HTMLDocument
        Private _value As String
        Private _checked As Boolean
        Public ReadOnly id As String
        Public ReadOnly name As String
        Public ReadOnly type As String

        Friend Sub New(ByVal owner As HTMLDocument, ByVal id As String, ByVal name As String, ByVal type As String, ByVal value As String, ByVal checked As Boolean)
            Me.owner = owner
            Me.id = id
            Me.name = name
            Me.type = type
            _value = value
            _checked = checked
        End Sub

        Public Property value() As String
            Get
                Return _value
            End Get
            Set(ByVal v As String)
                _value = v
                owner.OnChanged()
            End Set
        End Property

        Public Property checked() As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal v As Boolean)
                _checked = v
                owner.OnChanged()
            End Set
        End Property

        ' A click checks a radio button, clearing the others of its group, and toggles a checkbox.
        Public Sub click()
            If type = "radio" Then
                For Each e As HTMLInputElement In owner.Elements
                    If e.type = "radio" AndAlso e.name = name Then e._checked = False
                Next
                checked = True
            ElseIf type = "checkbox" Then
                checked = Not _checked
            End If
        End Sub
    End Class

    Public Interface IHTMLElementCollection
        ReadOnly Property length() As Integer
        Default ReadOnly Property item(ByVal index As Object) As Object
    End Interface

    Public Class HTMLElementCollection
        Implements IHTMLElementCollection
        Private ReadOnly list As List(Of HTMLInputElement)

        Friend Sub New(ByVal list As List(Of HTMLInputElement))
            Me.list = list
        End Sub

        Public ReadOnly Property length() As Integer Implements IHTMLElementCollection.length
            Get
                Return list.Count
            End Get
        End Property

        ''' <summary>
        ''' Only a numeric index works here. The real collection's item also takes a name or id
        ''' string, which this CInt conversion cannot turn into a number.
        ''' </summary>
        Default Public ReadOnly Property item(ByVal index As Object) As Object Implements IHTMLElementCollection.item
            Get
                Return list(CInt(index))
            End Get
        End Property
    End Class
End Namespace
