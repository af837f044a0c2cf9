<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseInfoForm
    Inherits System.Windows.Forms.Form

    'Form 은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    'Windows Form 디자이너에서는 이 프로시저를 사용하여 수정할 수 있습니다.
    'Windows Form 디자이너를 사용하여 이 프로시저를 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseInfoForm))
        Me.LblAppName = New System.Windows.Forms.Label()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.LblExpirationDateCnt = New System.Windows.Forms.Label()
        Me.AppNameTextBox = New System.Windows.Forms.TextBox()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.ExpirationDateTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.InfoTextBox = New System.Windows.Forms.TextBox()
        Me.AppStartButton = New System.Windows.Forms.Button()
        Me.LicenseReGetButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.MaintenanceEndDateTextBox = New System.Windows.Forms.TextBox()
        Me.LblMaintenanceEndDate = New System.Windows.Forms.Label()
        Me.TxtUsingUserName = New System.Windows.Forms.TextBox()
        Me.LblUsingUserName = New System.Windows.Forms.Label()
        Me.TxtExpirationDateCnt = New System.Windows.Forms.TextBox()
        Me.LblExpirationDateInfo = New System.Windows.Forms.Label()
        Me.LblMaintenanceEndDateInfo = New System.Windows.Forms.Label()
        Me.LblMaintenanceLimit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblAppName
        '
        Me.LblAppName.AutoSize = True
        Me.LblAppName.Location = New System.Drawing.Point(10, 34)
        Me.LblAppName.Name = "LblAppName"
        Me.LblAppName.Size = New System.Drawing.Size(98, 12)
        Me.LblAppName.TabIndex = 0
        Me.LblAppName.Text = "Application Name  :"
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(10, 9)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(46, 12)
        Me.NameLabel.TabIndex = 1
        Me.NameLabel.Text = "User ID  :"
        '
        'LblExpirationDateCnt
        '
        Me.LblExpirationDateCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblExpirationDateCnt.AutoSize = True
        Me.LblExpirationDateCnt.Location = New System.Drawing.Point(10, 83)
        Me.LblExpirationDateCnt.Name = "LblExpirationDateCnt"
        Me.LblExpirationDateCnt.Size = New System.Drawing.Size(98, 12)
        Me.LblExpirationDateCnt.TabIndex = 2
        Me.LblExpirationDateCnt.Text = "Expire Date Count  :"
        '
        'AppNameTextBox
        '
        Me.AppNameTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AppNameTextBox.Location = New System.Drawing.Point(114, 31)
        Me.AppNameTextBox.Name = "AppNameTextBox"
        Me.AppNameTextBox.ReadOnly = True
        Me.AppNameTextBox.Size = New System.Drawing.Size(254, 19)
        Me.AppNameTextBox.TabIndex = 0
        Me.AppNameTextBox.TabStop = False
        '
        'UserNameTextBox
        '
        Me.UserNameTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.UserNameTextBox.Location = New System.Drawing.Point(114, 6)
        Me.UserNameTextBox.Name = "UserNameTextBox"
        Me.UserNameTextBox.ReadOnly = True
        Me.UserNameTextBox.Size = New System.Drawing.Size(254, 19)
        Me.UserNameTextBox.TabIndex = 0
        Me.UserNameTextBox.TabStop = False
        '
        'ExpirationDateTextBox
        '
        Me.ExpirationDateTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExpirationDateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ExpirationDateTextBox.Location = New System.Drawing.Point(524, 80)
        Me.ExpirationDateTextBox.Name = "ExpirationDateTextBox"
        Me.ExpirationDateTextBox.ReadOnly = True
        Me.ExpirationDateTextBox.Size = New System.Drawing.Size(75, 19)
        Me.ExpirationDateTextBox.TabIndex = 0
        Me.ExpirationDateTextBox.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Info  :"
        '
        'InfoTextBox
        '
        Me.InfoTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InfoTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.InfoTextBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoTextBox.Location = New System.Drawing.Point(114, 105)
        Me.InfoTextBox.Multiline = True
        Me.InfoTextBox.Name = "InfoTextBox"
        Me.InfoTextBox.ReadOnly = True
        Me.InfoTextBox.Size = New System.Drawing.Size(489, 136)
        Me.InfoTextBox.TabIndex = 0
        Me.InfoTextBox.TabStop = False
        '
        'AppStartButton
        '
        Me.AppStartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AppStartButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AppStartButton.Location = New System.Drawing.Point(298, 247)
        Me.AppStartButton.Name = "AppStartButton"
        Me.AppStartButton.Size = New System.Drawing.Size(89, 32)
        Me.AppStartButton.TabIndex = 10
        Me.AppStartButton.Text = "Software &Start"
        Me.AppStartButton.UseVisualStyleBackColor = True
        '
        'LicenseReGetButton
        '
        Me.LicenseReGetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LicenseReGetButton.Location = New System.Drawing.Point(393, 247)
        Me.LicenseReGetButton.Name = "LicenseReGetButton"
        Me.LicenseReGetButton.Size = New System.Drawing.Size(125, 32)
        Me.LicenseReGetButton.TabIndex = 11
        Me.LicenseReGetButton.Text = "New License Get"
        Me.LicenseReGetButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(524, 247)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(76, 32)
        Me.CloseButton.TabIndex = 12
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'MaintenanceEndDateTextBox
        '
        Me.MaintenanceEndDateTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MaintenanceEndDateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaintenanceEndDateTextBox.Location = New System.Drawing.Point(114, 55)
        Me.MaintenanceEndDateTextBox.Name = "MaintenanceEndDateTextBox"
        Me.MaintenanceEndDateTextBox.ReadOnly = True
        Me.MaintenanceEndDateTextBox.Size = New System.Drawing.Size(123, 19)
        Me.MaintenanceEndDateTextBox.TabIndex = 13
        Me.MaintenanceEndDateTextBox.TabStop = False
        '
        'LblMaintenanceEndDate
        '
        Me.LblMaintenanceEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblMaintenanceEndDate.AutoSize = True
        Me.LblMaintenanceEndDate.Location = New System.Drawing.Point(10, 59)
        Me.LblMaintenanceEndDate.Name = "LblMaintenanceEndDate"
        Me.LblMaintenanceEndDate.Size = New System.Drawing.Size(77, 12)
        Me.LblMaintenanceEndDate.TabIndex = 14
        Me.LblMaintenanceEndDate.Text = "Maintenance :"
        '
        'TxtUsingUserName
        '
        Me.TxtUsingUserName.BackColor = System.Drawing.SystemColors.Control
        Me.TxtUsingUserName.Location = New System.Drawing.Point(436, 6)
        Me.TxtUsingUserName.Name = "TxtUsingUserName"
        Me.TxtUsingUserName.ReadOnly = True
        Me.TxtUsingUserName.Size = New System.Drawing.Size(163, 19)
        Me.TxtUsingUserName.TabIndex = 18
        Me.TxtUsingUserName.TabStop = False
        '
        'LblUsingUserName
        '
        Me.LblUsingUserName.AutoSize = True
        Me.LblUsingUserName.Location = New System.Drawing.Point(381, 9)
        Me.LblUsingUserName.Name = "LblUsingUserName"
        Me.LblUsingUserName.Size = New System.Drawing.Size(53, 12)
        Me.LblUsingUserName.TabIndex = 19
        Me.LblUsingUserName.Text = "Login id:"
        '
        'TxtExpirationDateCnt
        '
        Me.TxtExpirationDateCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtExpirationDateCnt.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpirationDateCnt.Location = New System.Drawing.Point(114, 80)
        Me.TxtExpirationDateCnt.Name = "TxtExpirationDateCnt"
        Me.TxtExpirationDateCnt.ReadOnly = True
        Me.TxtExpirationDateCnt.Size = New System.Drawing.Size(123, 19)
        Me.TxtExpirationDateCnt.TabIndex = 20
        Me.TxtExpirationDateCnt.TabStop = False
        '
        'LblExpirationDateInfo
        '
        Me.LblExpirationDateInfo.AutoSize = True
        Me.LblExpirationDateInfo.Location = New System.Drawing.Point(243, 83)
        Me.LblExpirationDateInfo.Name = "LblExpirationDateInfo"
        Me.LblExpirationDateInfo.Size = New System.Drawing.Size(267, 12)
        Me.LblExpirationDateInfo.TabIndex = 22
        Me.LblExpirationDateInfo.Text = "可以扩展到的使用時間更新日(到此時为止可以使用)|"
        '
        'LblMaintenanceEndDateInfo
        '
        Me.LblMaintenanceEndDateInfo.AutoSize = True
        Me.LblMaintenanceEndDateInfo.Location = New System.Drawing.Point(243, 59)
        Me.LblMaintenanceEndDateInfo.Name = "LblMaintenanceEndDateInfo"
        Me.LblMaintenanceEndDateInfo.Size = New System.Drawing.Size(337, 12)
        Me.LblMaintenanceEndDateInfo.TabIndex = 21
        Me.LblMaintenanceEndDateInfo.Text = "如果到限制日期，只有连续维护才能继续使用。(到此有效)"
        '
        'LblMaintenanceLimit
        '
        Me.LblMaintenanceLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblMaintenanceLimit.AutoSize = True
        Me.LblMaintenanceLimit.Font = New System.Drawing.Font("Gulim", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMaintenanceLimit.ForeColor = System.Drawing.Color.Blue
        Me.LblMaintenanceLimit.Location = New System.Drawing.Point(35, 254)
        Me.LblMaintenanceLimit.Name = "LblMaintenanceLimit"
        Me.LblMaintenanceLimit.Size = New System.Drawing.Size(215, 15)
        Me.LblMaintenanceLimit.TabIndex = 23
        Me.LblMaintenanceLimit.Text = "※当服务承载时间超过时无法使用。"
        '
        'LicenseInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 286)
        Me.Controls.Add(Me.LblMaintenanceLimit)
        Me.Controls.Add(Me.LblExpirationDateInfo)
        Me.Controls.Add(Me.LblMaintenanceEndDateInfo)
        Me.Controls.Add(Me.TxtExpirationDateCnt)
        Me.Controls.Add(Me.TxtUsingUserName)
        Me.Controls.Add(Me.LblUsingUserName)
        Me.Controls.Add(Me.MaintenanceEndDateTextBox)
        Me.Controls.Add(Me.LblMaintenanceEndDate)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.LicenseReGetButton)
        Me.Controls.Add(Me.AppStartButton)
        Me.Controls.Add(Me.InfoTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ExpirationDateTextBox)
        Me.Controls.Add(Me.UserNameTextBox)
        Me.Controls.Add(Me.AppNameTextBox)
        Me.Controls.Add(Me.LblExpirationDateCnt)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.LblAppName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "U004U02"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Using License Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblAppName As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents LblExpirationDateCnt As System.Windows.Forms.Label
    Friend WithEvents AppNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExpirationDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AppStartButton As System.Windows.Forms.Button
    Friend WithEvents LicenseReGetButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MaintenanceEndDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LblMaintenanceEndDate As System.Windows.Forms.Label
    Friend WithEvents TxtUsingUserName As System.Windows.Forms.TextBox
    Friend WithEvents LblUsingUserName As System.Windows.Forms.Label
    Friend WithEvents TxtExpirationDateCnt As System.Windows.Forms.TextBox
    Friend WithEvents LblExpirationDateInfo As System.Windows.Forms.Label
    Friend WithEvents LblMaintenanceEndDateInfo As System.Windows.Forms.Label
    Friend WithEvents LblMaintenanceLimit As System.Windows.Forms.Label

End Class
