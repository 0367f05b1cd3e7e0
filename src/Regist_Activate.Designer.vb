<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Regist_Activate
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.key_code = New System.Windows.Forms.TextBox()
        Me.btn_regist = New System.Windows.Forms.Button()
        Me.IE = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "ユーザ登録キー："
        '
        'key_code
        '
        Me.key_code.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.key_code.Location = New System.Drawing.Point(110, 12)
        Me.key_code.Name = "key_code"
        Me.key_code.Size = New System.Drawing.Size(260, 19)
        Me.key_code.TabIndex = 0
        '
        'btn_regist
        '
        Me.btn_regist.Location = New System.Drawing.Point(295, 40)
        Me.btn_regist.Name = "btn_regist"
        Me.btn_regist.Size = New System.Drawing.Size(75, 23)
        Me.btn_regist.TabIndex = 1
        Me.btn_regist.Text = "登録"
        '
        'IE
        '
        Me.IE.Location = New System.Drawing.Point(12, 40)
        Me.IE.Name = "IE"
        Me.IE.Size = New System.Drawing.Size(20, 20)
        Me.IE.Visible = False
        '
        'Regist_Activate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.btn_regist
        Me.ClientSize = New System.Drawing.Size(382, 75)
        Me.Controls.Add(Me.IE)
        Me.Controls.Add(Me.btn_regist)
        Me.Controls.Add(Me.key_code)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Regist_Activate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "YomiSEO ユーザ登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents key_code As System.Windows.Forms.TextBox
    Friend WithEvents btn_regist As System.Windows.Forms.Button
    Friend WithEvents IE As System.Windows.Forms.WebBrowser
End Class
