Partial Class LicenseForm2
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseForm2))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.MainLiGetSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GetAppListDataGridView = New System.Windows.Forms.DataGridView()
        Me.GetUnCheck_Button = New System.Windows.Forms.Button()
        Me.GetAllCheck_Button = New System.Windows.Forms.Button()
        Me.GetApp_GroupBox = New System.Windows.Forms.GroupBox()
        Me.GetAppInfoSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.GetLicenseInfo_ListView = New System.Windows.Forms.ListView()
        Me.GetLicenseInfoLabel = New System.Windows.Forms.Label()
        Me.GetInfoPanel = New System.Windows.Forms.Panel()
        Me.GetInfoWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.GetInfoTextBox = New System.Windows.Forms.TextBox()
        Me.GetInfoLabel = New System.Windows.Forms.Label()
        Me.AppNameLabel = New System.Windows.Forms.Label()
        Me.LicenseGet_Button = New System.Windows.Forms.Button()
        Me.GetNewInfo_Button = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.MainLiRetSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ReturnAppListDataGridView = New System.Windows.Forms.DataGridView()
        Me.ReturnUnCheck_Button = New System.Windows.Forms.Button()
        Me.ReturnAllCheck_Button = New System.Windows.Forms.Button()
        Me.ReturnApp_GroupBox = New System.Windows.Forms.GroupBox()
        Me.RetAppInfoSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.RetLicenseInfo_ListView = New System.Windows.Forms.ListView()
        Me.ReturnLicenseInfoLabel = New System.Windows.Forms.Label()
        Me.ReturnInfoPanel = New System.Windows.Forms.Panel()
        Me.ReturnInfoWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.ReturnInfoTextBox = New System.Windows.Forms.TextBox()
        Me.ReturnInfoLabel = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ReturnCodeReDisp_Button = New System.Windows.Forms.Button()
        Me.LicenseRturn_Button = New System.Windows.Forms.Button()
        Me.ReturnNewInfo_Button = New System.Windows.Forms.Button()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.MainLiGetSplitContainer.Panel1.SuspendLayout()
        Me.MainLiGetSplitContainer.Panel2.SuspendLayout()
        Me.MainLiGetSplitContainer.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GetAppListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetApp_GroupBox.SuspendLayout()
        Me.GetAppInfoSplitContainer.Panel1.SuspendLayout()
        Me.GetAppInfoSplitContainer.Panel2.SuspendLayout()
        Me.GetAppInfoSplitContainer.SuspendLayout()
        Me.GetInfoPanel.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.MainLiRetSplitContainer.Panel1.SuspendLayout()
        Me.MainLiRetSplitContainer.Panel2.SuspendLayout()
        Me.MainLiRetSplitContainer.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ReturnAppListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReturnApp_GroupBox.SuspendLayout()
        Me.RetAppInfoSplitContainer.Panel1.SuspendLayout()
        Me.RetAppInfoSplitContainer.Panel2.SuspendLayout()
        Me.RetAppInfoSplitContainer.SuspendLayout()
        Me.ReturnInfoPanel.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(4, 9)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(690, 452)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.MainLiGetSplitContainer)
        Me.TabPage1.Controls.Add(Me.LicenseGet_Button)
        Me.TabPage1.Controls.Add(Me.GetNewInfo_Button)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(682, 426)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = ""
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'MainLiGetSplitContainer
        '
        Me.MainLiGetSplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainLiGetSplitContainer.Location = New System.Drawing.Point(0, 32)
        Me.MainLiGetSplitContainer.Name = "MainLiGetSplitContainer"
        Me.MainLiGetSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MainLiGetSplitContainer.Panel1
        '
        Me.MainLiGetSplitContainer.Panel1.Controls.Add(Me.GroupBox2)
        Me.MainLiGetSplitContainer.Panel1MinSize = 127
        '
        'MainLiGetSplitContainer.Panel2
        '
        Me.MainLiGetSplitContainer.Panel2.Controls.Add(Me.GetApp_GroupBox)
        Me.MainLiGetSplitContainer.Panel2MinSize = 87
        Me.MainLiGetSplitContainer.Size = New System.Drawing.Size(676, 395)
        Me.MainLiGetSplitContainer.SplitterDistance = 187
        Me.MainLiGetSplitContainer.TabIndex = 25
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GetAppListDataGridView)
        Me.GroupBox2.Controls.Add(Me.GetUnCheck_Button)
        Me.GroupBox2.Controls.Add(Me.GetAllCheck_Button)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(671, 183)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = ""
        '
        'GetAppListDataGridView
        '
        Me.GetAppListDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetAppListDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.GetAppListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GetAppListDataGridView.DefaultCellStyle = DataGridViewCellStyle21
        Me.GetAppListDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GetAppListDataGridView.Location = New System.Drawing.Point(8, 14)
        Me.GetAppListDataGridView.Name = "GetAppListDataGridView"
        Me.GetAppListDataGridView.RowTemplate.Height = 21
        Me.GetAppListDataGridView.Size = New System.Drawing.Size(595, 163)
        Me.GetAppListDataGridView.StandardTab = True
        Me.GetAppListDataGridView.TabIndex = 12
        '
        'GetUnCheck_Button
        '
        Me.GetUnCheck_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetUnCheck_Button.Location = New System.Drawing.Point(609, 65)
        Me.GetUnCheck_Button.Name = "GetUnCheck_Button"
        Me.GetUnCheck_Button.Size = New System.Drawing.Size(54, 41)
        Me.GetUnCheck_Button.TabIndex = 14
        Me.GetUnCheck_Button.Text = "全て外す"
        Me.GetUnCheck_Button.UseVisualStyleBackColor = True
        '
        'GetAllCheck_Button
        '
        Me.GetAllCheck_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetAllCheck_Button.Location = New System.Drawing.Point(609, 18)
        Me.GetAllCheck_Button.Name = "GetAllCheck_Button"
        Me.GetAllCheck_Button.Size = New System.Drawing.Size(54, 41)
        Me.GetAllCheck_Button.TabIndex = 13
        Me.GetAllCheck_Button.Text = "全て選択"
        Me.GetAllCheck_Button.UseVisualStyleBackColor = True
        '
        'GetApp_GroupBox
        '
        Me.GetApp_GroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetApp_GroupBox.Controls.Add(Me.GetAppInfoSplitContainer)
        Me.GetApp_GroupBox.Controls.Add(Me.AppNameLabel)
        Me.GetApp_GroupBox.Location = New System.Drawing.Point(5, 2)
        Me.GetApp_GroupBox.Name = "GetApp_GroupBox"
        Me.GetApp_GroupBox.Size = New System.Drawing.Size(671, 196)
        Me.GetApp_GroupBox.TabIndex = 19
        Me.GetApp_GroupBox.TabStop = False
        Me.GetApp_GroupBox.Text = "M1)対象アプリを選択"
        '
        'GetAppInfoSplitContainer
        '
        Me.GetAppInfoSplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetAppInfoSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.GetAppInfoSplitContainer.Location = New System.Drawing.Point(8, 15)
        Me.GetAppInfoSplitContainer.Name = "GetAppInfoSplitContainer"
        '
        'GetAppInfoSplitContainer.Panel1
        '
        Me.GetAppInfoSplitContainer.Panel1.Controls.Add(Me.GetLicenseInfo_ListView)
        Me.GetAppInfoSplitContainer.Panel1.Controls.Add(Me.GetLicenseInfoLabel)
        Me.GetAppInfoSplitContainer.Panel1MinSize = 125
        '
        'GetAppInfoSplitContainer.Panel2
        '
        Me.GetAppInfoSplitContainer.Panel2.Controls.Add(Me.GetInfoPanel)
        Me.GetAppInfoSplitContainer.Panel2.Controls.Add(Me.GetInfoTextBox)
        Me.GetAppInfoSplitContainer.Panel2.Controls.Add(Me.GetInfoLabel)
        Me.GetAppInfoSplitContainer.Panel2MinSize = 125
        Me.GetAppInfoSplitContainer.Size = New System.Drawing.Size(657, 175)
        Me.GetAppInfoSplitContainer.SplitterDistance = 125
        Me.GetAppInfoSplitContainer.TabIndex = 16
        '
        'GetLicenseInfo_ListView
        '
        Me.GetLicenseInfo_ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLicenseInfo_ListView.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GetLicenseInfo_ListView.Location = New System.Drawing.Point(0, 15)
        Me.GetLicenseInfo_ListView.Name = "GetLicenseInfo_ListView"
        Me.GetLicenseInfo_ListView.Size = New System.Drawing.Size(125, 160)
        Me.GetLicenseInfo_ListView.TabIndex = 16
        Me.GetLicenseInfo_ListView.TabStop = False
        Me.GetLicenseInfo_ListView.UseCompatibleStateImageBehavior = False
        Me.GetLicenseInfo_ListView.View = System.Windows.Forms.View.Details
        '
        'GetLicenseInfoLabel
        '
        Me.GetLicenseInfoLabel.AutoSize = True
        Me.GetLicenseInfoLabel.Location = New System.Drawing.Point(-2, 0)
        Me.GetLicenseInfoLabel.Name = "GetLicenseInfoLabel"
        Me.GetLicenseInfoLabel.Size = New System.Drawing.Size(74, 12)
        Me.GetLicenseInfoLabel.TabIndex = 15
        Me.GetLicenseInfoLabel.Text = "ライセンス一覧"
        '
        'GetInfoPanel
        '
        Me.GetInfoPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetInfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GetInfoPanel.Controls.Add(Me.GetInfoWebBrowser)
        Me.GetInfoPanel.Location = New System.Drawing.Point(0, 15)
        Me.GetInfoPanel.Name = "GetInfoPanel"
        Me.GetInfoPanel.Size = New System.Drawing.Size(529, 160)
        Me.GetInfoPanel.TabIndex = 18
        '
        'GetInfoWebBrowser
        '
        Me.GetInfoWebBrowser.AllowWebBrowserDrop = False
        Me.GetInfoWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetInfoWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.GetInfoWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.GetInfoWebBrowser.Name = "GetInfoWebBrowser"
        Me.GetInfoWebBrowser.Size = New System.Drawing.Size(525, 156)
        Me.GetInfoWebBrowser.TabIndex = 0
        '
        'GetInfoTextBox
        '
        Me.GetInfoTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetInfoTextBox.BackColor = System.Drawing.Color.AliceBlue
        Me.GetInfoTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GetInfoTextBox.Location = New System.Drawing.Point(0, 15)
        Me.GetInfoTextBox.Multiline = True
        Me.GetInfoTextBox.Name = "GetInfoTextBox"
        Me.GetInfoTextBox.ReadOnly = True
        Me.GetInfoTextBox.Size = New System.Drawing.Size(528, 160)
        Me.GetInfoTextBox.TabIndex = 17
        Me.GetInfoTextBox.TabStop = False
        Me.GetInfoTextBox.Visible = False
        '
        'GetInfoLabel
        '
        Me.GetInfoLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetInfoLabel.AutoSize = True
        Me.GetInfoLabel.Location = New System.Drawing.Point(-1, 0)
        Me.GetInfoLabel.Name = "GetInfoLabel"
        Me.GetInfoLabel.Size = New System.Drawing.Size(45, 12)
        Me.GetInfoLabel.TabIndex = 16
        Me.GetInfoLabel.Text = "情報表示"
        '
        'AppNameLabel
        '
        Me.AppNameLabel.AutoSize = True
        Me.AppNameLabel.Location = New System.Drawing.Point(6, 15)
        Me.AppNameLabel.Name = "AppNameLabel"
        Me.AppNameLabel.Size = New System.Drawing.Size(0, 12)
        Me.AppNameLabel.TabIndex = 0
        '
        'LicenseGet_Button
        '
        Me.LicenseGet_Button.Location = New System.Drawing.Point(6, 6)
        Me.LicenseGet_Button.Name = "LicenseGet_Button"
        Me.LicenseGet_Button.Size = New System.Drawing.Size(118, 23)
        Me.LicenseGet_Button.TabIndex = 10
        Me.LicenseGet_Button.Text = "ライセンスの取得(&G)"
        Me.LicenseGet_Button.UseVisualStyleBackColor = True
        '
        'GetNewInfo_Button
        '
        Me.GetNewInfo_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetNewInfo_Button.Location = New System.Drawing.Point(596, 6)
        Me.GetNewInfo_Button.Name = "GetNewInfo_Button"
        Me.GetNewInfo_Button.Size = New System.Drawing.Size(74, 23)
        Me.GetNewInfo_Button.TabIndex = 11
        Me.GetNewInfo_Button.Text = "情報更新(&F)"
        Me.GetNewInfo_Button.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.MainLiRetSplitContainer)
        Me.TabPage2.Controls.Add(Me.ReturnCodeReDisp_Button)
        Me.TabPage2.Controls.Add(Me.LicenseRturn_Button)
        Me.TabPage2.Controls.Add(Me.ReturnNewInfo_Button)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(682, 426)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = ""
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'MainLiRetSplitContainer
        '
        Me.MainLiRetSplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainLiRetSplitContainer.Location = New System.Drawing.Point(0, 32)
        Me.MainLiRetSplitContainer.Name = "MainLiRetSplitContainer"
        Me.MainLiRetSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MainLiRetSplitContainer.Panel1
        '
        Me.MainLiRetSplitContainer.Panel1.Controls.Add(Me.GroupBox3)
        Me.MainLiRetSplitContainer.Panel1MinSize = 127
        '
        'MainLiRetSplitContainer.Panel2
        '
        Me.MainLiRetSplitContainer.Panel2.Controls.Add(Me.ReturnApp_GroupBox)
        Me.MainLiRetSplitContainer.Panel2MinSize = 87
        Me.MainLiRetSplitContainer.Size = New System.Drawing.Size(676, 395)
        Me.MainLiRetSplitContainer.SplitterDistance = 187
        Me.MainLiRetSplitContainer.TabIndex = 30
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.ReturnAppListDataGridView)
        Me.GroupBox3.Controls.Add(Me.ReturnUnCheck_Button)
        Me.GroupBox3.Controls.Add(Me.ReturnAllCheck_Button)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(671, 183)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = ""
        '
        'ReturnAppListDataGridView
        '
        Me.ReturnAppListDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ReturnAppListDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.ReturnAppListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ReturnAppListDataGridView.DefaultCellStyle = DataGridViewCellStyle23
        Me.ReturnAppListDataGridView.Location = New System.Drawing.Point(8, 14)
        Me.ReturnAppListDataGridView.Name = "ReturnAppListDataGridView"
        Me.ReturnAppListDataGridView.RowTemplate.Height = 21
        Me.ReturnAppListDataGridView.Size = New System.Drawing.Size(595, 163)
        Me.ReturnAppListDataGridView.StandardTab = True
        Me.ReturnAppListDataGridView.TabIndex = 23
        '
        'ReturnUnCheck_Button
        '
        Me.ReturnUnCheck_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnUnCheck_Button.Location = New System.Drawing.Point(609, 65)
        Me.ReturnUnCheck_Button.Name = "ReturnUnCheck_Button"
        Me.ReturnUnCheck_Button.Size = New System.Drawing.Size(54, 41)
        Me.ReturnUnCheck_Button.TabIndex = 25
        Me.ReturnUnCheck_Button.Text = "全て外す"
        Me.ReturnUnCheck_Button.UseVisualStyleBackColor = True
        '
        'ReturnAllCheck_Button
        '
        Me.ReturnAllCheck_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnAllCheck_Button.Location = New System.Drawing.Point(609, 18)
        Me.ReturnAllCheck_Button.Name = "ReturnAllCheck_Button"
        Me.ReturnAllCheck_Button.Size = New System.Drawing.Size(54, 41)
        Me.ReturnAllCheck_Button.TabIndex = 24
        Me.ReturnAllCheck_Button.Text = "全て選択"
        Me.ReturnAllCheck_Button.UseVisualStyleBackColor = True
        '
        'ReturnApp_GroupBox
        '
        Me.ReturnApp_GroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnApp_GroupBox.Controls.Add(Me.RetAppInfoSplitContainer)
        Me.ReturnApp_GroupBox.Controls.Add(Me.Label9)
        Me.ReturnApp_GroupBox.Location = New System.Drawing.Point(5, 2)
        Me.ReturnApp_GroupBox.Name = "ReturnApp_GroupBox"
        Me.ReturnApp_GroupBox.Size = New System.Drawing.Size(671, 196)
        Me.ReturnApp_GroupBox.TabIndex = 26
        Me.ReturnApp_GroupBox.TabStop = False
        Me.ReturnApp_GroupBox.Text = "M1)対象アプリを選択"
        '
        'RetAppInfoSplitContainer
        '
        Me.RetAppInfoSplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetAppInfoSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.RetAppInfoSplitContainer.Location = New System.Drawing.Point(8, 15)
        Me.RetAppInfoSplitContainer.Name = "RetAppInfoSplitContainer"
        '
        'RetAppInfoSplitContainer.Panel1
        '
        Me.RetAppInfoSplitContainer.Panel1.Controls.Add(Me.RetLicenseInfo_ListView)
        Me.RetAppInfoSplitContainer.Panel1.Controls.Add(Me.ReturnLicenseInfoLabel)
        Me.RetAppInfoSplitContainer.Panel1MinSize = 125
        '
        'RetAppInfoSplitContainer.Panel2
        '
        Me.RetAppInfoSplitContainer.Panel2.Controls.Add(Me.ReturnInfoPanel)
        Me.RetAppInfoSplitContainer.Panel2.Controls.Add(Me.ReturnInfoTextBox)
        Me.RetAppInfoSplitContainer.Panel2.Controls.Add(Me.ReturnInfoLabel)
        Me.RetAppInfoSplitContainer.Panel2MinSize = 125
        Me.RetAppInfoSplitContainer.Size = New System.Drawing.Size(657, 175)
        Me.RetAppInfoSplitContainer.SplitterDistance = 125
        Me.RetAppInfoSplitContainer.TabIndex = 16
        '
        'RetLicenseInfo_ListView
        '
        Me.RetLicenseInfo_ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetLicenseInfo_ListView.Font = New System.Drawing.Font("Meiryoke_UIGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RetLicenseInfo_ListView.Location = New System.Drawing.Point(0, 15)
        Me.RetLicenseInfo_ListView.Name = "RetLicenseInfo_ListView"
        Me.RetLicenseInfo_ListView.Size = New System.Drawing.Size(125, 160)
        Me.RetLicenseInfo_ListView.TabIndex = 15
        Me.RetLicenseInfo_ListView.TabStop = False
        Me.RetLicenseInfo_ListView.UseCompatibleStateImageBehavior = False
        Me.RetLicenseInfo_ListView.View = System.Windows.Forms.View.Details
        '
        'ReturnLicenseInfoLabel
        '
        Me.ReturnLicenseInfoLabel.AutoSize = True
        Me.ReturnLicenseInfoLabel.Location = New System.Drawing.Point(-2, 0)
        Me.ReturnLicenseInfoLabel.Name = "ReturnLicenseInfoLabel"
        Me.ReturnLicenseInfoLabel.Size = New System.Drawing.Size(74, 12)
        Me.ReturnLicenseInfoLabel.TabIndex = 16
        Me.ReturnLicenseInfoLabel.Text = "ライセンス一覧"
        '
        'ReturnInfoPanel
        '
        Me.ReturnInfoPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnInfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ReturnInfoPanel.Controls.Add(Me.ReturnInfoWebBrowser)
        Me.ReturnInfoPanel.Location = New System.Drawing.Point(0, 15)
        Me.ReturnInfoPanel.Name = "ReturnInfoPanel"
        Me.ReturnInfoPanel.Size = New System.Drawing.Size(530, 160)
        Me.ReturnInfoPanel.TabIndex = 18
        '
        'ReturnInfoWebBrowser
        '
        Me.ReturnInfoWebBrowser.AllowWebBrowserDrop = False
        Me.ReturnInfoWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReturnInfoWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ReturnInfoWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ReturnInfoWebBrowser.Name = "ReturnInfoWebBrowser"
        Me.ReturnInfoWebBrowser.Size = New System.Drawing.Size(526, 156)
        Me.ReturnInfoWebBrowser.TabIndex = 0
        '
        'ReturnInfoTextBox
        '
        Me.ReturnInfoTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnInfoTextBox.BackColor = System.Drawing.Color.AliceBlue
        Me.ReturnInfoTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReturnInfoTextBox.Location = New System.Drawing.Point(0, 15)
        Me.ReturnInfoTextBox.Multiline = True
        Me.ReturnInfoTextBox.Name = "ReturnInfoTextBox"
        Me.ReturnInfoTextBox.ReadOnly = True
        Me.ReturnInfoTextBox.Size = New System.Drawing.Size(528, 160)
        Me.ReturnInfoTextBox.TabIndex = 17
        Me.ReturnInfoTextBox.TabStop = False
        Me.ReturnInfoTextBox.Visible = False
        '
        'ReturnInfoLabel
        '
        Me.ReturnInfoLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnInfoLabel.AutoSize = True
        Me.ReturnInfoLabel.Location = New System.Drawing.Point(-1, 0)
        Me.ReturnInfoLabel.Name = "ReturnInfoLabel"
        Me.ReturnInfoLabel.Size = New System.Drawing.Size(45, 12)
        Me.ReturnInfoLabel.TabIndex = 16
        Me.ReturnInfoLabel.Text = "情報表示"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 12)
        Me.Label9.TabIndex = 0
        '
        'ReturnCodeReDisp_Button
        '
        Me.ReturnCodeReDisp_Button.Location = New System.Drawing.Point(130, 6)
        Me.ReturnCodeReDisp_Button.Name = "ReturnCodeReDisp_Button"
        Me.ReturnCodeReDisp_Button.Size = New System.Drawing.Size(110, 23)
        Me.ReturnCodeReDisp_Button.TabIndex = 21
        Me.ReturnCodeReDisp_Button.Text = "戻りコード再表示(&R)"
        Me.ReturnCodeReDisp_Button.UseVisualStyleBackColor = True
        '
        'LicenseRturn_Button
        '
        Me.LicenseRturn_Button.Location = New System.Drawing.Point(6, 6)
        Me.LicenseRturn_Button.Name = "LicenseRturn_Button"
        Me.LicenseRturn_Button.Size = New System.Drawing.Size(118, 23)
        Me.LicenseRturn_Button.TabIndex = 20
        Me.LicenseRturn_Button.Text = "ライセンスの返却(&R)"
        Me.LicenseRturn_Button.UseVisualStyleBackColor = True
        '
        'ReturnNewInfo_Button
        '
        Me.ReturnNewInfo_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReturnNewInfo_Button.Location = New System.Drawing.Point(596, 6)
        Me.ReturnNewInfo_Button.Name = "ReturnNewInfo_Button"
        Me.ReturnNewInfo_Button.Size = New System.Drawing.Size(74, 23)
        Me.ReturnNewInfo_Button.TabIndex = 22
        Me.ReturnNewInfo_Button.Text = "情報更新(&F)"
        Me.ReturnNewInfo_Button.UseVisualStyleBackColor = True
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.AutoSize = True
        Me.NameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NameLabel.Location = New System.Drawing.Point(533, 7)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(159, 14)
        Me.NameLabel.TabIndex = 17
        Me.NameLabel.Text = "【】"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(8, 18)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(422, 122)
        Me.DataGridView1.TabIndex = 22
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(436, 60)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(54, 42)
        Me.Button3.TabIndex = 21
        Me.Button3.Text = "全て外す"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(436, 18)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(54, 41)
        Me.Button4.TabIndex = 20
        Me.Button4.Text = "全て選択"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(8, 30)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(183, 116)
        Me.ListView2.TabIndex = 14
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.AliceBlue
        Me.TextBox2.Location = New System.Drawing.Point(200, 30)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(290, 116)
        Me.TextBox2.TabIndex = 13
        Me.TextBox2.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(198, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "情報表示"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "データベース一覧"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(0, 12)
        Me.Label6.TabIndex = 0
        '
        'LicenseForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 467)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(705, 500)
        Me.Name = "LicenseForm2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UserLicenseSystem"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.MainLiGetSplitContainer.Panel1.ResumeLayout(False)
        Me.MainLiGetSplitContainer.Panel2.ResumeLayout(False)
        Me.MainLiGetSplitContainer.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.GetAppListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetApp_GroupBox.ResumeLayout(False)
        Me.GetApp_GroupBox.PerformLayout()
        Me.GetAppInfoSplitContainer.Panel1.ResumeLayout(False)
        Me.GetAppInfoSplitContainer.Panel1.PerformLayout()
        Me.GetAppInfoSplitContainer.Panel2.ResumeLayout(False)
        Me.GetAppInfoSplitContainer.Panel2.PerformLayout()
        Me.GetAppInfoSplitContainer.ResumeLayout(False)
        Me.GetInfoPanel.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.MainLiRetSplitContainer.Panel1.ResumeLayout(False)
        Me.MainLiRetSplitContainer.Panel2.ResumeLayout(False)
        Me.MainLiRetSplitContainer.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.ReturnAppListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReturnApp_GroupBox.ResumeLayout(False)
        Me.ReturnApp_GroupBox.PerformLayout()
        Me.RetAppInfoSplitContainer.Panel1.ResumeLayout(False)
        Me.RetAppInfoSplitContainer.Panel1.PerformLayout()
        Me.RetAppInfoSplitContainer.Panel2.ResumeLayout(False)
        Me.RetAppInfoSplitContainer.Panel2.PerformLayout()
        Me.RetAppInfoSplitContainer.ResumeLayout(False)
        Me.ReturnInfoPanel.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
