<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Regist_Exec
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Regist_Exec))
        Me.URL_List = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.URL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status_Disp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status_Code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HTML_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IE = New System.Windows.Forms.WebBrowser()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CurrentURL = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        CType(Me.URL_List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'URL_List
        '
        Me.URL_List.AllowUserToAddRows = False
        Me.URL_List.AllowUserToDeleteRows = False
        Me.URL_List.AllowUserToResizeColumns = False
        Me.URL_List.AllowUserToResizeRows = False
        Me.URL_List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.URL_List.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.URL_List.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.URL_List.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.URL, Me.Status_Disp, Me.Status_Code, Me.HTML_ID})
        Me.URL_List.Location = New System.Drawing.Point(2, 30)
        Me.URL_List.MultiSelect = False
        Me.URL_List.Name = "URL_List"
        Me.URL_List.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.URL_List.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.URL_List.RowHeadersVisible = False
        Me.URL_List.RowTemplate.Height = 21
        Me.URL_List.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.URL_List.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.URL_List.Size = New System.Drawing.Size(330, 698)
        Me.URL_List.TabIndex = 0
        '
        'ID
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N0"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.ID.DefaultCellStyle = DataGridViewCellStyle2
        Me.ID.Frozen = True
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ID.Width = 40
        '
        'URL
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.URL.DefaultCellStyle = DataGridViewCellStyle3
        Me.URL.Frozen = True
        Me.URL.HeaderText = "登録先URL"
        Me.URL.Name = "URL"
        Me.URL.ReadOnly = True
        Me.URL.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.URL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.URL.Width = 200
        '
        'Status_Disp
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Status_Disp.DefaultCellStyle = DataGridViewCellStyle5
        Me.Status_Disp.HeaderText = "状態"
        Me.Status_Disp.Name = "Status_Disp"
        Me.Status_Disp.ReadOnly = True
        Me.Status_Disp.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Status_Disp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status_Disp.Width = 70
        '
        'Status_Code
        '
        Me.Status_Code.HeaderText = "status"
        Me.Status_Code.Name = "Status_Code"
        Me.Status_Code.ReadOnly = True
        Me.Status_Code.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status_Code.Visible = False
        '
        'HTML_ID
        '
        Me.HTML_ID.HeaderText = "HTML_ID"
        Me.HTML_ID.Name = "HTML_ID"
        Me.HTML_ID.ReadOnly = True
        Me.HTML_ID.Visible = False
        '
        'IE
        '
        Me.IE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IE.Location = New System.Drawing.Point(334, 30)
        Me.IE.MinimumSize = New System.Drawing.Size(20, 20)
        Me.IE.Name = "IE"
        Me.IE.Size = New System.Drawing.Size(677, 697)
        Me.IE.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(2, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "スキップする"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CurrentURL
        '
        Me.CurrentURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentURL.Location = New System.Drawing.Point(334, 5)
        Me.CurrentURL.Name = "CurrentURL"
        Me.CurrentURL.ReadOnly = True
        Me.CurrentURL.Size = New System.Drawing.Size(607, 19)
        Me.CurrentURL.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(947, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(49, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "再読込"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(93, 1)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(92, 23)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "HTML ID 登録"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Regist_Exec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CurrentURL)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.IE)
        Me.Controls.Add(Me.URL_List)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Regist_Exec"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "YomiSEO 検索エンジン登録"
        CType(Me.URL_List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents URL_List As System.Windows.Forms.DataGridView
    Friend WithEvents IE As System.Windows.Forms.WebBrowser
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CurrentURL As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents URL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status_Disp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status_Code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HTML_ID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
