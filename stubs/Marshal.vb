' Stand-in for Marshal.ReleaseComObject: Mono accepts only real COM wrappers, so this type, compiled
' into the program, takes the place of the framework's one for the stand-in DOM of stubs/mshtml.vb.
Namespace Global.System.Runtime.InteropServices
    Public NotInheritable Class Marshal
        ' The stand-in DOM objects hold no COM reference count, so none is left after a release.
        Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
            If TypeOf o Is mshtml.HTMLDocument OrElse TypeOf o Is mshtml.HTMLInputElement OrElse TypeOf o Is mshtml.IHTMLElementCollection Then
                Return 0
            End If
            Throw New ArgumentException("Value must be a Com object.", "o")
        End Function
    End Class
End Namespace
