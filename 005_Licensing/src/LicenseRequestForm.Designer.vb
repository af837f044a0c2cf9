<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseRequestForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseRequestForm))
        Me.LicenseRequestCodeTextBox = New System.Windows.Forms.TextBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.CodeMakeButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckedListBoxDataGridView = New System.Windows.Forms.DataGridView()
        Me.ChkSCSend = New System.Windows.Forms.CheckBox()
        Me.LblInfo2 = New System.Windows.Forms.Label()
        CType(Me.CheckedListBoxDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LicenseRequestCodeTextBox
        '
        Me.LicenseRequestCodeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LicenseRequestCodeTextBox.Location = New System.Drawing.Point(10, 178)
        Me.LicenseRequestCodeTextBox.Name = resources.GetString("LicenseRequestCodeTextBox.Name")
        Me.LicenseRequestCodeTextBox.ReadOnly = True
        Me.LicenseRequestCodeTextBox.Size = New System.Drawing.Size(383, 19)
        Me.LicenseRequestCodeTextBox.TabIndex = 0
        Me.LicenseRequestCodeTextBox.TabStop = False
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(317, 254)
        Me.CloseButton.Name = resources.GetString("CloseButton.Name")
        Me.CloseButton.Size = New System.Drawing.Size(76, 23)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = resources.GetString("CloseButton.Text")
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'CopyButton
        '
        Me.CopyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CopyButton.Location = New System.Drawing.Point(74, 151)
        Me.CopyButton.Name = resources.GetString("CopyButton.Name")
        Me.CopyButton.Size = New System.Drawing.Size(60, 21)
        Me.CopyButton.TabIndex = 2
        Me.CopyButton.Text = resources.GetString("CopyButton.Text")
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'CodeMakeButton
        '
        Me.CodeMakeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CodeMakeButton.Location = New System.Drawing.Point(10, 151)
        Me.CodeMakeButton.Name = resources.GetString("CodeMakeButton.Name")
        Me.CodeMakeButton.Size = New System.Drawing.Size(60, 21)
        Me.CodeMakeButton.TabIndex = 1
        Me.CodeMakeButton.Text = resources.GetString("CodeMakeButton.Text")
        Me.CodeMakeButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Name = resources.GetString("Label1.Name")
        Me.Label1.Size = New System.Drawing.Size(183, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'CheckedListBoxDataGridView
        '
        Me.CheckedListBoxDataGridView.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.CheckedListBoxDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CheckedListBoxDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CheckedListBoxDataGridView.Location = New System.Drawing.Point(12, 28)
        Me.CheckedListBoxDataGridView.Name = resources.GetString("CheckedListBoxDataGridView.Name")
        Me.CheckedListBoxDataGridView.RowTemplate.Height = 21
        Me.CheckedListBoxDataGridView.Size = New System.Drawing.Size(383, 116)
        Me.CheckedListBoxDataGridView.TabIndex = 0
        '
        'ChkSCSend
        '
        Me.ChkSCSend.AutoSize = True
        Me.ChkSCSend.Location = New System.Drawing.Point(14, 258)
        Me.ChkSCSend.Name = resources.GetString("ChkSCSend.Name")
        Me.ChkSCSend.Size = New System.Drawing.Size(187, 16)
        Me.ChkSCSend.TabIndex = 15
        Me.ChkSCSend.Text = resources.GetString("ChkSCSend.Text")
        Me.ChkSCSend.UseVisualStyleBackColor = True
        '
        'LblInfo2
        '
        Me.LblInfo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblInfo2.AutoSize = True
        Me.LblInfo2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblInfo2.ForeColor = System.Drawing.Color.Red
        Me.LblInfo2.Location = New System.Drawing.Point(12, 203)
        Me.LblInfo2.Name = resources.GetString("LblInfo2.Name")
        Me.LblInfo2.Size = New System.Drawing.Size(231, 48)
        Me.LblInfo2.TabIndex = 14
        Me.LblInfo2.Text = resources.GetString("LblInfo2.Text")
        '
        'LicenseRequestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 286)
        Me.Controls.Add(Me.ChkSCSend)
        Me.Controls.Add(Me.LblInfo2)
        Me.Controls.Add(Me.CheckedListBoxDataGridView)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CodeMakeButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.LicenseRequestCodeTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = resources.GetString("$this.Name")
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = resources.GetString("$this.Text")
        CType(Me.CheckedListBoxDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LicenseRequestCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents CodeMakeButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ChkSCSend As System.Windows.Forms.CheckBox
    Friend WithEvents LblInfo2 As System.Windows.Forms.Label

End Class
