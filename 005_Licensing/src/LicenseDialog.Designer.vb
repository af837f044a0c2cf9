<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseDialog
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseDialog))
		Me.LicenseCode_TextBox = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.CloseButton = New System.Windows.Forms.Button()
		Me.OkButton = New System.Windows.Forms.Button()
		Me.LicenseRequestCode_Button = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'LicenseCode_TextBox
		'
		Me.LicenseCode_TextBox.Location = New System.Drawing.Point(16, 123)
		Me.LicenseCode_TextBox.Name = "LicenseCode_TextBox"
		Me.LicenseCode_TextBox.Size = New System.Drawing.Size(392, 19)
		Me.LicenseCode_TextBox.TabIndex = 2
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(14, 103)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(77, 12)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "ライセンスコード:"
		'
		'CloseButton
		'
		Me.CloseButton.Location = New System.Drawing.Point(332, 158)
		Me.CloseButton.Name = "CloseButton"
		Me.CloseButton.Size = New System.Drawing.Size(76, 32)
		Me.CloseButton.TabIndex = 4
		Me.CloseButton.Text = "キャンセル"
		Me.CloseButton.UseVisualStyleBackColor = True
		'
		'OkButton
		'
		Me.OkButton.Location = New System.Drawing.Point(17, 158)
		Me.OkButton.Name = "OkButton"
		Me.OkButton.Size = New System.Drawing.Size(80, 32)
		Me.OkButton.TabIndex = 3
		Me.OkButton.Text = "OK"
		Me.OkButton.UseVisualStyleBackColor = True
		'
		'LicenseRequestCode_Button
		'
		Me.LicenseRequestCode_Button.Location = New System.Drawing.Point(16, 52)
		Me.LicenseRequestCode_Button.Name = "LicenseRequestCode_Button"
		Me.LicenseRequestCode_Button.Size = New System.Drawing.Size(135, 23)
		Me.LicenseRequestCode_Button.TabIndex = 1
		Me.LicenseRequestCode_Button.Text = "ライセンス要求書生成"
		Me.LicenseRequestCode_Button.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(14, 9)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(399, 36)
		Me.Label2.TabIndex = 9
		Me.Label2.Text = "ライセンスコードの申請はこのバージョンの配布ＵＲＬから申請できます。" &
    "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「ライセンス要求書生成」ボタンを押すと、要求書が保存されます。" &
    "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ライセンスコードを入力後「OK」ボタンを押してください。"
		'
		'OptionsDialog
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(421, 202)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.LicenseRequestCode_Button)
		Me.Controls.Add(Me.CloseButton)
		Me.Controls.Add(Me.OkButton)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.LicenseCode_TextBox)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "OptionsDialog"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "設定"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents LicenseCode_TextBox As Windows.Forms.TextBox
	Friend WithEvents Label1 As Windows.Forms.Label
	Friend WithEvents CloseButton As Windows.Forms.Button
	Friend WithEvents OkButton As Windows.Forms.Button
	Friend WithEvents LicenseRequestCode_Button As Windows.Forms.Button
	Friend WithEvents Label2 As Windows.Forms.Label
End Class
