' Walks a stored list of registration addresses one grid row at a time in the embedded browser,
' fills each form, and records what the returned page says. Load decrypts every address into the
' grid and opens the first not-registered row. Each Navigated event rebuilds Regist_info's
' r_link_url for that row and flags the text buffer for reset. DocumentCompleted gathers the page
' source: a page with no element whose id is Furl is matched against result phrases and passed to
' Status_Update, which writes the database and opens the next row, and any other page goes to
' Set_Values, which fills fields but never submits. The shared index i ties every handler to the
' same row.
''' <summary>
''' State is shared across event handlers rather than passed. The field i names the current grid row
''' for Set_Status, Status_Update, IE_Navigated and Button3, so any handler that changes i changes
''' which row the others read and write.
''' </summary>
Public Class Regist_Exec
    ''' <summary>
    ''' Values are stored as integers in the url table's status column and in the hidden Status_Code
    ''' cell. Not_Registed is 0, the following members count up to skip at 5, and Registed is fixed
    ''' at 9, so a stored 9 displays as registered.
    ''' </summary>
    Public Enum URL_Status
        Not_Registed
        Not_Found
        Already_Registed
        Can_Not_Regist
        Serever_Error
        skip
        Registed = 9

    End Enum
    ''' <summary>
    ''' Base64 text that Load converts to the key and IV bytes of the TripleDES decryptor used on
    ''' every stored address. Both must match the values used when the url column was written, or
    ''' decryption fails or yields unreadable text.
    ''' </summary>
    Const EncodeKey As String = "M0+jSVuBDiul/hLjg39i5EOws3OuZUHC"
    Const EncodeIv As String = "+tlzQf6nkIs="
    ''' <summary>
    ''' Current grid row, Public so code outside the form can read or set it. Load leaves it on the
    ''' first not-registered row, or one past the last row when there is none.
    ''' </summary>
    Public i As Integer = 0
    ''' <summary>
    ''' The bare folder part of the reciprocal page address, captured once at load, because
    ''' IE_Navigated later overwrites the same box with folder plus page name.
    ''' </summary>
    Dim HTML_Folder As String
    ''' <summary>
    ''' Index of the last grid row; it is -1 when the table returned no rows.
    ''' </summary>
    Dim iMax As Integer
    ''' <summary>
    ''' Page source gathered since the last navigation; every later test and every label-distance
    ''' rule in Set_Values reads this text, not the live DOM.
    ''' </summary>
    Dim IE_Text As String
    ''' <summary>
    ''' DOM of the page currently shown, refetched on each qualifying DocumentCompleted after the
    ''' previous wrapper is released.
    ''' </summary>
    Dim doc As mshtml.HTMLDocument
    ''' <summary>
    ''' Set by IE_Navigated and cleared by the first DocumentCompleted that follows, so IE_Text is
    ''' emptied exactly once per navigation.
    ''' </summary>
    Dim First As Boolean
    ''' <summary>
    ''' One field per form element id that Set_Values looks up. They persist between events so
    ''' DocumentCompleted can release each COM wrapper before the next page's elements are fetched;
    ''' a field is Nothing when the page has no element with that id.
    ''' </summary>
    Dim Fname As mshtml.HTMLInputElement
    Dim namae As mshtml.HTMLInputElement
    Dim Femail As mshtml.HTMLInputElement
    Dim Fpass As mshtml.HTMLInputElement
    Dim Fpass2 As mshtml.HTMLInputElement
    Dim Furl As mshtml.HTMLInputElement
    Dim Furl2 As mshtml.HTMLInputElement
    Dim Fbana_url As mshtml.HTMLInputElement
    Dim Ftitle As mshtml.HTMLInputElement
    Dim Fsyoukai As mshtml.HTMLInputElement
    Dim Fkey As mshtml.HTMLInputElement
    Dim Fadd_kt As mshtml.HTMLInputElement
    ''' <summary>
    ''' Collection of all input elements, set in only one arm of Set_Values to reach a same-named
    ''' Fadd_kt input that getElementById does not return.
    ''' </summary>
    Dim Fadd_kts As mshtml.IHTMLElementCollection
    Dim Fadd_ct As mshtml.HTMLInputElement
    Dim Fto_admin As mshtml.HTMLInputElement
    Dim Fsougo As mshtml.HTMLInputElement
    Dim preview As mshtml.HTMLInputElement
    Dim Fansourlin As mshtml.HTMLInputElement
    Dim Linkurl As mshtml.HTMLInputElement
    Dim link As mshtml.HTMLInputElement
    Dim Fcsourlin As mshtml.HTMLInputElement
    Dim Fsourlin As mshtml.HTMLInputElement
    Dim Fdsource As mshtml.HTMLInputElement
    Dim Flink_url As mshtml.HTMLInputElement
    Dim Fosourlin As mshtml.HTMLInputElement
    Dim Fsogourl As mshtml.HTMLInputElement
    Dim Flink As mshtml.HTMLInputElement
    Dim Fsoug_url As mshtml.HTMLInputElement
    Dim Rurl As mshtml.HTMLInputElement
    Dim Lurl As mshtml.HTMLInputElement
    Dim Fjhsouce As mshtml.HTMLInputElement
    Dim FsougoURL As mshtml.HTMLInputElement
    Dim Fnsourlin As mshtml.HTMLInputElement
    Dim Furl4 As mshtml.HTMLInputElement
    Dim Furl3 As mshtml.HTMLInputElement
    Dim s_url As mshtml.HTMLInputElement
    Dim mutuallink As mshtml.HTMLInputElement
    Dim Fto As mshtml.HTMLInputElement
    Dim Ft0_admin As mshtml.HTMLInputElement
    Dim Flinkurl As mshtml.HTMLInputElement
    Dim Flurl As mshtml.HTMLInputElement
    Dim Surl As mshtml.HTMLInputElement
    Dim Fsurl As mshtml.HTMLInputElement
    Dim Fzsouce As mshtml.HTMLInputElement


    ''' <summary>
    ''' Fills the grid from the url table and opens the first row whose status is Not_Registed. Each
    ''' stored address is Base64 text that is decoded, decrypted with TripleDES and read as UTF-8
    ''' before it is shown; status and fileid go into hidden cells that later handlers read. The
    ''' method opens and closes Regist_info's shared connection itself, so that connection must be
    ''' closed on entry.
    ''' </summary>
    Private Sub Regist_Exec_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim key As Byte() = System.Convert.FromBase64String(EncodeKey)
        Dim iv As Byte() = System.Convert.FromBase64String(EncodeIv)
        Dim cstream As System.Security.Cryptography.CryptoStream
        Dim des As System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim outputPlain As Byte()
        Dim mstream As System.IO.MemoryStream
        Dim inputEnc As String
        Dim inputCipher As Byte()


        ' Reading the box later would return the last page name written by IE_Navigated, so this
        ' copy is the only source of the folder for the rest of the form's life.
        With Regist_info
            HTML_Folder = .r_link_url.Text
            URL_List.Rows.Clear()
            i = 0
            .oleConn.ConnectionString = .sCS
            .oleConn.Open()
            .oleCmd.Connection = .oleConn
            .oleCmd.CommandText = "select * from url;"
            .oleReader = .oleCmd.ExecuteReader
            ' Rows are added in the order the reader returns them; the query has no ORDER BY, so
            ' grid order is whatever order the database supplies.
            Do While .oleReader.Read
                URL_List.Rows.Add()
                URL_List.Item("ID", i).Value = .oleReader.Item("id")
                inputEnc = .oleReader.Item("url").ToString
                ' The column holds the ciphertext as Base64; a value that is not valid Base64
                ' throws here and ends the load.
                inputCipher = System.Convert.FromBase64String(inputEnc)

                ' 復号器（デコーダ）の生成
                des = New System.Security.Cryptography.TripleDESCryptoServiceProvider

                ' 復号対象データを置くストリームの生成
                mstream = New System.IO.MemoryStream

                ' ※CryptoStream に渡せるストリームは、以下のいずれか
                '	FileStream             ファイル
                '	MemoryStream           メモリ
                '	NetworkStream          ネットワーク
                '	BufferedStream         バッファ
                '	CryptoStream           暗号化／復号

                ' 復号検査モジュールを伴うストリームの生成
                cstream = New System.Security.Cryptography.CryptoStream(mstream, _
                  des.CreateDecryptor(key, iv), _
                  System.Security.Cryptography.CryptoStreamMode.Write)

                ' 復号化
                cstream.Write(inputCipher, 0, inputCipher.Length)
                ' Closing the CryptoStream writes the final block, with its padding removed, into
                ' mstream and also closes mstream; MemoryStream.ToArray still works after closing,
                ' which is why the bytes are read afterwards.
                cstream.Close()

                ' 復号データの文字列化
                outputPlain = mstream.ToArray()
                mstream.Close()

                ' The new cell's value starts as Nothing, so &= simply stores the decoded text;
                ' the UTF-8 characters become a String through the concatenation.
                URL_List.Item("URL", i).Value &= System.Text.Encoding.UTF8.GetChars(outputPlain)
                URL_List.Item("Status_Code", i).Value = .oleReader.Item("status")
                URL_List.Item("HTML_ID", i).Value = .oleReader.Item("fileid")

                ' Set_Status paints row i, so i must still point at the row just added; it is
                ' advanced only after the row is painted.
                Set_Status(URL_List.Item("Status_Code", i).Value)
                i += 1
                ' While Regist_info's btn_activate is visible, loading stops after the first row
                ' whose id exceeds 30. That row is already in the grid, so with ids 1, 2, 3 and
                ' onward the grid ends at id 31.
                If .btn_activate.Visible = True Then
                    If .oleReader.Item("id") > 30 Then
                        Exit Do
                    End If
                End If
            Loop
            .oleReader.Close()
            .oleConn.Close()

            ' With no rows iMax becomes -1 and the search loop below does not run, leaving the
            ' browser empty.
            iMax = i - 1
            ' Reusing i as the loop counter leaves it on the row that was opened, which later
            ' handlers treat as current; when every row already has another status, the loop ends
            ' with i at iMax + 1 and no page is loaded.
            For i = 0 To iMax
                If URL_List.Item("Status_Code", i).Value = URL_Status.Not_Registed Then
                    URL_List.Rows(i).Selected = True
                    ' Scrolling keeps about 20 rows above the selected one in view: for row 35 the
                    ' first displayed row becomes 15, and rows up to 20 need no scrolling.
                    If i > 20 Then
                        URL_List.FirstDisplayedScrollingRowIndex = i - 20
                    End If

                    ' Blanking the page first removes the previous site's content while the next
                    ' address loads; that blank page completes at about:blank and so fails the
                    ' address check in DocumentCompleted.
                    IE.DocumentText = ""
                    CurrentURL.Text = URL_List.Item("URL", i).Value
                    ' A failed Navigate is swallowed, leaving the row selected with an empty page;
                    ' the user can skip it or click another row.
                    Try
                        IE.Navigate(CurrentURL.Text)
                    Catch ex As Exception

                    End Try
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Marks the current row as skipped and opens the next row still waiting. Status_Update already
    ''' moves i to the following row and navigates there; the loop then starts at that row, so if it
    ''' is not registered it is navigated to a second time, and if it has any other status the loop
    ''' moves on to the first later row that is.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Status_Update(URL_Status.skip)

        ' The loop counter is the shared field, so the row where it stops becomes current for
        ' every handler.
        For i = i To iMax
            If URL_List.Item("Status_Code", i).Value = URL_Status.Not_Registed Then
                URL_List.Rows(i).Selected = True
                If i > 20 Then
                    URL_List.FirstDisplayedScrollingRowIndex = i - 20
                End If

                IE.DocumentText = ""
                CurrentURL.Text = URL_List.Item("URL", i).Value
                Try
                    IE.Navigate(CurrentURL.Text)
                Catch ex As Exception

                End Try
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes the clicked row current whatever its status, so a row already registered or skipped
    ''' can be opened and its result recorded again; the next Status_Update advances from here.
    ''' </summary>
    Private Sub URL_List_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles URL_List.CellClick
        i = URL_List.CurrentRow.Index

        IE.DocumentText = ""
        CurrentURL.Text = URL_List.Item("URL", i).Value
        Try
            IE.Navigate(CurrentURL.Text)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes status to the database row whose id matches grid row i and paints row i. Unless i is
    ''' the last row, it then moves i to the very next row whatever that row's stored status, and
    ''' opens it; on the last row it shows the completion message. DocumentCompleted is one caller,
    ''' so the next navigation starts from inside a browser event.
    ''' </summary>
    Private Sub Status_Update(ByVal status As Integer)
        With Regist_info
            .oleConn.ConnectionString = .sCS
            .oleConn.Open()
            .oleCmd.Connection = .oleConn
            ' Both values are integers, status by parameter and id through CInt, so the statement
            ' is built by concatenation: status 9 and id 12 give update url set status=9 where
            ' id=12;.
            .oleCmd.CommandText = "update url set status=" & status & " where id=" & CInt(URL_List.Item("ID", i).Value) & ";"
            Try
                .oleCmd.ExecuteNonQuery()
            Finally
                .oleConn.Close()
            End Try
        End With

        ' Set_Status must run before the increment, because it paints whatever row i names at
        ' the moment it is called.
        Set_Status(status)
        If i < iMax Then
            i += 1
            URL_List.Rows(i).Selected = True
            If i > 20 Then
                URL_List.FirstDisplayedScrollingRowIndex = i - 20
            End If

            IE.DocumentText = ""
            CurrentURL.Text = URL_List.Item("URL", i).Value
            ' Sleep blocks the UI thread for four seconds, so the form neither repaints nor
            ' responds between recording one site and opening the next.
            System.Threading.Thread.Sleep(4000)
            Try
                IE.Navigate(CurrentURL.Text)
            Catch ex As Exception

            End Try
        Else
            ' Reached when i is already the last index, which also happens when the user has
            ' clicked a row at the end of the list.
            MsgBox("登録完了！！", MsgBoxStyle.Information, Me.Text)
        End If

    End Sub

    ''' <summary>
    ''' Each navigation restarts text collection and rebuilds Regist_info's r_link_url from the
    ''' current row's HTML_ID, so Set_Values, which copies r_link_url into link fields, uses the
    ''' page name of the row being shown. It reads row i, so i must already name that row when the
    ''' browser navigates.
    ''' </summary>
    Private Sub IE_Navigated(sender As System.Object, e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles IE.Navigated
        First = True
        With Regist_info
            ' Format with 000 pads to at least three digits: HTML_ID 7 gives HTML_Folder followed
            ' by yomiseo007.html, and 1234 gives yomiseo1234.html.
            .r_link_url.Text = HTML_Folder & "yomiseo" & Format(CInt(URL_List.Item("HTML_ID", i).Value), "000") & ".html"
        End With
    End Sub

    ''' <summary>
    ''' Runs for each completed document. It appends the document source to IE_Text, waits until
    ''' that text holds a closing html tag and the browser sits on CurrentURL, then refreshes doc
    ''' and releases the COM elements held from the last page. A page lacking an element whose id is
    ''' Furl is classified by its text; any other page is handed to Set_Values for filling.
    ''' </summary>
    Private Sub IE_DocumentCompleted(sender As System.Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles IE.DocumentCompleted
        Dim sb As New System.Text.StringBuilder
        Dim enc As System.Text.Encoding
        Dim sr As System.IO.StreamReader

        ' Later completions for the same navigation leave the buffer alone and add to it.
        If First Then
            First = False
            IE_Text = ""
        End If

        'Webブラウザのエンコーディング方式を調べて、Encodingオブジェクトを取得
        Try
            ' An encoding name the framework does not know makes GetEncoding throw; the page is
            ' then ignored and nothing is filled or recorded.
            enc = System.Text.Encoding.GetEncoding(IE.Document.Encoding)
        Catch ex As Exception
            '名前が不正で、Encodingオブジェクトの取得に失敗した時は終了
            Exit Sub
        End Try

        'ストリームを開く
        Try
            ' If the document stream cannot be read, the page is likewise ignored.
            sr = New System.IO.StreamReader(IE.DocumentStream, enc)
        Catch ex As Exception
            '開けなかったときは終了
            Exit Sub
        End Try

        '一行ずつ読み込む
        '読み込みできる文字がなくなるまで繰り返す
        While sr.EndOfStream = False
            '文字列を読み込んで、改行コードを追加する
            sb.AppendLine(sr.ReadLine())
        End While
        '解放する
        sr.Close()

        ' Because text accumulates, the checks below see every piece gathered since the last
        ' navigation, not only this document.
        IE_Text &= sb.ToString

        ' Only these three spellings of the closing tag count, since InStrRev compares exact
        ' characters here; a page ending with another casing or without a closing tag is never
        ' filled or classified.
        If InStrRev(IE_Text, "</html>") = 0 And InStrRev(IE_Text, "</HTML>") = 0 And InStrRev(IE_Text, "</Html>") = 0 Then
            Exit Sub
        End If

        ' AbsoluteUri is the browser's normalised address and the comparison is exact, so a
        ' redirect, a result page served at another address, or a stored address differing only in
        ' normalisation, such as a missing slash after the host name, ends here with nothing done.
        If IE.Url.AbsoluteUri <> CurrentURL.Text Then
            Exit Sub
        End If

        ' Each element field still holds the wrapper fetched for the previous page; releasing them
        ' before the fields are refetched frees those COM references now rather than at garbage
        ' collection.
        If doc IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(doc)
        End If
        doc = DirectCast(IE.Document.DomDocument, mshtml.HTMLDocument)

        If Fname IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fname)
        End If
        If namae IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(namae)
        End If
        If Femail IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Femail)
        End If
        If Fpass IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fpass)
        End If
        If Fpass2 IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fpass2)
        End If
        If Furl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Furl)
        End If
        If Furl2 IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Furl2)
        End If
        If Fbana_url IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fbana_url)
        End If
        If Ftitle IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Ftitle)
        End If
        If Fsyoukai IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsyoukai)
        End If
        If Fkey IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fkey)
        End If
        If Fadd_kt IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fadd_kt)
        End If
        If Fadd_kts IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fadd_kts)
        End If
        If Fadd_ct IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fadd_ct)
        End If
        If Fto_admin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fto_admin)
        End If
        If Fsougo IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsougo)
        End If
        If preview IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(preview)
        End If
        If Fansourlin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fansourlin)
        End If
        If Linkurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Linkurl)
        End If
        If link IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(link)
        End If
        If Fcsourlin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fcsourlin)
        End If
        If Fsourlin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsourlin)
        End If
        If Fdsource IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fdsource)
        End If
        If Flink_url IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Flink_url)
        End If
        If Fosourlin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fosourlin)
        End If
        If Fsogourl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsogourl)
        End If
        If Flink IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Flink)
        End If
        If Fsoug_url IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsoug_url)
        End If
        If Rurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Rurl)
        End If
        If Lurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Lurl)
        End If
        If Fjhsouce IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fjhsouce)
        End If
        If FsougoURL IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(FsougoURL)
        End If
        If Fnsourlin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fnsourlin)
        End If
        If Furl4 IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Furl4)
        End If
        If Furl3 IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Furl3)
        End If
        If s_url IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(s_url)
        End If
        If mutuallink IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(mutuallink)
        End If
        If Fto IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fto)
        End If
        If Ft0_admin IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Ft0_admin)
        End If
        If Flinkurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Flinkurl)
        End If
        If Flurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Flurl)
        End If
        If Surl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Surl)
        End If
        If Fsurl IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fsurl)
        End If
        If Fzsouce IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Fzsouce)
        End If

        ' Furl doubles as the test for a form page: when no element has this id the page is
        ' treated as a result page, so a form that happens to use other ids is classified here
        ' too.
        Furl = doc.getElementById("Furl")
        If Furl Is Nothing Then
            ' Phrases are tested in order and the first match decides, so order is part of the
            ' rule: success phrases first, then refusal, duplicate, not-found and server-error
            ' phrases, then phrases that leave the row unrecorded. メール送信失敗 is recorded as
            ' registered.
            If InStr(IE_Text, "メール送信失敗") > 0 Then
                Status_Update(URL_Status.Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "認証用パスエラー") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "新規登録完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "仮登録完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "新規ホームページ登録 (完了画面)") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "仮登録を受け付けました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "仮登録/推薦完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "カテゴリ登録申請完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "登録ご依頼受付完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "登録受付完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "登録が完了しました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "仮登録が以下のとおり完了しました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "登録の完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "相互リンクのお申し込みありがとうございました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "申込み完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "受付完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "申請完了") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "相互リンクのお申込みを承りました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "掲載内容が送信されました") > 0 Then
                Status_Update(URL_Status.Registed)
                If InStr(IE_Text, "認証用メール") > 0 Then
                    MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                End If
                Exit Sub
            ElseIf InStr(IE_Text, "認証用メール") > 0 Then
                MsgBox("認証用メールが送信されています。" & vbNewLine & "メールをチェックして、認証を完了してください。", MsgBoxStyle.Information, Me.Text)
                Status_Update(URL_Status.Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "登録は禁止") > 0 Then
                Status_Update(URL_Status.Can_Not_Regist)
                Exit Sub
            ElseIf InStr(IE_Text, "登録は停止") > 0 Then
                Status_Update(URL_Status.Can_Not_Regist)
                Exit Sub
            ElseIf InStr(IE_Text, "登録を停止") > 0 Then
                Status_Update(URL_Status.Can_Not_Regist)
                Exit Sub
            ElseIf InStr(IE_Text, "２重登録エラー") > 0 Then
                Status_Update(URL_Status.Already_Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "2重登録エラー") > 0 Then
                Status_Update(URL_Status.Already_Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "二重登録エラー") > 0 Then
                Status_Update(URL_Status.Already_Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "このURLはすでに登録済みです") > 0 Then
                Status_Update(URL_Status.Already_Registed)
                Exit Sub
            ElseIf InStr(IE_Text, "Page Not Found") > 0 Then
                Status_Update(URL_Status.Not_Found)
                Exit Sub
            ElseIf InStr(IE_Text, "File Not Found") > 0 Then
                Status_Update(URL_Status.Not_Found)
                Exit Sub
            ElseIf InStr(IE_Text, "ページが見つかりません") > 0 Then
                Status_Update(URL_Status.Not_Found)
                Exit Sub
            ElseIf InStr(IE_Text, "Error") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "サーバの内部エラー") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "error") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "Can't locate") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "die") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "error") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "CGIプログラムエラー") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "アクセス権限がありません") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "CGIによる負荷が制限値を超えました") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "エラーが発生しました") > 0 Then
                Status_Update(URL_Status.Serever_Error)
                Exit Sub
            ElseIf InStr(IE_Text, "タイムアウト") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "ミス") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "この登録は権限がありません") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "最初に登録センターサーチエンジン") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "入力失敗") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "リトライしても改善されない場合は管理人まで") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "登録画面の有効期限切れです") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "ページの有効期限が切れています") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "セキュリティコードが間違っています") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "相互リンクページがトップページ、またはトップページの下層にありません。") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "登録数の制限エラー") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "Gateway Time-out") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "エラー") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "移動しました") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "【メッセージ画面】") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "ワードチェックエラー") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "文字数オーバー") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "<BODY></BODY>") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "非認可項目フラグ") > 0 Then
                Exit Sub
            ElseIf InStr(IE_Text, "Service Temporarily Unavailable") > 0 Then
                Exit Sub
            End If

            ' A page without Furl that matches none of the phrases is recorded as Not_Found and
            ' the run advances.
            Status_Update(URL_Status.Not_Found)
            Debug_Print()
            Exit Sub
        End If

        Set_Values()
    End Sub

    Private Sub Debug_Print()
    End Sub

    ''' <summary>
    ''' Shows status on row i: stores it in the hidden Status_Code cell, sets the 状態 text, and
    ''' colours the three visible cells pink for failures, yellow for duplicates and skips, green
    ''' for Registed. Any other value, Not_Registed included, shows 未登録 in white, which also clears
    ''' a colour left from an earlier status.
    ''' </summary>
    Private Sub Set_Status(ByVal status As Integer)
        URL_List.Item("Status_Code", i).Value = status

        Select Case status
            Case URL_Status.Serever_Error
                URL_List.Item("Status_Disp", i).Value = "サーバエラー"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightPink
            Case URL_Status.Not_Found
                URL_List.Item("Status_Disp", i).Value = "登録先不明"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightPink
            Case URL_Status.Already_Registed
                URL_List.Item("Status_Disp", i).Value = "二重登録"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightYellow
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightYellow
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightYellow
            Case URL_Status.Can_Not_Regist
                URL_List.Item("Status_Disp", i).Value = "登録禁止"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightPink
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightPink
            Case URL_Status.Registed
                URL_List.Item("Status_Disp", i).Value = "登録済み"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightGreen
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightGreen
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightGreen
            Case URL_Status.skip
                URL_List.Item("Status_Disp", i).Value = "スキップした"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.LightYellow
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.LightYellow
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.LightYellow
            Case Else
                URL_List.Item("Status_Disp", i).Value = "未登録"
                URL_List.Rows(i).Cells(0).Style.BackColor = Color.White
                URL_List.Rows(i).Cells(1).Style.BackColor = Color.White
                URL_List.Rows(i).Cells(2).Style.BackColor = Color.White
        End Select
    End Sub

    ''' <summary>
    ''' Fills the current form from Regist_info's boxes. It looks up a fixed set of element ids,
    ''' then guesses what each ambiguous field asks for by how far a Japanese label sits before that
    ''' field's id in the page source. An ElseIf chain gives the reciprocal page address to the
    ''' first present field in a fixed order, and the chosen branch also settles Fadd_kt, Fto_admin
    ''' and the Fsougo radio.
    ''' </summary>
    Private Sub Set_Values()

        Femail = doc.getElementById("Femail")
        Fpass = doc.getElementById("Fpass")
        Fpass2 = doc.getElementById("Fpass2")
        Fname = doc.getElementById("Fname")
        namae = doc.getElementById("namae")
        ' Only these four lookups are guarded: if the element with that id cannot be converted to
        ' an input element, the field becomes Nothing and is treated as absent. A failure on any
        ' other lookup is not caught here.
        Try
            Furl2 = doc.getElementById("Furl2")
        Catch ex As Exception
            Furl2 = Nothing
        End Try
        Fbana_url = doc.getElementById("Fbana_url")
        Ftitle = doc.getElementById("Ftitle")
        Fsyoukai = doc.getElementById("Fsyoukai")
        Fkey = doc.getElementById("Fkey")
        Fadd_kt = doc.getElementById("Fadd_kt")
        Fadd_ct = doc.getElementById("Fadd_ct")
        Fto_admin = doc.getElementById("Fto_admin")
        Try
            Fsougo = doc.getElementById("Fsougo")
        Catch ex As Exception
            Fsougo = Nothing
        End Try
        preview = doc.getElementById("preview")
        Fansourlin = doc.getElementById("Fansourlin")
        Linkurl = doc.getElementById("Linkurl")
        Try
            link = doc.getElementById("link")
        Catch ex As Exception
            link = Nothing
        End Try
        Fcsourlin = doc.getElementById("Fcsourlin")
        Fsourlin = doc.getElementById("Fsourlin")
        Fdsource = doc.getElementById("Fdsource")
        Flink_url = doc.getElementById("Flink_url")
        Fosourlin = doc.getElementById("Fosourlin")
        Fsogourl = doc.getElementById("Fsogourl")
        Try
            Flink = doc.getElementById("Flink")
        Catch ex As Exception
            Flink = Nothing
        End Try
        Fsoug_url = doc.getElementById("Fsoug_url")
        Rurl = doc.getElementById("Rurl")
        Lurl = doc.getElementById("Lurl")
        Fjhsouce = doc.getElementById("Fjhsouce")
        FsougoURL = doc.getElementById("FsougoURL")
        Fnsourlin = doc.getElementById("Fnsourlin")
        Furl4 = doc.getElementById("Furl4")
        Furl3 = doc.getElementById("Furl3")
        s_url = doc.getElementById("s_url")
        mutuallink = doc.getElementById("mutuallink")
        Fto = doc.getElementById("Fto")
        Ft0_admin = doc.getElementById("Ft0_admin")
        Flinkurl = doc.getElementById("Flinkurl")
        Flurl = doc.getElementById("Flurl")
        Surl = doc.getElementById("Surl")
        Fsurl = doc.getElementById("Fsurl")
        Fzsouce = doc.getElementById("Fzsouce")

        ' Distance rule used throughout: ii is the position of an id's last occurrence in IE_Text,
        ' and InStrRev(IE_Text, label, ii) finds the nearest label at or before it, so a
        ' difference below N means the label lies within N characters ahead of the field. A
        ' missing label returns 0, making the distance ii itself. ii must be positive, since
        ' InStrRev rejects a start of 0.
        With Regist_info
            Dim ii As Integer
            Dim iii As Integer

            If Fname IsNot Nothing Then
                ii = InStrRev(IE_Text, "Fname")
                ' With Fname at 1000, リンク at 900 and お名前 at 600, the distances 100 and 400 choose
                ' the link page address; moving お名前 to 800 gives distance 200 and chooses r_name
                ' instead.
                If ((ii - InStrRev(IE_Text, "リンク", ii)) < 250 And (ii - InStrRev(IE_Text, "お名前", ii)) >= 250) Then
                    Fname.value = .r_link_url.Text
                Else
                    Fname.value = .r_name.Text
                End If
            End If

            If namae IsNot Nothing Then
                namae.value = .r_name.Text
            End If

            If Femail IsNot Nothing Then
                Femail.value = .r_mail.Text
            End If

            If Fpass IsNot Nothing Then
                Fpass.value = .r_pass1.Text
            End If

            If Fpass2 IsNot Nothing Then
                Fpass2.value = .r_pass2.Text
            End If

            If Furl IsNot Nothing Then
                Furl.value = .r_url.Text
            End If

            If Fbana_url IsNot Nothing Then
                ' The banner field gets the link page address only when 画像 is at least 250
                ' characters away and either 相互リンク lies within 250 or 当サイトへのリンク within 450;
                ' otherwise it gets r_banner_url. The Fsougo branch later compares against this
                ' value to learn which choice was made.
                ii = InStrRev(IE_Text, "Fbana_url")
                If ((ii - InStrRev(IE_Text, "画像", ii)) >= 250 And _
                     ((ii - InStrRev(IE_Text, "相互リンク", ii)) < 250 Or (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450)) Then
                    Fbana_url.value = .r_link_url.Text
                Else
                    Fbana_url.value = .r_banner_url.Text
                End If
            End If
            If Ftitle IsNot Nothing Then
                Ftitle.value = .r_title.Text
            End If

            If Fsyoukai IsNot Nothing Then
                Fsyoukai.value = .r_information.Text
            End If

            ' Fkey takes the link page address when リンク is within 150 characters before it,
            ' otherwise r_keyword.
            If Fkey IsNot Nothing Then
                ii = InStrRev(IE_Text, "Fkey")
                If (ii - InStrRev(IE_Text, "リンク", ii)) < 150 Then
                    Fkey.value = .r_link_url.Text
                Else
                    Fkey.value = .r_keyword.Text
                End If
            End If

            If Fadd_ct IsNot Nothing Then
                Fadd_ct.value = .r_add_category.Text
            End If

            ' Only the first present field in this order receives the link page address:
            ' Fansourlin, Furl2, Linkurl, link, the run from Fcsourlin to Fzsouce, Fsougo,
            ' Fbana_url. A page with both Linkurl and Fsourlin therefore fills only Linkurl; the
            ' final Else handles forms with none of them.
            If Fansourlin IsNot Nothing Then
                Fansourlin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    ' The radio is given value 1 and then clicked, so it becomes the selected
                    ' option the way a user click would select it, with any click handler on the
                    ' page running too.
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Furl2 IsNot Nothing Then
                ' Furl2 is judged by its surroundings: a date label, a screenshot, mobile or
                ' in-world address label, or an image-URL label each mean it is not the link
                ' field, and only the later fallbacks put an address into it.
                ii = InStrRev(IE_Text, "Furl2")
                If (ii - InStrRev(IE_Text, "今日の日付", ii)) < 150 Then
                    ' ShortDate follows the current culture's short date pattern.
                    Furl2.value = FormatDateTime(Now().Date, DateFormat.ShortDate)
                    If Fadd_kt IsNot Nothing Then
                        Fadd_kt.value = .r_add_category.Text
                    End If
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_message.Text
                    End If
                    If Fsougo IsNot Nothing Then
                        If Fsougo.type = "radio" Then
                            Fsougo.value = 1
                            Fsougo.click()
                        End If
                    End If
                ElseIf (ii - InStrRev(IE_Text, "画面サムネイルURL(120x120)", ii)) < 250 Then
                    ' Thumbnail, mobile and in-world address labels leave Furl2 empty and put the
                    ' link page address into Fto_admin when the page has one.
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_link_url.Text
                    End If
                    If Fsougo IsNot Nothing Then
                        If Fsougo.type = "radio" Then
                            Fsougo.value = 1
                            Fsougo.click()
                        End If
                    End If
                ElseIf (ii - InStrRev(IE_Text, "携帯用", ii)) < 250 Then
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_link_url.Text
                    End If
                    If Fsougo IsNot Nothing Then
                        If Fsougo.type = "radio" Then
                            Fsougo.value = 1
                            Fsougo.click()
                        End If
                    End If
                ElseIf (ii - InStrRev(IE_Text, "セカンドライフ内アドレス", ii)) < 250 Then
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_link_url.Text
                    End If
                    If Fsougo IsNot Nothing Then
                        If Fsougo.type = "radio" Then
                            Fsougo.value = 1
                            Fsougo.click()
                        End If
                    End If
                ElseIf (ii - InStrRev(IE_Text, "画像のURL", ii)) < 650 Then
                    ' An image-URL label within 650 characters leaves Furl2 empty; Fto_admin then
                    ' carries the link page address inside the fixed sentence 相互リンクURLは「…」です。
                    ' followed by r_message.
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                    End If
                    If Fsougo IsNot Nothing Then
                        If Fsougo.type = "radio" Then
                            Fsougo.value = 1
                            Fsougo.click()
                        End If
                    End If
                Else
                    ' ii is recomputed to the same Furl2 position; when an image label is close,
                    ' Furl2 stays empty and the decision moves to the Fto_admin field's own
                    ' surroundings.
                    ii = InStrRev(IE_Text, "Furl2")
                    If ((ii - InStrRev(IE_Text, "画像", ii)) < 150 Or _
                        (ii - InStrRev(IE_Text, "商品PR画像", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "イメージ画像", ii)) < 450) Then
                        If Fto_admin IsNot Nothing Then
                            ii = InStrRev(IE_Text, "Fto_admin")
                            ' Besides the backward check, the second test looks forward: the last リンク
                            ' anywhere in the text lies after Fto_admin by less than 550 characters.
                            ' With Fto_admin at 2000 and the last リンク at 2300 the gap of 300 passes; a
                            ' gap of 0 or less fails.
                            If (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                (InStrRev(IE_Text, "リンク") - ii < 550 And InStrRev(IE_Text, "リンク") - ii > 0) Then
                                Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                If Fadd_kt IsNot Nothing Then
                                    Fadd_kt.value = .r_add_category.Text
                                End If
                            Else
                                Fto_admin.value = .r_message.Text
                                If Fadd_kt IsNot Nothing Then
                                    ii = InStrRev(IE_Text, "Fadd_kt")
                                    If (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Then
                                        Fadd_kt.value = .r_link_url.Text
                                    Else
                                        Fadd_kt.value = .r_add_category.Text
                                    End If
                                End If
                            End If
                        End If
                    ElseIf (ii - InStrRev(IE_Text, "この検索エンジンで表示するホームページアドレス", ii)) < 250 Then
                        ' Next to the search-engine display address label, Furl2 gets the site
                        ' URL, and the message mentions the link page address only when Fsougo is
                        ' a radio.
                        Furl2.value = .r_url.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                        If Fsougo IsNot Nothing Then
                            If Fsougo.type = "radio" Then
                                Fsougo.value = 1
                                Fsougo.click()
                                If Fto_admin IsNot Nothing Then
                                    Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                End If
                            Else
                                If Fto_admin IsNot Nothing Then
                                    Fto_admin.value = .r_message.Text
                                End If
                            End If
                        End If
                    ElseIf Furl3 IsNot Nothing Then
                        ' When Furl3 exists, Furl and Furl2 both get the site URL and Furl3 the
                        ' link page address; Furl was already given the same value above.
                        Furl2.value = .r_url.Text
                        Furl.value = .r_url.Text
                        Furl3.value = .r_link_url.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                        If Fsougo IsNot Nothing Then
                            If Fsougo.type = "radio" Then
                                Fsougo.value = 1
                                Fsougo.click()
                                If Fto_admin IsNot Nothing Then
                                    Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                End If
                            Else
                                If Fto_admin IsNot Nothing Then
                                    Fto_admin.value = .r_message.Text
                                End If
                            End If
                        End If
                    Else
                        ' With no telling label nearby, Furl2 itself is treated as the link field.
                        Furl2.value = .r_link_url.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                        If Fto_admin IsNot Nothing Then
                            Fto_admin.value = .r_message.Text
                        End If
                        If Fsougo IsNot Nothing Then
                            If Fsougo.type = "radio" Then
                                Fsougo.value = 1
                                Fsougo.click()
                            End If
                        End If
                    End If
                End If
            ElseIf Linkurl IsNot Nothing Then
                Linkurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf link IsNot Nothing Then
                If link.type <> "textarea" And (link.value = "" Or link.value = "http://") Then
                    link.value = .r_link_url.Text
                End If
                If Fto_admin IsNot Nothing Then
                    ii = InStrRev(IE_Text, "Fto_admin")
                    If (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                (InStrRev(IE_Text, "リンク") - ii < 550 And InStrRev(IE_Text, "リンク") - ii > 0) Then
                        Fto_admin.value = .r_link_url.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                    Else
                        Fto_admin.value = .r_message.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                    End If
                End If
                ' The guarded block repeats the proximity test and sets the final Fto_admin value;
                ' when the test fails, the composed sentence is used only on pages containing
                ' 必ずリンク.
                If Fto_admin IsNot Nothing Then
                    If (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                (InStrRev(IE_Text, "リンク") - ii < 550 And InStrRev(IE_Text, "リンク") - ii > 0) Then
                        Fto_admin.value = .r_link_url.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                    Else
                        If InStr(IE_Text, "必ずリンク") > 0 Then
                            Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                        Else
                            Fto_admin.value = .r_message.Text
                        End If
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                    End If
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fcsourlin IsNot Nothing Then
                ' Most single-field branches from here share one pattern: the named field gets the
                ' link page address, Fadd_kt the category, Fto_admin the plain message, and a
                ' radio Fsougo is selected.
                Fcsourlin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fsourlin IsNot Nothing Then
                Fsourlin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fdsource IsNot Nothing Then
                Fdsource.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Flink_url IsNot Nothing Then
                Flink_url.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fosourlin IsNot Nothing Then
                Fosourlin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fsogourl IsNot Nothing Then
                Fsogourl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Flink IsNot Nothing Then
                Flink.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    ' Pages stating 相互リンクが必須 get the composed sentence in the message instead of
                    ' the plain text.
                    If (InStr(IE_Text, "相互リンクが必須") > 0) Then
                        Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                    Else
                        Fto_admin.value = .r_message.Text
                    End If
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fsoug_url IsNot Nothing Then
                Fsoug_url.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Rurl IsNot Nothing Then
                Rurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Lurl IsNot Nothing Then
                Lurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fjhsouce IsNot Nothing Then
                Fjhsouce.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf FsougoURL IsNot Nothing Then
                FsougoURL.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fnsourlin IsNot Nothing Then
                Fnsourlin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Furl4 IsNot Nothing Then
                Furl4.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Furl3 IsNot Nothing Then
                Furl3.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf s_url IsNot Nothing Then
                s_url.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf mutuallink IsNot Nothing Then
                mutuallink.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fto IsNot Nothing Then
                Fto.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Ft0_admin IsNot Nothing Then
                Ft0_admin.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Flinkurl IsNot Nothing Then
                Flinkurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Flurl IsNot Nothing Then
                Flurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Surl IsNot Nothing Then
                Surl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fsurl IsNot Nothing Then
                Fsurl.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fzsouce IsNot Nothing Then
                Fzsouce.value = .r_link_url.Text
                If Fadd_kt IsNot Nothing Then
                    Fadd_kt.value = .r_add_category.Text
                End If
                If Fto_admin IsNot Nothing Then
                    Fto_admin.value = .r_message.Text
                End If
                If Fsougo IsNot Nothing Then
                    If Fsougo.type = "radio" Then
                        Fsougo.value = 1
                        Fsougo.click()
                    End If
                End If
            ElseIf Fsougo IsNot Nothing Then
                ' Fsougo as the first present link-related field: a radio is selected and the link
                ' page address must then go into Fbana_url, Fadd_kt or Fto_admin, chosen by
                ' labels, while a non-radio Fsougo is itself filled with that address.
                If Fsougo.type = "radio" Then
                    Fsougo.value = 1
                    Fsougo.click()
                    If Fbana_url IsNot Nothing Then
                        ' If the earlier Fbana_url rule already put the link page address there,
                        ' nothing more is changed in this arm.
                        If Fbana_url.value <> .r_link_url.Text Then
                            ii = InStrRev(IE_Text, "Fbana_url")
                            ' リンク within 250 characters before the banner field leads to a second
                            ' test: an image or banner label nearby keeps the banner URL and moves
                            ' the link page address into Fto_admin's sentence or Fadd_kt, while
                            ' without one the banner field takes the link page address.
                            If (ii - InStrRev(IE_Text, "リンク", ii)) < 250 Then
                                If (ii - InStrRev(IE_Text, "画像", ii)) < 250 Or _
                                    (ii - InStrRev(IE_Text, "バナー", ii)) < 250 Then
                                    Fbana_url.value = .r_banner_url.Text
                                    If Fto_admin IsNot Nothing Then
                                        Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                        If Fadd_kt IsNot Nothing Then
                                            ii = InStrRev(IE_Text, "Fadd_kt")
                                            ' Fadd_kt takes the link page address only when
                                            ' リンクしたURL is within 450 characters before it.
                                            If (ii - InStrRev(IE_Text, "リンクしたURL", ii)) < 450 Then
                                                Fadd_kt.value = .r_link_url.Text
                                            Else
                                                Fadd_kt.value = .r_add_category.Text
                                            End If
                                        End If
                                    Else
                                        If Fadd_kt IsNot Nothing Then
                                            Fadd_kt.value = .r_link_url.Text
                                        End If
                                    End If
                                Else
                                    Fbana_url.value = .r_link_url.Text
                                    If Fto_admin IsNot Nothing Then
                                        Fto_admin.value = .r_message.Text
                                        If Fadd_kt IsNot Nothing Then
                                            Fadd_kt.value = .r_add_category.Text
                                        End If
                                    Else
                                        If Fadd_kt IsNot Nothing Then
                                            Fadd_kt.value = .r_link_url.Text
                                        End If
                                    End If
                                End If
                            Else
                                ' With no link label near the banner field, Fadd_kt receives the
                                ' link page address when リンク is within 150 characters before it;
                                ' otherwise it gets the category and Fto_admin gets either the
                                ' bare address, next to one of the listed labels, or the composed
                                ' sentence.
                                If Fadd_kt IsNot Nothing Then
                                    ii = InStrRev(IE_Text, "Fadd_kt")
                                    If (ii - InStrRev(IE_Text, "リンク", ii)) < 150 Then
                                        Fadd_kt.value = .r_link_url.Text
                                        If Fto_admin IsNot Nothing Then
                                            Fto_admin.value = .r_message.Text
                                        End If
                                    Else
                                        Fadd_kt.value = .r_add_category.Text
                                        If Fto_admin IsNot Nothing Then
                                            ii = InStrRev(IE_Text, "Fto_admin")
                                            If ((ii - InStrRev(IE_Text, "リンク設置先URLへの記入はURLだけをご記入ください", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "当サイトのリンクURL", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "相互リンクを設置したＵＲＬ", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "相互リンクを掲示したページのURL", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "リンク設置ＵＲＬの記載", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "相互リンク先URL", ii)) < 450 Or _
                                                (ii - InStrRev(IE_Text, "リンク済みURL", ii)) < 450) Then
                                                Fto_admin.value = .r_link_url.Text
                                            Else
                                                Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                            End If
                                        End If
                                    End If
                                Else
                                    If Fto_admin IsNot Nothing Then
                                        ii = InStrRev(IE_Text, "Fto_admin")
                                        If ((ii - InStrRev(IE_Text, "当サイトにリンクしたホームページのURL", ii)) < 450 Or _
                                            (ii - InStrRev(IE_Text, "リンク設置ＵＲＬ", ii)) < 450 Or _
                                            (ii - InStrRev(IE_Text, "リンクをしたページのURL", ii)) < 450 Or _
                                            (ii - InStrRev(IE_Text, "リンクを設置したページのURL", ii)) < 450) Then
                                            Fto_admin.value = .r_link_url.Text
                                        Else
                                            Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If Fto_admin IsNot Nothing Then
                            If Fadd_kt IsNot Nothing Then
                                ii = InStrRev(IE_Text, "Fadd_kt")
                                ' Several inputs may share the name Fadd_kt while getElementById
                                ' returns only one; the collection is scanned from the end so iii
                                ' stops on the last input with that name in document order.
                                Fadd_kts = doc.getElementsByTagName("input")
                                For iii = Fadd_kts.length - 1 To 0 Step -1
                                    If Fadd_kts.item(iii).name = "Fadd_kt" Then Exit For
                                Next
                                If (ii - InStrRev(IE_Text, "リンク", ii)) < 150 Then
                                    ' The link page address goes into that last same-named input;
                                    ' the category arm below writes the element found by id
                                    ' instead.
                                    Fadd_kts(iii).value = .r_link_url.Text
                                    If Fto_admin IsNot Nothing Then
                                        Fto_admin.value = .r_message.Text
                                    End If
                                Else
                                    Fadd_kt.value = .r_add_category.Text
                                    ii = InStrRev(IE_Text, "Fto_admin")
                                    If ((ii - InStrRev(IE_Text, "リンク設置先URLへの記入はURLだけをご記入ください", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "登録ＵＲＬ", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "相互リンク", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "当サイトへリンク", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "ﾘﾝｸしたURL", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "リンクを張った", ii)) < 450 Or _
                                        (ii - InStrRev(IE_Text, "リンクを貼っていただいたページ", ii)) < 450) Then
                                        Fto_admin.value = .r_link_url.Text
                                    Else
                                        Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                    End If
                                End If
                            Else
                                ' Without Fadd_kt, Fto_admin is the only place left for the link
                                ' page address: bare when 相互リンク or 当サイトへのリンク is within 450
                                ' characters, otherwise inside the sentence.
                                ii = InStrRev(IE_Text, "Fto_admin")
                                If ((ii - InStrRev(IE_Text, "相互リンク", ii)) < 450 Or _
                                    (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450) Then
                                    Fto_admin.value = .r_link_url.Text
                                Else
                                    Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                                End If
                            End If
                        Else
                            ' Without Fto_admin, Fadd_kt receives the link page address.
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_link_url.Text
                            End If
                        End If
                    End If
                Else
                    ' A non-radio Fsougo is treated as the link field itself.
                    Fsougo.value = .r_link_url.Text
                    If Fto_admin IsNot Nothing Then
                        ii = InStrRev(IE_Text, "Fto_admin")
                        If (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                    (InStrRev(IE_Text, "リンク") - ii < 550 And InStrRev(IE_Text, "リンク") - ii > 0) Then
                            Fto_admin.value = .r_link_url.Text
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        Else
                            Fto_admin.value = .r_message.Text
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        End If
                    Else
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_link_url.Text
                        End If
                    End If
                End If
            ElseIf Fbana_url IsNot Nothing Then
                ' Fbana_url as the first present link-related field: labels decide whether it is
                ' the link field, a title-banner field or an ordinary banner field, and the link
                ' page address goes to Fto_admin or Fadd_kt accordingly. ii holds the Fbana_url
                ' position in every test of this If chain.
                ii = InStrRev(IE_Text, "Fbana_url")
                If ((ii - InStrRev(IE_Text, "リンク設置ページURL", ii)) < 450 Or _
                    (ii - InStrRev(IE_Text, "相互リンクしたURL", ii)) < 450 Or _
                    (ii - InStrRev(IE_Text, "相互リンクを設置した", ii)) < 450 Or _
                    (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450) Then
                    Fbana_url.value = .r_link_url.Text
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_message.Text
                    End If
                    If Fadd_kt IsNot Nothing Then
                        Fadd_kt.value = .r_add_category.Text
                    End If
                ElseIf (ii - InStrRev(IE_Text, "タイトルバナーのURL", ii)) < 450 Then
                    ' A title-banner label marks Fbana_url as a banner field, so it gets
                    ' r_banner_url and the link page address must go elsewhere.
                    Fbana_url.value = .r_banner_url.Text
                    If Fto_admin IsNot Nothing Then
                        ii = InStrRev(IE_Text, "Fto_admin")
                        ' Fto_admin gets the bare link page address when any of these labels is
                        ' within 450 characters before it.
                        If ((ii - InStrRev(IE_Text, "当サイトへのリンクを設置したURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを設置したページのURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを貼ったページのURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを設置したページのアドレス", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンクページURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンク先URL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンクしたページアドレス", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクページURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンク掲載ページＵＲＬ", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "当サイトへの相互リンクを張られたページのurl", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクしたＵＲＬ", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクしていただいたＵＲＬ", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを貼っていただけるあなたのサイトのURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンク設置のURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンク設置ＵＲＬの記載", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクをして頂いたＵＲＬ", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンクしていただくURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンク掲載URL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを設置するページのURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンク設置URL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンク先のURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクを作成した場所", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンクURL", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "相互リンクを設置した", ii)) < 450 Or _
                            (ii - InStrRev(IE_Text, "リンクのあるＵＲＬ", ii)) < 450) Then
                            Fto_admin.value = .r_link_url.Text
                        Else
                            ' Otherwise the composed sentence is used when the page holds one of
                            ' these phrases or リンク is within 450 characters; the next arm also
                            ' uses it whenever 相互リンク appears anywhere, so the plain message
                            ' remains only for pages without 相互リンク that fail every earlier test.
                            If InStr(IE_Text, "相互リンク集です") > 0 Or _
                                InStr(IE_Text, "相互リンクのみ") > 0 Or _
                                (ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                InStr(IE_Text, "相互リンク登録方法") > 0 Or _
                                InStr(IE_Text, "相互リンクだけの") > 0 Or _
                                InStr(IE_Text, "相互リンク必須") > 0 Or _
                                InStr(IE_Text, "当ページへのリンクをお貼りください") > 0 Or _
                                InStr(IE_Text, "相互リンクが必須") > 0 Or _
                                InStr(IE_Text, "必ず当サイトへのリンク") > 0 Then
                                Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                            ElseIf InStrRev(IE_Text, "相互リンク") > 0 Then
                                Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                            Else
                                Fto_admin.value = .r_message.Text
                            End If
                        End If
                        If Fadd_kt IsNot Nothing Then
                            ii = InStrRev(IE_Text, "Fadd_kt")
                            ' Fadd_kt holds the link page address only with リンク within 350
                            ' characters before it.
                            If (ii - InStrRev(IE_Text, "リンク", ii)) < 350 Then
                                Fadd_kt.value = .r_link_url.Text
                            Else
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        End If
                    ElseIf Fadd_kt IsNot Nothing Then
                        ii = InStrRev(IE_Text, "Fadd_kt")
                        If (ii - InStrRev(IE_Text, "リンク", ii)) < 250 Then
                            Fadd_kt.value = .r_link_url.Text
                        End If
                    End If
                ElseIf (ii - InStrRev(IE_Text, "リンク", ii)) < 350 And (ii - InStrRev(IE_Text, "画像", ii)) >= 350 Then
                    Fbana_url.value = .r_link_url.Text
                    If Fto_admin IsNot Nothing Then
                        Fto_admin.value = .r_message.Text
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_add_category.Text
                        End If
                    Else
                        If Fadd_kt IsNot Nothing Then
                            Fadd_kt.value = .r_link_url.Text
                        End If
                    End If
                Else
                    ' The default case: an image banner field gets r_banner_url.
                    Fbana_url.value = .r_banner_url.Text
                    If Fto_admin IsNot Nothing Then
                        ii = InStrRev(IE_Text, "Fto_admin")
                        If (ii - InStrRev(IE_Text, "リンクを設置したページのURL", ii)) < 450 Then
                            Fto_admin.value = .r_link_url.Text
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        ElseIf ((ii - InStrRev(IE_Text, "リンク", ii)) < 450 Or _
                                (InStrRev(IE_Text, "リンク") - ii < 550 And InStrRev(IE_Text, "リンク") - ii > 0) Or _
                                InStrRev(IE_Text, "リンクしていただけるページをご記入ください。") - ii > 0) Or _
                                (InStr(IE_Text, "相互リンクは登録に際しての必須条件です") > 0) Then
                            ' Besides the usual windows, the sentence is used when the page's last
                            ' リンクしていただけるページをご記入ください。 comes after Fto_admin, or when the page
                            ' states 相互リンクは登録に際しての必須条件です anywhere.
                            Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        Else
                            Fto_admin.value = .r_message.Text
                            If Fadd_kt IsNot Nothing Then
                                Fadd_kt.value = .r_add_category.Text
                            End If
                        End If
                    ElseIf Fadd_kt IsNot Nothing Then
                        ii = InStrRev(IE_Text, "Fadd_kt")
                        If (ii - InStrRev(IE_Text, "リンク", ii)) < 350 Then
                            Fadd_kt.value = .r_link_url.Text
                        End If
                    End If
                End If
            Else
                ' With no link-related field at all, Fadd_kt and Fto_admin are each judged by
                ' their own labels: Fadd_kt by リンク within 350 characters, Fto_admin by a label
                ' list for the bare address, then by a 400-character リンク window on either side or
                ' required-link phrases for the composed sentence.
                If Fadd_kt IsNot Nothing Then
                    ii = InStrRev(IE_Text, "Fadd_kt")
                    If (ii - InStrRev(IE_Text, "リンク", ii)) < 350 Then
                        Fadd_kt.value = .r_link_url.Text
                    Else
                        Fadd_kt.value = .r_add_category.Text
                    End If
                End If
                If Fto_admin IsNot Nothing Then
                    ii = InStrRev(IE_Text, "Fto_admin")
                    If ((ii - InStrRev(IE_Text, "リンクを設置したページのURL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "当サイトへリンクして頂いたURL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "相互リンクページURL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "リンクを貼ったページのURL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "当サイトへの相互リンク", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "当サイトへのリンク", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "相互リンクの掲載ページをご記入下さい", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "リンクしたＵＲＬ", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "当サイト掲載URL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "相互リンク設置URL", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "リンクのあるＵＲＬ", ii)) < 450 Or _
                        (ii - InStrRev(IE_Text, "リンクを貼っていただいたページ", ii)) < 450) Then
                        Fto_admin.value = .r_link_url.Text
                    ElseIf (ii - InStrRev(IE_Text, "リンク", ii)) < 400 Or _
                            (InStrRev(IE_Text, "リンク") - ii < 400 And InStrRev(IE_Text, "リンク") - ii > 0) Or _
                        InStr(IE_Text, "相互リンクが必須") > 0 Or _
                        InStr(IE_Text, "相互リンク専門") > 0 Or _
                        InStr(IE_Text, "相互リンクが条件") > 0 Or _
                        InStr(IE_Text, "リンクを設置後に") > 0 Then
                        Fto_admin.value = "相互リンクURLは「" & .r_link_url.Text & "」です。" & .r_message.Text
                    Else
                        Fto_admin.value = .r_message.Text
                    End If
                End If
            End If

            ' A preview element is set to off and unchecked, so a form offering a preview checkbox
            ' is left with it cleared.
            If preview IsNot Nothing Then
                preview.value = "off"
                preview.checked = False
            End If

        End With
    End Sub

    ''' <summary>
    ''' The connection is closed in case a handler left it open, and r_link_url gets back
    ''' wk_link_url, since IE_Navigated and Button3 overwrote it with a per-row page address while
    ''' this form was open.
    ''' </summary>
    Private Sub Regist_Exec_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        With Regist_info
            .oleConn.Close()
            .r_link_url.Text = .wk_link_url
        End With
    End Sub

    Private Sub Regist_Exec_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing after close frees the browser control and the grid together with the form.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Reloading passes through IE_Navigated again, so the text buffer restarts and the page is
    ''' refilled once it completes.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        IE.Navigate(CurrentURL.Text)
    End Sub

    ''' <summary>
    ''' Assigns a reciprocal page number from the current row onward. Regist_HTML opens with the
    ''' row's id and address and, as a default, the previous row's HTML_ID, or 1 for the first row;
    ''' afterwards row i's HTML_ID is copied to every later grid row and stored as fileid for each
    ''' database row whose id is at least this row's id, which matches the grid only when rows were
    ''' loaded in ascending id order.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim ii As Integer

        Regist_HTML.ID.Text = URL_List.Item("ID", i).Value
        Regist_HTML.URL.Text = URL_List.Item("URL", i).Value
        If i = 0 Then
            Regist_HTML.HTML_ID.Text = "1"
        Else
            Regist_HTML.HTML_ID.Text = URL_List.Item("HTML_ID", i - 1).Value
        End If
        ' ShowDialog blocks until Regist_HTML closes; the copying below uses whatever row i's
        ' HTML_ID cell holds at that moment.
        Regist_HTML.ShowDialog()

        For ii = i + 1 To URL_List.RowCount - 1
            URL_List.Item("HTML_ID", ii).Value = URL_List.Item("HTML_ID", i).Value
        Next

        With Regist_info
            .oleConn.ConnectionString = .sCS
            .oleConn.Open()
            .oleCmd.Connection = .oleConn
            .oleCmd.CommandText = "update url set fileid=" & CInt(URL_List.Item("HTML_ID", i).Value) & " where id >= " & CInt(URL_List.Item("ID", i).Value) & ";"
            Try
                .oleCmd.ExecuteNonQuery()
            Finally
                .oleConn.Close()
            End Try
            ' r_link_url is rebuilt exactly as IE_Navigated builds it, and the page is reloaded so
            ' the new address is filled in.
            .r_link_url.Text = HTML_Folder & "yomiseo" & Format(CInt(URL_List.Item("HTML_ID", i).Value), "000") & ".html"
        End With

        IE.Navigate(CurrentURL.Text)

    End Sub


End Class
