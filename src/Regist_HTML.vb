''' <summary>
''' Takes a numeric HTML ID and writes it into the HTML_ID cell of Regist_Exec's URL_List at row
''' Regist_Exec.i, then closes with OK.
''' </summary>
Public Class Regist_HTML

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' HTML IDを登録先の行に書き込む
        If Not IsNumeric(HTML_ID.Text) Then
            MsgBox("HTML IDは数字で入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            HTML_ID.Focus()
            Exit Sub
        End If
        With Regist_Exec
            .URL_List.Item("HTML_ID", .i).Value = CInt(HTML_ID.Text)
        End With
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
