<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseReturnInfoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseReturnInfoForm))
        Me.LblInfo1 = New System.Windows.Forms.Label()
        Me.LicenseReturnInfo_TextBox = New System.Windows.Forms.TextBox()
        Me.LblInfo2 = New System.Windows.Forms.Label()
        Me.Close_Button = New System.Windows.Forms.Button()
        Me.Copy_Button = New System.Windows.Forms.Button()
        Me.ChkSCSend = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LblInfo1
        '
        Me.LblInfo1.AutoSize = True
        Me.LblInfo1.Location = New System.Drawing.Point(12, 9)
        Me.LblInfo1.Name = "LblInfo1"
        Me.LblInfo1.Size = New System.Drawing.Size(212, 12)
        Me.LblInfo1.TabIndex = 0
        Me.LblInfo1.Text = "ライセンス情報返信用テキストを下記の通り要求された。"
        '
        'LicenseReturnInfo_TextBox
        '
        Me.LicenseReturnInfo_TextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LicenseReturnInfo_TextBox.Location = New System.Drawing.Point(12, 24)
        Me.LicenseReturnInfo_TextBox.Multiline = True
        Me.LicenseReturnInfo_TextBox.Name = "LicenseReturnInfo_TextBox"
        Me.LicenseReturnInfo_TextBox.ReadOnly = True
        Me.LicenseReturnInfo_TextBox.Size = New System.Drawing.Size(380, 198)
        Me.LicenseReturnInfo_TextBox.TabIndex = 1
        '
        'LblInfo2
        '
        Me.LblInfo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblInfo2.AutoSize = True
        Me.LblInfo2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblInfo2.ForeColor = System.Drawing.Color.Red
        Me.LblInfo2.Location = New System.Drawing.Point(12, 225)
        Me.LblInfo2.Name = "LblInfo2"
        Me.LblInfo2.Size = New System.Drawing.Size(246, 60)
        Me.LblInfo2.TabIndex = 2
        Me.LblInfo2.Text = "「開発者へ情報を送信する」にチェックが入っていない場合は、elrodex（zensabex@nifty.com）" &
    "に情報送信をお願いします。"
        '
        'Close_Button
        '
        Me.Close_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_Button.Location = New System.Drawing.Point(305, 312)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(87, 29)
        Me.Close_Button.TabIndex = 3
        Me.Close_Button.Text = "閉じる(&C)"
        Me.Close_Button.UseVisualStyleBackColor = True
        '
        'Copy_Button
        '
        Me.Copy_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Copy_Button.Location = New System.Drawing.Point(12, 312)
        Me.Copy_Button.Name = "Copy_Button"
        Me.Copy_Button.Size = New System.Drawing.Size(87, 29)
        Me.Copy_Button.TabIndex = 4
        Me.Copy_Button.Text = "コピー(&M)"
        Me.Copy_Button.UseVisualStyleBackColor = True
        '
        'ChkSCSend
        '
        Me.ChkSCSend.AutoSize = True
        Me.ChkSCSend.Location = New System.Drawing.Point(14, 290)
        Me.ChkSCSend.Name = "ChkSCSend"
        Me.ChkSCSend.Size = New System.Drawing.Size(165, 16)
        Me.ChkSCSend.TabIndex = 5
        Me.ChkSCSend.Text = "開発者へ情報を送信する(&O)"
        Me.ChkSCSend.UseVisualStyleBackColor = True
        '
        'LicenseReturnInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 348)
        Me.Controls.Add(Me.ChkSCSend)
        Me.Controls.Add(Me.Copy_Button)
        Me.Controls.Add(Me.Close_Button)
        Me.Controls.Add(Me.LblInfo2)
        Me.Controls.Add(Me.LicenseReturnInfo_TextBox)
        Me.Controls.Add(Me.LblInfo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "LicenseReturnInfoForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "新たな試用モードへ移行"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents LblInfo2 As Label
    Friend WithEvents Close_Button As Button
    Friend WithEvents Copy_Button As Button
    Public WithEvents LicenseReturnInfo_TextBox As TextBox
    Public WithEvents LblInfo1 As Label
    Public WithEvents ChkSCSend As CheckBox
End Class
