Imports YomiSEO.My

<TestFixture>
Public Class RegistExecTests

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    ' Saves the registration as the user does, which opens Regist_Exec on the first waiting row.
    Private Shared Function Start() As YomiSEO.Regist_Exec
        Harness.OpenInfo().Button1.PerformClick()
        Return MyProject.Forms.Regist_Exec
    End Function

    Private Shared Function Field(ByVal f As YomiSEO.Regist_Exec, ByVal id As String) As mshtml.HTMLInputElement
        ' Returns Nothing until a page holding that id has loaded, so the waits check for Nothing
        ' first.
        Return CType(f.IE.Document.DomDocument, mshtml.HTMLDocument).getElementById(id)
    End Function

    Private Shared Function Status(ByVal id As Integer) As Long
        Return CLng(Harness.Query("select status from url where id=" & id))
    End Function

    <Test>
    Public Sub Open_ListsTheAddressesAndOpensTheFirstWaitingRow()
        ' Ids 5 to 35 are added as skipped copies of row 1, giving 35 rows, of which the
        ' unactivated list keeps ids 1 to 31.
        Dim more As New List(Of String) From {"update url set status=5 where id=1;"}
        For id As Integer = 5 To 35
            more.Add("insert into url (id, url, status, fileid) select " & id & ", url, 5, 1 from url where id=1;")
        Next
        Harness.NewDatabase(more.ToArray())
        Dim f = Start()
        ' Unactivated, the list ends with the first row whose id is past 30.
        Assert.AreEqual(31, f.URL_List.RowCount)
        Assert.AreEqual("http://dir-a.yomiseo.test/form.html", f.URL_List.Item("URL", 0).Value)
        Assert.AreEqual("http://dir-d.yomiseo.test/other.html", f.URL_List.Item("URL", 3).Value)
        Assert.AreEqual("スキップした", f.URL_List.Item("Status_Disp", 0).Value)
        ' Row 0 is skipped, so the first waiting row is index 1.
        Assert.AreEqual("http://dir-b.yomiseo.test/done.html", f.CurrentURL.Text)
    End Sub

    <Test>
    Public Sub FormPage_IsFilledFromTheRegistration()
        ' fileid 7 is what makes Linkurl end in yomiseo007.html below.
        Harness.NewDatabase("update url set fileid=7 where id=1;")
        Dim f = Start()
        Harness.WaitFor(Function() Field(f, "Fname") IsNot Nothing AndAlso Field(f, "Fname").value <> "")
        Assert.AreEqual("山田太郎", Field(f, "Fname").value)
        Assert.AreEqual("taro@example.com", Field(f, "Femail").value)
        Assert.AreEqual("pass1234", Field(f, "Fpass2").value)
        Assert.AreEqual("http://www.example.com/", Field(f, "Furl").value)
        Assert.AreEqual("山田の趣味のページです。", Field(f, "Fsyoukai").value)
        Assert.AreEqual("趣味 日記", Field(f, "Fkey").value)
        Assert.AreEqual("http://www.example.com/link/yomiseo007.html", Field(f, "Linkurl").value)
        Assert.AreEqual("日記", Field(f, "Fadd_kt").value)
        Assert.AreEqual("よろしくお願いします。", Field(f, "Fto_admin").value)
        Assert.IsTrue(Field(f, "Fsougo").checked)
        ' Filling the form alone leaves row 1 at its sample status of 0.
        Assert.AreEqual(0L, Status(1))
        ' A page without Fto_admin is still filled to its end, where the preview box is cleared.
        Dim page As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "pages", "form.html")
        Dim original As Byte() = IO.File.ReadAllBytes(page)
        Try
            ' The three variants differ only in the field that follows the 700-character
            ' paragraph.
            For Each html In {"リンク <input id=""link"">", "携帯用 <input id=""Furl2"">", "画像 <input id=""Furl2"">"}
                IO.File.WriteAllText(page, "<html><body><input id=""Furl""><p>" & New String("x"c, 700) & "</p>" & html & "<input type=""checkbox"" id=""preview"" checked></body></html>")
                ' Closing first makes Start open a new Regist_Exec that loads the rewritten page.
                Harness.CloseAll()
                f = Start()
                Harness.WaitFor(Function() Field(f, "preview") IsNot Nothing AndAlso Not Field(f, "preview").checked, 10)
            Next
        Finally
            ' Runs even when a wait fails, so later tests see the original page.
            IO.File.WriteAllBytes(page, original)
        End Try
    End Sub

    <Test>
    Public Sub ResultPages_AreRecordedRowByRowUntilTheCompletionMessage()
        ' With row 1 skipped, the run starts at row 2 and goes on through row 4.
        Harness.NewDatabase("update url set status=5 where id=1;")
        Dim f = Start()
        Harness.WaitFor(Function() Harness.Messages.Contains("登録完了！！"), 30)
        ' Worked mapping: status 9 shows 登録済み, 3 shows 登録禁止 and 1 shows 登録先不明.
        Assert.AreEqual({9L, 3L, 1L}, {Status(2), Status(3), Status(4)})
        Assert.AreEqual({"登録済み", "登録禁止", "登録先不明"}, {f.URL_List.Item("Status_Disp", 1).Value, f.URL_List.Item("Status_Disp", 2).Value, f.URL_List.Item("Status_Disp", 3).Value})
    End Sub

    ' The first phrase in the rule's order decides; some phrases leave the row unrecorded.
    <Test>
    Public Sub ResultPage_FirstMatchingPhraseDecidesTheStatus()
        Dim page As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "pages", "other.html")
        Dim original As Byte() = IO.File.ReadAllBytes(page)
        ' For example, 二重登録エラー together with Page Not Found gives 2, while Page Not Found with
        ' Error gives 1. A value of 0 means row 4 kept its status, i.e. was left unrecorded.
        Dim cases As New Dictionary(Of String, Long) From {
            {"メール送信失敗 認証用パスエラー", 9L}, {"認証用パスエラー 新規登録完了", 0L}, {"新規登録完了 認証用メール", 9L},
            {"二重登録エラー Page Not Found", 2L}, {"Page Not Found Error", 1L}, {"Internal Server Error", 4L}, {"タイムアウト", 0L}}
        Try
            For Each c In cases
                IO.File.WriteAllText(page, "<html><body>" & c.Key & "</body></html>")
                ' Skipping rows 1 to 3 makes the run open row 4, which is other.html, straight
                ' away.
                Harness.NewDatabase("update url set status=5 where id<4;")
                Dim f = Start()
                ' Reads the private IE_Text field by reflection, and prefixing "" turns Nothing
                ' into an empty string.
                Harness.WaitFor(Function() ("" & f.GetType().GetField("IE_Text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).Contains(c.Key))
                Assert.AreEqual(c.Value, Status(4), c.Key)
                ' A message starting 認証用メール must appear exactly when the page text contains that
                ' phrase.
                Assert.AreEqual(c.Key.Contains("認証用メール"), Harness.Messages.Exists(Function(m) m.StartsWith("認証用メール")), c.Key)
                Harness.CloseAll()
            Next
        Finally
            IO.File.WriteAllBytes(page, original)
        End Try
    End Sub

    <Test>
    Public Sub Skip_RowClick_Reload_AndClose()
        ' Giving row 2 row 1's URL puts the form page on both of the first two rows, so after the
        ' skip the next row can still be filled.
        Harness.NewDatabase("update url set url=(select url from url where id=1) where id=2;")
        Dim f = Start()
        Harness.WaitFor(Function() Field(f, "Fname") IsNot Nothing AndAlso Field(f, "Fname").value <> "")
        f.Button1.PerformClick()
        Assert.AreEqual(5L, Status(1))
        Assert.AreEqual("スキップした", f.URL_List.Item("Status_Disp", 0).Value)
        Assert.AreEqual(1, f.i)
        ' A click on a row opens that row.
        f.URL_List.CurrentCell = f.URL_List.Item("URL", 3)
        ' Sets CurrentCell and then calls the private handler by reflection, as a real click would
        ' do both.
        f.GetType().GetMethod("URL_List_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.URL_List, New DataGridViewCellEventArgs(1, 3)})
        Assert.AreEqual(3, f.i)
        Assert.AreEqual("http://dir-d.yomiseo.test/other.html", f.CurrentURL.Text)
        ' Index 3 is id 4, whose other.html page records status 1.
        Harness.WaitFor(Function() Status(4) = 1)
        ' Reload fills the page again.
        f.URL_List.CurrentCell = f.URL_List.Item("URL", 1)
        f.GetType().GetMethod("URL_List_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.URL_List, New DataGridViewCellEventArgs(1, 1)})
        Harness.WaitFor(Function() Field(f, "Fname") IsNot Nothing AndAlso Field(f, "Fname").value <> "")
        Field(f, "Fname").value = "changed"
        ' Button2 reloads the page, so the changed name is refilled from the registration.
        f.Button2.PerformClick()
        Harness.WaitFor(Function() Field(f, "Fname").value = "山田太郎")
        ' Closing puts the saved link folder back.
        Assert.AreEqual("http://www.example.com/link/yomiseo001.html", MyProject.Forms.Regist_info.r_link_url.Text)
        ' Before closing, the link shows fileid 1 as yomiseo001.html, and closing returns it to
        ' the bare link folder.
        f.Close()
        Assert.AreEqual("http://www.example.com/link/", MyProject.Forms.Regist_info.r_link_url.Text)
    End Sub
End Class
