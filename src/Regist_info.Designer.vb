<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Regist_info
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Regist_info))
        Me.Label1 = New System.Windows.Forms.Label
        Me.r_name = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.r_mail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.r_pass1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.r_url = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.r_link_url = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.r_title = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.r_keyword = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.r_information = New System.Windows.Forms.TextBox
        Me.r_add_category = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.r_message = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.r_banner_url = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.btn_activate = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.r_pass2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(202, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "お名前（全角25文字以内）："
        '
        'r_name
        '
        Me.r_name.Location = New System.Drawing.Point(351, 10)
        Me.r_name.MaxLength = 25
        Me.r_name.Name = "r_name"
        Me.r_name.Size = New System.Drawing.Size(631, 19)
        Me.r_name.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(136, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "メールアドレス（半角英数字40文字以内）："
        '
        'r_mail
        '
        Me.r_mail.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_mail.Location = New System.Drawing.Point(351, 35)
        Me.r_mail.MaxLength = 40
        Me.r_mail.Name = "r_mail"
        Me.r_mail.Size = New System.Drawing.Size(631, 19)
        Me.r_mail.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "パスワード（半角英数字8文字以内）："
        '
        'r_pass1
        '
        Me.r_pass1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_pass1.Location = New System.Drawing.Point(351, 63)
        Me.r_pass1.MaxLength = 8
        Me.r_pass1.Name = "r_pass1"
        Me.r_pass1.Size = New System.Drawing.Size(631, 19)
        Me.r_pass1.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(100, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(245, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ホームページアドレス（半角英数字130文字以内）："
        '
        'r_url
        '
        Me.r_url.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_url.Location = New System.Drawing.Point(351, 123)
        Me.r_url.MaxLength = 130
        Me.r_url.Name = "r_url"
        Me.r_url.Size = New System.Drawing.Size(631, 19)
        Me.r_url.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(333, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "yomiseo.htmlを設置したフォルダのURL（半角英数字110文字以内）："
        '
        'r_link_url
        '
        Me.r_link_url.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_link_url.Location = New System.Drawing.Point(351, 154)
        Me.r_link_url.MaxLength = 110
        Me.r_link_url.Name = "r_link_url"
        Me.r_link_url.Size = New System.Drawing.Size(631, 19)
        Me.r_link_url.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(133, 219)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(212, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "ホームページのタイトル（全角25文字以内）："
        '
        'r_title
        '
        Me.r_title.Location = New System.Drawing.Point(351, 219)
        Me.r_title.MaxLength = 25
        Me.r_title.Name = "r_title"
        Me.r_title.Size = New System.Drawing.Size(631, 19)
        Me.r_title.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(88, 394)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(257, 12)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "キーワード（半角スペース区切り,全角30文字以内」）："
        '
        'r_keyword
        '
        Me.r_keyword.Location = New System.Drawing.Point(351, 391)
        Me.r_keyword.MaxLength = 30
        Me.r_keyword.Name = "r_keyword"
        Me.r_keyword.Size = New System.Drawing.Size(631, 19)
        Me.r_keyword.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(133, 428)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(212, 12)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "追加してほしいカテゴリ（全角50文字以内）："
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(124, 294)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(219, 12)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "ホームページの紹介文（全角100文字以内）："
        '
        'r_information
        '
        Me.r_information.Location = New System.Drawing.Point(351, 291)
        Me.r_information.MaxLength = 100
        Me.r_information.Multiline = True
        Me.r_information.Name = "r_information"
        Me.r_information.Size = New System.Drawing.Size(631, 84)
        Me.r_information.TabIndex = 17
        '
        'r_add_category
        '
        Me.r_add_category.Location = New System.Drawing.Point(351, 425)
        Me.r_add_category.MaxLength = 50
        Me.r_add_category.Name = "r_add_category"
        Me.r_add_category.Size = New System.Drawing.Size(631, 19)
        Me.r_add_category.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(129, 463)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(214, 12)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "管理人へのメッセージ（全角200文字以内）："
        '
        'r_message
        '
        Me.r_message.Location = New System.Drawing.Point(351, 460)
        Me.r_message.MaxLength = 200
        Me.r_message.Multiline = True
        Me.r_message.Name = "r_message"
        Me.r_message.Size = New System.Drawing.Size(631, 93)
        Me.r_message.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(95, 255)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(250, 12)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "タイトルバナーのURL（半角英数字130文字以内 ）："
        '
        'r_banner_url
        '
        Me.r_banner_url.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_banner_url.Location = New System.Drawing.Point(351, 255)
        Me.r_banner_url.MaxLength = 130
        Me.r_banner_url.Name = "r_banner_url"
        Me.r_banner_url.Size = New System.Drawing.Size(631, 19)
        Me.r_banner_url.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Red
        Me.Button1.Location = New System.Drawing.Point(805, 572)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(177, 41)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "検索エンジン登録開始"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Button2.Location = New System.Drawing.Point(644, 583)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 23)
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "登録状態のリセット"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btn_activate
        '
        Me.btn_activate.Location = New System.Drawing.Point(12, 583)
        Me.btn_activate.Name = "btn_activate"
        Me.btn_activate.Size = New System.Drawing.Size(82, 23)
        Me.btn_activate.TabIndex = 26
        Me.btn_activate.Text = "ユーザ登録"
        Me.btn_activate.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(349, 176)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(442, 12)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "※ 最後は""/""で終わらせ、ファイル名は入力しないでください。プログラム内で自動付加します。"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(349, 192)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(354, 12)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "※ またファイル名は変更せずに、全て同じフォルダにアップロードしてください。"
        '
        'r_pass2
        '
        Me.r_pass2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.r_pass2.Location = New System.Drawing.Point(351, 93)
        Me.r_pass2.MaxLength = 8
        Me.r_pass2.Name = "r_pass2"
        Me.r_pass2.Size = New System.Drawing.Size(631, 19)
        Me.r_pass2.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(123, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(222, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "パスワード（確認用,半角英数字8文字以内）："
        '
        'Regist_info
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 625)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btn_activate)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.r_banner_url)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.r_message)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.r_add_category)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.r_keyword)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.r_information)
        Me.Controls.Add(Me.r_title)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.r_link_url)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.r_url)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.r_pass2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.r_pass1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.r_mail)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.r_name)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Regist_info"
        Me.Text = "YomiSEO 登録情報入力"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents r_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents r_mail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents r_pass1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents r_url As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents r_link_url As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents r_title As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents r_keyword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents r_information As System.Windows.Forms.TextBox
    Friend WithEvents r_add_category As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents r_message As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents r_banner_url As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btn_activate As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents r_pass2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
