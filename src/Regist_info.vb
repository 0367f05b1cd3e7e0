' Edits the single registration record (id 1) in a local Access database whose folder comes from
' the registry, and checks activation status before the record is shown. On load, GetDBPath builds
' the connection string sCS, then the shared connection and command read the activate row and the
' regist_info row into the text boxes. The save button checks that the required fields are filled,
' writes every field back with a positional-parameter update, keeps the link folder URL in
' wk_link_url and shows Regist_Exec. Each handler reopens and closes the same oleConn with sCS, so
' GetDBPath must have run first.
Imports System.Data.OleDb
Imports Microsoft.Win32

Public Class Regist_info
    '
    Public sCS As String
    ''' <summary>
    ''' Shared by all handlers; each handler opens it and closes it again before it returns.
    ''' </summary>
    Public oleConn As New OleDbConnection
    Public oleCmd As New OleDbCommand
    Public oleReader As OleDbDataReader
    Public iRet As Integer
    ''' <summary>
    ''' Holds the folder URL from the last successful save. It is public, so other forms can read
    ''' it.
    ''' </summary>
    Public wk_link_url As String

    ''' <summary>
    ''' Finds the database path before opening the connection. Then it reads the activation row, and
    ''' only after that the registration row.
    ''' </summary>
    Private Sub Regist_info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        ' DataFolderのパスを取得
        GetDBPath()

        ' データベース接続開始
        oleConn.ConnectionString = sCS
        oleConn.Open()

        ' アクティベートの確認
        oleCmd.Connection = oleConn
        oleCmd.CommandText = "select * from activate where id=1;"
        oleReader = oleCmd.ExecuteReader
        ' Read's result is not checked, so a row with id 1 must exist; otherwise the field access
        ' below throws.
        oleReader.Read()
        ' A null key_code means no key is stored, so the activate button is offered.
        If IsDBNull(oleReader("key_code")) Then
            btn_activate.Visible = True
        Else
            With Regist_Activate
                ' The stored ser must equal Regist_Activate's encoded GetSer value; on a mismatch
                ' the key is ignored and the button is shown.
                If oleReader("ser") = .b64Encode(.GetSer) Then
                    ' serが合えばアクティベート可能
                    .First = True
                    ' IE_End is reset before navigating so that the wait loop below can see the
                    ' finish. Regist_Activate must set it to True again, or the loop never ends.
                    .IE_End = False
                    .IE.Navigate("http://www.dormenix.net/yomiseo/getactys.php?check=" & oleReader("key_code"))
                    Do While .IE_End = False
                        ' Polls every 250 ms while DoEvents pumps messages, so the browser control
                        ' can raise its events and fill Return_Text.
                        System.Threading.Thread.Sleep(250)
                        Application.DoEvents()
                    Loop
                    ' "Free" offers activation and "Registerd" hides the button. Any other reply
                    ' is shown as an error, and End terminates the whole application.
                    Select Case .Return_Text
                        Case "Free"
                            btn_activate.Visible = True
                        Case "Registerd"
                            btn_activate.Visible = False
                        Case Else
                            MsgBox(.Return_Text, 16, "YomiSEO")
                            End
                    End Select
                Else
                    btn_activate.Visible = True
                End If
            End With
        End If
        ' The reader must be closed before oleCmd runs another query on the same connection.
        oleReader.Close()
        '
        ' 登録情報読み込み
        oleCmd.CommandText = "select * from regist_info where id=1;"
        oleReader = oleCmd.ExecuteReader
        oleReader.Read()
        ' ToString turns a DBNull column into an empty string, so empty fields load as blank text.
        r_name.Text = oleReader("r_name").ToString
        r_mail.Text = oleReader("r_mail").ToString
        r_pass1.Text = oleReader("r_pass1").ToString
        r_pass2.Text = oleReader("r_pass2").ToString
        r_url.Text = oleReader("r_url").ToString
        r_link_url.Text = oleReader("r_link_url").ToString
        r_title.Text = oleReader("r_title").ToString
        r_banner_url.Text = oleReader("r_banner_url").ToString
        r_information.Text = oleReader("r_information").ToString
        r_keyword.Text = oleReader("r_keyword").ToString
        r_add_category.Text = oleReader("r_add_category").ToString
        r_message.Text = oleReader("r_message").ToString
        oleReader.Close()
        ' データベース接続遮断
        oleConn.Close()
        '
    End Sub

    Private Sub GetDBPath()
        '
        Dim ProviderStr As String
        Dim sDS, sFN As String
        Dim oRegHKLM As RegistryKey
        Dim oRegYomiSEO As RegistryKey
        '
        ProviderStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="
        '
        ' 32-bit
        oRegHKLM = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)

        ' Opened read-only, in the 32-bit registry view first.
        oRegYomiSEO = oRegHKLM.OpenSubKey("SOFTWARE\Dormenix.net\YomiSEO", False)

        ' If the key is not found, the lookup retries under Wow6432Node.
        If oRegYomiSEO Is Nothing Then
            ' 64bit OSでは、32-bit アプリケーション実行の場合Wow6432Node以下になる
            oRegYomiSEO = oRegHKLM.OpenSubKey("SOFTWARE\Wow6432Node\Dormenix.net\YomiSEO", False)
        End If

        sDS = oRegYomiSEO.GetValue("DataFolder")
        sFN = "YomiSEO.accdb"

        oRegYomiSEO.Close()

        ' DataFolder is joined directly to the file name, so it must end with a backslash. For
        ' example, C:\Data\ gives Data Source=C:\Data\YomiSEO.accdb;.
        sCS = ProviderStr & sDS & sFN & ";"

    End Sub


    Private Sub Regist_info_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '
        oleConn.Close()
        '
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' データを保存
        If r_name.Text = "" Then
            MsgBox("お名前を入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_name.Focus()
            Exit Sub
        ElseIf r_mail.Text = "" Then
            MsgBox("メールアドレスを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_mail.Focus()
            Exit Sub
        ElseIf r_pass1.Text = "" Then
            MsgBox("パスワードを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_pass1.Focus()
            Exit Sub
        Else
            ' The confirmation box is overwritten with the password, so both stored password
            ' columns always hold the same value.
            r_pass2.Text = r_pass1.Text
            If r_pass2.Text = "" Then
                MsgBox("パスワード（確認用）を入力してください。", MsgBoxStyle.Exclamation, Me.Text)
                r_pass2.Focus()
                Exit Sub
            End If
        End If
        '
        If r_url.Text = "" Then
            MsgBox("ホームページアドレスを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_url.Focus()
            Exit Sub
        ElseIf r_link_url.Text = "" Then
            MsgBox("yomiseo.htmlを設置したフォルダのURLを" & vbNewLine & "入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_link_url.Focus()
            Exit Sub
        ElseIf Microsoft.VisualBasic.Right(r_link_url.Text, 1) <> "/" Then
            MsgBox("yomiseo.htmlを設置したフォルダのURLは、" & vbNewLine & "/ で終わらせてください。", MsgBoxStyle.Exclamation, Me.Text)
            r_link_url.Focus()
            Exit Sub
        End If
        '
        If r_title.Text = "" Then
            MsgBox("ホームページのタイトルを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_title.Focus()
            Exit Sub
        ElseIf r_information.Text = "" Then
            MsgBox("ホームページの紹介文を入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_information.Focus()
            Exit Sub
        ElseIf r_keyword.Text = "" Then
            MsgBox("キーワードを入力してください。", MsgBoxStyle.Exclamation, Me.Text)
            r_keyword.Focus()
            Exit Sub
        End If
        '
        ' データベース接続開始
        oleConn.ConnectionString = sCS
        oleConn.Open()
        oleCmd.Connection = oleConn

        '
        oleCmd.CommandText = "update regist_info set "
        oleCmd.CommandText &= "r_name = ?,"
        oleCmd.CommandText &= "r_mail = ?,"
        oleCmd.CommandText &= "r_pass1 = ?,"
        oleCmd.CommandText &= "r_pass2 = ?,"
        oleCmd.CommandText &= "r_url = ?,"
        oleCmd.CommandText &= "r_link_url = ?,"
        oleCmd.CommandText &= "r_title = ?,"
        oleCmd.CommandText &= "r_banner_url = ?,"
        oleCmd.CommandText &= "r_information = ?,"
        oleCmd.CommandText &= "r_keyword = ?,"
        oleCmd.CommandText &= "r_add_category = ?,"
        oleCmd.CommandText &= "r_message = ? "
        oleCmd.CommandText &= "where id=1;"
        ' The command object is shared, so parameters left from earlier use are removed first.
        oleCmd.Parameters.Clear()
        oleCmd.Parameters.AddWithValue("@r_name", r_name.Text)
        oleCmd.Parameters.AddWithValue("@r_mail", r_mail.Text)
        oleCmd.Parameters.AddWithValue("@r_pass1", r_pass1.Text)
        oleCmd.Parameters.AddWithValue("@r_pass2", r_pass2.Text)
        oleCmd.Parameters.AddWithValue("@r_url", r_url.Text)
        oleCmd.Parameters.AddWithValue("@r_link_url", r_link_url.Text)
        oleCmd.Parameters.AddWithValue("@r_title", r_title.Text)
        oleCmd.Parameters.AddWithValue("@r_banner_url", r_banner_url.Text)
        oleCmd.Parameters.AddWithValue("@r_information", r_information.Text)
        oleCmd.Parameters.AddWithValue("@r_keyword", r_keyword.Text)
        oleCmd.Parameters.AddWithValue("@r_add_category", r_add_category.Text)
        oleCmd.Parameters.AddWithValue("@r_message", r_message.Text)
        Try
            oleCmd.ExecuteNonQuery()
        Finally
            oleCmd.Parameters.Clear()
            oleConn.Close()
        End Try
        wk_link_url = r_link_url.Text
        '
        Regist_Exec.Show()
        '

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '
        ' データベース接続開始
        oleConn.ConnectionString = sCS
        oleConn.Open()
        oleCmd.Connection = oleConn
        '
        ' URLのステータスを0に戻す
        oleCmd.CommandText = "update url set status=0;"
        Try
            oleCmd.ExecuteNonQuery()
        Finally
            '
            ' データベース接続遮断
            oleConn.Close()
        End Try

    End Sub

    Private Sub btn_activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_activate.Click
        ' Modal, so this form waits until the activation dialog closes.
        Regist_Activate.ShowDialog()
    End Sub


    Private Sub Regist_info_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposes the form once it has closed.
        Me.Dispose()
    End Sub
End Class
