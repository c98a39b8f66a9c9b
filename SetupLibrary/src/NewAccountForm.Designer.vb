Namespace SetupLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewAccountForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewAccountForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxAddr = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxPass = New System.Windows.Forms.TextBox
        Me.TextBoxPassR = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBoxFamily = New System.Windows.Forms.TextBox
        Me.TextBoxFamilyKana = New System.Windows.Forms.TextBox
        Me.TextBoxFirstName = New System.Windows.Forms.TextBox
        Me.TextBoxFirstNameKana = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.RadioButtonTrial = New System.Windows.Forms.RadioButton
        Me.RadioButtonNormal = New System.Windows.Forms.RadioButton
        Me.GroupBoxCost = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBoxCost.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBoxAddr
        '
        Me.TextBoxAddr.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxAddr, "TextBoxAddr")
        Me.TextBoxAddr.Name = "TextBoxAddr"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TextBoxPass
        '
        Me.TextBoxPass.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxPass, "TextBoxPass")
        Me.TextBoxPass.Name = "TextBoxPass"
        '
        'TextBoxPassR
        '
        Me.TextBoxPassR.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxPassR, "TextBoxPassR")
        Me.TextBoxPassR.Name = "TextBoxPassR"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TextBoxFamily
        '
        Me.TextBoxFamily.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxFamily, "TextBoxFamily")
        Me.TextBoxFamily.Name = "TextBoxFamily"
        '
        'TextBoxFamilyKana
        '
        Me.TextBoxFamilyKana.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxFamilyKana, "TextBoxFamilyKana")
        Me.TextBoxFamilyKana.Name = "TextBoxFamilyKana"
        '
        'TextBoxFirstName
        '
        Me.TextBoxFirstName.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxFirstName, "TextBoxFirstName")
        Me.TextBoxFirstName.Name = "TextBoxFirstName"
        '
        'TextBoxFirstNameKana
        '
        Me.TextBoxFirstNameKana.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBoxFirstNameKana, "TextBoxFirstNameKana")
        Me.TextBoxFirstNameKana.Name = "TextBoxFirstNameKana"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label11.Name = "Label11"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label13.Name = "Label13"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        '
        'RadioButtonTrial
        '
        resources.ApplyResources(Me.RadioButtonTrial, "RadioButtonTrial")
        Me.RadioButtonTrial.Name = "RadioButtonTrial"
        Me.RadioButtonTrial.UseVisualStyleBackColor = True
        '
        'RadioButtonNormal
        '
        resources.ApplyResources(Me.RadioButtonNormal, "RadioButtonNormal")
        Me.RadioButtonNormal.Checked = True
        Me.RadioButtonNormal.Name = "RadioButtonNormal"
        Me.RadioButtonNormal.TabStop = True
        Me.RadioButtonNormal.UseVisualStyleBackColor = True
        '
        'GroupBoxCost
        '
        Me.GroupBoxCost.Controls.Add(Me.Label4)
        Me.GroupBoxCost.Controls.Add(Me.Label5)
        Me.GroupBoxCost.Controls.Add(Me.Label6)
        Me.GroupBoxCost.Controls.Add(Me.Label7)
        Me.GroupBoxCost.Controls.Add(Me.TextBoxFamily)
        Me.GroupBoxCost.Controls.Add(Me.Label14)
        Me.GroupBoxCost.Controls.Add(Me.TextBoxFamilyKana)
        Me.GroupBoxCost.Controls.Add(Me.Label13)
        Me.GroupBoxCost.Controls.Add(Me.TextBoxFirstName)
        Me.GroupBoxCost.Controls.Add(Me.Label12)
        Me.GroupBoxCost.Controls.Add(Me.TextBoxFirstNameKana)
        Me.GroupBoxCost.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBoxCost, "GroupBoxCost")
        Me.GroupBoxCost.Name = "GroupBoxCost"
        Me.GroupBoxCost.TabStop = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label12.Name = "Label12"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label14.Name = "Label14"
        '
        'NewAccountForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.GroupBoxCost)
        Me.Controls.Add(Me.RadioButtonNormal)
        Me.Controls.Add(Me.RadioButtonTrial)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBoxPassR)
        Me.Controls.Add(Me.TextBoxPass)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxAddr)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "NewAccountForm"
        Me.GroupBoxCost.ResumeLayout(False)
        Me.GroupBoxCost.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAddr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPass As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPassR As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFamily As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFamilyKana As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFirstName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFirstNameKana As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButtonTrial As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonNormal As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxCost As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
End Namespace
