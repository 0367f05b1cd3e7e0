Imports YomiSEO.My

<TestFixture>
Public Class ActivateAndHtmlTests

    <TearDown>
    Public Sub Close()
        Harness.CloseAll()
    End Sub

    <Test>
    Public Sub ActivationDialog_EmptyOrRefusedKeyStoresNothing()
        Harness.NewDatabase()
        Dim info = Harness.OpenInfo()
        Dim tries As Integer = 0
        Harness.OnDialog = Sub(d)
                               Dim a = TryCast(d, YomiSEO.Regist_Activate)
                               ' Comparing Messages.Count with tries makes each step wait until
                               ' the previous click's message box has been seen and closed. The
                               ' first call tries an empty key, the second a real one, and the
                               ' third closes the dialog.
                               If a Is Nothing OrElse Harness.Messages.Count < tries Then Exit Sub
                               tries += 1
                               If tries = 1 Then
                                   a.key_code.Text = ""
                                   a.btn_regist.PerformClick()
                               ElseIf tries = 2 Then
                                   a.key_code.Text = "ABCD-1234"
                                   a.btn_regist.PerformClick()
                               Else
                                   a.Close()
                               End If
                           End Sub
        info.btn_activate.PerformClick()
        ' The empty key gives the prompt without any request, and the second key gives "Free",
        ' shown because it is not "Registerd".
        Assert.AreEqual({"ユーザ登録キーを入力してください。", "Free"}, Harness.Messages.ToArray())
        ' key_code still being null shows that the refused key wrote nothing to row 1.
        Assert.IsTrue(IsDBNull(Harness.Query("select key_code from activate where id=1")))
        Assert.IsTrue(info.btn_activate.Visible)
    End Sub

    <Test>
    Public Sub Load_WithAStoredKeyAsksTheCheckAndStaysUnactivatedWhenRefused()
        ' Builds ser exactly as b64Encode(GetSer) does, so the stored row matches this machine.
        Dim ser As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(Environment.MachineName))
        Harness.NewDatabase("update activate set key_code='ABCD-1234', ser='" & ser & "' where id=1;")
        Dim info = Harness.OpenInfo()
        ' The default Regist_Activate instance holding "Free" shows that opening Regist_info sent
        ' the stored key to the check.
        Assert.AreEqual("Free", MyProject.Forms.Regist_Activate.Return_Text)
        Assert.IsTrue(info.btn_activate.Visible)
        Assert.AreEqual("山田太郎", info.r_name.Text)
    End Sub

    <Test>
    Public Sub HtmlId_ChangesThePageNumberFromTheCurrentRowOn()
        Harness.NewDatabase("update url set url=(select url from url where id=1) where id=2;")
        Harness.OpenInfo().Button1.PerformClick()
        Dim f = MyProject.Forms.Regist_Exec
        f.Button1.PerformClick()
        ' Skipping row 0 moves the current row to index 1.
        Assert.AreEqual(1, f.i)
        Dim typed As New List(Of String)
        Harness.OnDialog = Sub(d)
                               Dim h = TryCast(d, YomiSEO.Regist_HTML)
                               ' Waits until the "abc" attempt's message has been collected before
                               ' typing again.
                               If h Is Nothing OrElse Harness.Messages.Count < typed.Count Then Exit Sub
                               If typed.Count = 0 Then Assert.AreEqual("1", h.HTML_ID.Text)
                               ' The first entry, "abc", must raise the numeric prompt, and the
                               ' second, "12", is accepted.
                               typed.Add(If(typed.Count = 0, "abc", "12"))
                               h.HTML_ID.Text = typed.Last()
                               h.Button1.PerformClick()
                           End Sub
        f.Button3.Visible = True
        f.Button3.PerformClick()
        Assert.AreEqual({"HTML IDは数字で入力してください。"}, Harness.Messages.ToArray())
        ' Worked case: with i = 1, row 0 keeps 1 while rows 1 to 3 all become 12.
        Assert.AreEqual({1, 12, 12, 12}, Enumerable.Range(0, 4).Select(Function(r) CInt(f.URL_List.Item("HTML_ID", r).Value)).ToArray())
        Assert.AreEqual(1L, Harness.Query("select fileid from url where id=1"))
        Assert.AreEqual(3L, Harness.Query("select count(*) from url where fileid=12 and id>=2"))
        ' The link name pads the number to three digits, so 12 gives yomiseo012.html.
        Assert.AreEqual("http://www.example.com/link/yomiseo012.html", MyProject.Forms.Regist_info.r_link_url.Text)
    End Sub
End Class
