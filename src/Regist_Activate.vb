''' <summary>
''' Checks a user key with the licence server through the IE browser control. Only when the returned
''' page reads exactly "Registerd" does it store the key and the Base64 machine name in row 1 of
''' activate. The click handler resets First and IE_End, navigates, and then pumps the message loop.
''' It stops once the DocumentCompleted handler, which gathers the page text into Return_Text, sets
''' IE_End.
''' </summary>
Public Class Regist_Activate
    '
    Public First As Boolean
    Public IE_End As Boolean
    Public Return_Text As String

    Public Function b64Encode(ByVal s As String) As String
        Return System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(s))
    End Function

    ' このマシンの識別文字列
    Public Function GetSer() As String
        Return Environment.MachineName
    End Function

    Private Sub IE_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles IE.DocumentCompleted
        Dim sr As System.IO.StreamReader
        '
        If First Then
            First = False
            Return_Text = ""
        End If
        sr = New System.IO.StreamReader(IE.DocumentStream, System.Text.Encoding.GetEncoding(IE.Document.Encoding))
        ' Each completed document is appended, frames included, so Return_Text holds the joined,
        ' trimmed text of all of them.
        Return_Text &= sr.ReadToEnd.Trim
        sr.Close()
        ' 最上位の文書が読み終わったら完了
        If e.Url = IE.Url Then
            IE_End = True
        End If
    End Sub

    Private Sub btn_regist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_regist.Click
        If key_code.Text = "" Then
            MsgBox("ユーザ登録キーを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            key_code.Focus()
            Exit Sub
        End If
        '
        ' ユーザ登録キーの確認
        First = True
        IE_End = False
        IE.Navigate("http://www.dormenix.net/yomiseo/getactys.php?check=" & key_code.Text)
        ' DoEvents lets the DocumentCompleted handler run on this same thread, and the loop ends
        ' only once that handler sets IE_End.
        Do While IE_End = False
            System.Threading.Thread.Sleep(250)
            Application.DoEvents()
        Loop
        ' The comparison is exact and case-sensitive. Any other answer, such as "Free", is shown
        ' as the message and nothing is written.
        If Return_Text <> "Registerd" Then
            MsgBox(Return_Text, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        '
        With Regist_info
            .oleConn.ConnectionString = .sCS
            .oleConn.Open()
            .oleCmd.Connection = .oleConn
            .oleCmd.CommandText = "update activate set key_code = ?, ser = ? where id=1;"
            .oleCmd.Parameters.Clear()
            .oleCmd.Parameters.AddWithValue("@key_code", key_code.Text)
            .oleCmd.Parameters.AddWithValue("@ser", b64Encode(GetSer))
            .oleCmd.ExecuteNonQuery()
            .oleCmd.Parameters.Clear()
            .oleConn.Close()
            .btn_activate.Visible = False
        End With
        Me.Close()
    End Sub
End Class
