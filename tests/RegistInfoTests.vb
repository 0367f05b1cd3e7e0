' Tests for the registration info form, driven through Harness against a fresh database whose
' regist_info row id=1 is read and written. The tests cover loading that row into the text boxes,
' saving through Button1 and then showing Regist_Exec, refusing the save with a message and focus
' on the offending box, and resetting every url status through Button2.
Imports YomiSEO.My

<TestFixture>
Public Class RegistInfoTests

    ''' <summary>
    ''' NUnit runs this after every test, including failed ones, so forms opened by one test do not
    ''' leak into the next.
    ''' </summary>
    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    <Test>
    Public Sub Load_ShowsTheSavedRegistration()
        ' Only name and message are overwritten, so the mail and link URL asserts read values from
        ' the database's default seed data.
        Harness.NewDatabase("update regist_info set r_name='佐藤', r_message='こんにちは' where id=1;")
        Dim f = Harness.OpenInfo()
        Assert.AreEqual("佐藤", f.r_name.Text)
        Assert.AreEqual("taro@example.com", f.r_mail.Text)
        Assert.AreEqual("http://www.example.com/link/", f.r_link_url.Text)
        Assert.AreEqual("こんにちは", f.r_message.Text)
        Assert.IsTrue(f.btn_activate.Visible)
    End Sub

    <Test>
    Public Sub Save_WritesAllFieldsAndOpensRegistExec()
        Harness.NewDatabase()
        Dim f = Harness.OpenInfo()
        ' boxes, values and columns are parallel arrays matched by index; for example, index 4
        ' pairs r_link_url with a URL ending in "/", which validation requires.
        Dim boxes = {f.r_name, f.r_mail, f.r_pass1, f.r_url, f.r_link_url, f.r_title, f.r_banner_url, f.r_information, f.r_keyword, f.r_add_category, f.r_message}
        Dim values = {"鈴木", "s@example.org", "pw", "http://s.example.org/", "http://s.example.org/l/", "鈴木の", "http://s.example.org/b.png", "紹介", "鍵", "分類", "伝言"}
        For n As Integer = 0 To boxes.Length - 1
            boxes(n).Text = values(n)
        Next
        f.r_pass2.Text = "other"
        f.Button1.PerformClick()
        Dim columns = {"r_name", "r_mail", "r_pass1", "r_url", "r_link_url", "r_title", "r_banner_url", "r_information", "r_keyword", "r_add_category", "r_message"}
        For n As Integer = 0 To columns.Length - 1
            ' The column name is passed as the failure message, so a mismatch reports which field
            ' was wrong.
            Assert.AreEqual(values(n), Harness.Query("select " & columns(n) & " from regist_info where id=1"), columns(n))
        Next
        ' The confirmation password is taken from the password box.
        Assert.AreEqual("pw", Harness.Query("select r_pass2 from regist_info where id=1"))
        Assert.IsTrue(MyProject.Forms.Regist_Exec.Visible)
    End Sub

    <Test>
    Public Sub Save_RefusesMissingOrMalformedFields()
        ' Each case is {control name, text to enter, expected first message}, and the two
        ' r_link_url cases separate an empty box from one without a trailing slash.
        Dim cases = New Object() {
            New Object() {"r_name", "", "お名前を入力してください。"},
            New Object() {"r_mail", "", "メールアドレスを入力してください。"},
            New Object() {"r_pass1", "", "パスワードを入力してください。"},
            New Object() {"r_url", "", "ホームページアドレスを入力してください。"},
            New Object() {"r_link_url", "", "yomiseo.htmlを設置したフォルダのURLを" & vbNewLine & "入力してください。"},
            New Object() {"r_link_url", "http://www.example.com/link", "yomiseo.htmlを設置したフォルダのURLは、" & vbNewLine & "/ で終わらせてください。"},
            New Object() {"r_title", "", "ホームページのタイトルを入力してください。"},
            New Object() {"r_information", "", "ホームページの紹介文を入力してください。"},
            New Object() {"r_keyword", "", "キーワードを入力してください。"}}
        For Each c As Object() In cases
            Harness.NewDatabase()
            Dim f = Harness.OpenInfo()
            ' The box is looked up by name in f.Controls, which only finds direct children of the
            ' form.
            Dim box = CType(f.Controls(CStr(c(0))), TextBox)
            box.Text = CStr(c(1))
            f.Button1.PerformClick()
            Harness.WaitFor(Function() Harness.Messages.Count > 0)
            Assert.AreEqual(c(2), Harness.Messages(0), CStr(c(0)))
            Assert.IsTrue(box.Focused, CStr(c(0)))
            ' An unchanged seeded r_name and a hidden Regist_Exec together show that the save
            ' stopped before writing.
            Assert.AreEqual("山田太郎", Harness.Query("select r_name from regist_info where id=1"))
            Assert.IsFalse(MyProject.Forms.Regist_Exec.Visible)
            Harness.CloseAll()
        Next
    End Sub

    <Test>
    Public Sub Reset_SetsEveryStatusBackToNotRegistered()
        ' Every url row gets a nonzero status, so any row the reset skips stays counted. count(*)
        ' comes back as Long, hence 0L.
        Harness.NewDatabase("update url set status=9;")
        Dim f = Harness.OpenInfo()
        f.Button2.PerformClick()
        Assert.AreEqual(0L, Harness.Query("select count(*) from url where status<>0"))
    End Sub
End Class
