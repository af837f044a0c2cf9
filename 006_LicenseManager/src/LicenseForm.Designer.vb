<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseForm))
        Me.LicenseCode_TextBox = New System.Windows.Forms.TextBox
        Me.LblLicenseCode = New System.Windows.Forms.Label
        Me.CloseButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.LicenseRequestCode_Button = New System.Windows.Forms.Button
        Me.LblInfo1 = New System.Windows.Forms.Label
        Me.LblInfo2 = New System.Windows.Forms.Label
        Me.LicenseGetButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LicenseCode_TextBox
        '
        Me.LicenseCode_TextBox.Location = New System.Drawing.Point(14, 110)
        Me.LicenseCode_TextBox.Name = StringTable.TextAt2914Length38()
        Me.LicenseCode_TextBox.Size = New System.Drawing.Size(424, 19)
        Me.LicenseCode_TextBox.TabIndex = 2
        '
        'LblLicenseCode
        '
        Me.LblLicenseCode.AutoSize = True
        Me.LblLicenseCode.Location = New System.Drawing.Point(12, 90)
        Me.LblLicenseCode.Name = StringTable.TextAt2262Length28()
        Me.LblLicenseCode.Size = New System.Drawing.Size(77, 12)
        Me.LblLicenseCode.TabIndex = 1
        Me.LblLicenseCode.Text = StringTable.TextAt560Length16()
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(362, 145)
        Me.CloseButton.Name = StringTable.CloseButtonNameText()
        Me.CloseButton.Size = New System.Drawing.Size(76, 32)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = StringTable.TextAt1000Length6()
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(134, 145)
        Me.OkButton.Name = StringTable.TextAt984Length16()
        Me.OkButton.Size = New System.Drawing.Size(56, 32)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = StringTable.TextAt624Length8()
        Me.OkButton.UseVisualStyleBackColor = True
        Me.OkButton.Visible = False
        '
        'LicenseRequestCode_Button
        '
        Me.LicenseRequestCode_Button.Location = New System.Drawing.Point(196, 145)
        Me.LicenseRequestCode_Button.Name = StringTable.TextAt10834Length50()
        Me.LicenseRequestCode_Button.Size = New System.Drawing.Size(128, 32)
        Me.LicenseRequestCode_Button.TabIndex = 1
        Me.LicenseRequestCode_Button.Text = StringTable.TextAt3634Length26()
        Me.LicenseRequestCode_Button.UseVisualStyleBackColor = True
        Me.LicenseRequestCode_Button.Visible = False
        '
        'LblInfo1
        '
        Me.LblInfo1.AutoSize = True
        Me.LblInfo1.Location = New System.Drawing.Point(345, 9)
        Me.LblInfo1.Name = StringTable.TextAt15400Length16()
        Me.LblInfo1.Size = New System.Drawing.Size(399, 36)
        Me.LblInfo1.TabIndex = 9
        Me.LblInfo1.Text = StringTable.TextAt12784Length224()
        Me.LblInfo1.Visible = False
        '
        'LblInfo2
        '
        Me.LblInfo2.AutoSize = True
        Me.LblInfo2.Location = New System.Drawing.Point(14, 9)
        Me.LblInfo2.Name = StringTable.TextAt10358Length16()
        Me.LblInfo2.Size = New System.Drawing.Size(364, 60)
        Me.LblInfo2.TabIndex = 10
        Me.LblInfo2.Text = StringTable.TextAt9832Length270()
        '
        'LicenseGetButton
        '
        Me.LicenseGetButton.Location = New System.Drawing.Point(14, 145)
        Me.LicenseGetButton.Name = StringTable.TextAt5398Length32()
        Me.LicenseGetButton.Size = New System.Drawing.Size(91, 32)
        Me.LicenseGetButton.TabIndex = 11
        Me.LicenseGetButton.Text = StringTable.LicenseGetButtonText()
        Me.LicenseGetButton.UseVisualStyleBackColor = True
        '
        'LicenseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 192)
        Me.Controls.Add(Me.LicenseGetButton)
        Me.Controls.Add(Me.LblInfo2)
        Me.Controls.Add(Me.LblInfo1)
        Me.Controls.Add(Me.LicenseRequestCode_Button)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.LblLicenseCode)
        Me.Controls.Add(Me.LicenseCode_TextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject(StringTable.IconResourceKey()), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = StringTable.TextAt4448Length30()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.FormTitleText()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LicenseCode_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents LblLicenseCode As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents LicenseRequestCode_Button As System.Windows.Forms.Button
    Friend WithEvents LblInfo1 As System.Windows.Forms.Label
    Friend WithEvents LblInfo2 As System.Windows.Forms.Label
    Friend WithEvents LicenseGetButton As System.Windows.Forms.Button
End Class
