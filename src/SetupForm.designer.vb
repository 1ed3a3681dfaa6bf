<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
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
        Me.groupboxConnectivity = New System.Windows.Forms.GroupBox()
        Me.textSQLPassword = New System.Windows.Forms.TextBox()
        Me.textSQLUserName = New System.Windows.Forms.TextBox()
        Me.checkUseSQLAuthentication = New System.Windows.Forms.CheckBox()
        Me.labSQLPassword = New System.Windows.Forms.Label()
        Me.labSQLAuthentication = New System.Windows.Forms.Label()
        Me.btnTestSQL = New System.Windows.Forms.Button()
        Me.textBoxDatabaseNo = New System.Windows.Forms.TextBox()
        Me.labelDatabaseNo = New System.Windows.Forms.Label()
        Me.btnTestFE = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.textBoxDatabase = New System.Windows.Forms.TextBox()
        Me.labelDatabase = New System.Windows.Forms.Label()
        Me.textBoxDatabaseInstance = New System.Windows.Forms.TextBox()
        Me.labelFEPassword = New System.Windows.Forms.Label()
        Me.labelFEUsername = New System.Windows.Forms.Label()
        Me.textBoxFEPassword = New System.Windows.Forms.TextBox()
        Me.textBoxFEUsername = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUIAccount = New System.Windows.Forms.TextBox()
        Me.txtFEIN = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtWageLimit = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkLimitApplies = New System.Windows.Forms.CheckBox()
        Me.groupBoxNonTaxable = New System.Windows.Forms.GroupBox()
        Me.textNT8 = New System.Windows.Forms.TextBox()
        Me.textNT7 = New System.Windows.Forms.TextBox()
        Me.textNT6 = New System.Windows.Forms.TextBox()
        Me.textNT5 = New System.Windows.Forms.TextBox()
        Me.textNT4 = New System.Windows.Forms.TextBox()
        Me.textNT3 = New System.Windows.Forms.TextBox()
        Me.textNT2 = New System.Windows.Forms.TextBox()
        Me.textNT1 = New System.Windows.Forms.TextBox()
        Me.groupboxConnectivity.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.groupBoxNonTaxable.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupboxConnectivity
        '
        Me.groupboxConnectivity.Controls.Add(Me.textSQLPassword)
        Me.groupboxConnectivity.Controls.Add(Me.textSQLUserName)
        Me.groupboxConnectivity.Controls.Add(Me.checkUseSQLAuthentication)
        Me.groupboxConnectivity.Controls.Add(Me.labSQLPassword)
        Me.groupboxConnectivity.Controls.Add(Me.labSQLAuthentication)
        Me.groupboxConnectivity.Controls.Add(Me.btnTestSQL)
        Me.groupboxConnectivity.Controls.Add(Me.textBoxDatabaseNo)
        Me.groupboxConnectivity.Controls.Add(Me.labelDatabaseNo)
        Me.groupboxConnectivity.Controls.Add(Me.btnTestFE)
        Me.groupboxConnectivity.Controls.Add(Me.Label20)
        Me.groupboxConnectivity.Controls.Add(Me.textBoxDatabase)
        Me.groupboxConnectivity.Controls.Add(Me.labelDatabase)
        Me.groupboxConnectivity.Controls.Add(Me.textBoxDatabaseInstance)
        Me.groupboxConnectivity.Controls.Add(Me.labelFEPassword)
        Me.groupboxConnectivity.Controls.Add(Me.labelFEUsername)
        Me.groupboxConnectivity.Controls.Add(Me.textBoxFEPassword)
        Me.groupboxConnectivity.Controls.Add(Me.textBoxFEUsername)
        Me.groupboxConnectivity.Location = New System.Drawing.Point(12, 12)
        Me.groupboxConnectivity.Name = "groupboxConnectivity"
        Me.groupboxConnectivity.Size = New System.Drawing.Size(450, 186)
        Me.groupboxConnectivity.TabIndex = 1
        Me.groupboxConnectivity.TabStop = False
        Me.groupboxConnectivity.Text = "Connectivity"
        '
        'textSQLPassword
        '
        Me.textSQLPassword.Location = New System.Drawing.Point(256, 155)
        Me.textSQLPassword.Name = "textSQLPassword"
        Me.textSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textSQLPassword.Size = New System.Drawing.Size(122, 20)
        Me.textSQLPassword.TabIndex = 72
        Me.textSQLPassword.Visible = False
        '
        'textSQLUserName
        '
        Me.textSQLUserName.Location = New System.Drawing.Point(87, 155)
        Me.textSQLUserName.Name = "textSQLUserName"
        Me.textSQLUserName.Size = New System.Drawing.Size(100, 20)
        Me.textSQLUserName.TabIndex = 71
        Me.textSQLUserName.Visible = False
        '
        'checkUseSQLAuthentication
        '
        Me.checkUseSQLAuthentication.AutoSize = True
        Me.checkUseSQLAuthentication.Location = New System.Drawing.Point(15, 134)
        Me.checkUseSQLAuthentication.Name = "checkUseSQLAuthentication"
        Me.checkUseSQLAuthentication.Size = New System.Drawing.Size(140, 17)
        Me.checkUseSQLAuthentication.TabIndex = 70
        Me.checkUseSQLAuthentication.Text = "Use SQL Authentication"
        Me.checkUseSQLAuthentication.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.checkUseSQLAuthentication.UseVisualStyleBackColor = True
        '
        'labSQLPassword
        '
        Me.labSQLPassword.AutoSize = True
        Me.labSQLPassword.Location = New System.Drawing.Point(194, 158)
        Me.labSQLPassword.Name = "labSQLPassword"
        Me.labSQLPassword.Size = New System.Drawing.Size(56, 13)
        Me.labSQLPassword.TabIndex = 69
        Me.labSQLPassword.Text = "Password:"
        Me.labSQLPassword.Visible = False
        '
        'labSQLAuthentication
        '
        Me.labSQLAuthentication.AutoSize = True
        Me.labSQLAuthentication.Location = New System.Drawing.Point(25, 158)
        Me.labSQLAuthentication.Name = "labSQLAuthentication"
        Me.labSQLAuthentication.Size = New System.Drawing.Size(58, 13)
        Me.labSQLAuthentication.TabIndex = 68
        Me.labSQLAuthentication.Text = "Username:"
        Me.labSQLAuthentication.Visible = False
        '
        'btnTestSQL
        '
        Me.btnTestSQL.Location = New System.Drawing.Point(362, 83)
        Me.btnTestSQL.Name = "btnTestSQL"
        Me.btnTestSQL.Size = New System.Drawing.Size(75, 23)
        Me.btnTestSQL.TabIndex = 10
        Me.btnTestSQL.Text = "Test"
        Me.btnTestSQL.UseVisualStyleBackColor = True
        '
        'textBoxDatabaseNo
        '
        Me.textBoxDatabaseNo.Location = New System.Drawing.Point(403, 42)
        Me.textBoxDatabaseNo.MaxLength = 1
        Me.textBoxDatabaseNo.Name = "textBoxDatabaseNo"
        Me.textBoxDatabaseNo.Size = New System.Drawing.Size(26, 20)
        Me.textBoxDatabaseNo.TabIndex = 9
        '
        'labelDatabaseNo
        '
        Me.labelDatabaseNo.AutoSize = True
        Me.labelDatabaseNo.Location = New System.Drawing.Point(324, 45)
        Me.labelDatabaseNo.Name = "labelDatabaseNo"
        Me.labelDatabaseNo.Size = New System.Drawing.Size(73, 13)
        Me.labelDatabaseNo.TabIndex = 8
        Me.labelDatabaseNo.Text = "Database No:"
        '
        'btnTestFE
        '
        Me.btnTestFE.Location = New System.Drawing.Point(362, 13)
        Me.btnTestFE.Name = "btnTestFE"
        Me.btnTestFE.Size = New System.Drawing.Size(75, 23)
        Me.btnTestFE.TabIndex = 4
        Me.btnTestFE.Text = "Test"
        Me.btnTestFE.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 109)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Database:"
        '
        'textBoxDatabase
        '
        Me.textBoxDatabase.Location = New System.Drawing.Point(158, 106)
        Me.textBoxDatabase.Name = "textBoxDatabase"
        Me.textBoxDatabase.Size = New System.Drawing.Size(184, 20)
        Me.textBoxDatabase.TabIndex = 4
        '
        'labelDatabase
        '
        Me.labelDatabase.AutoSize = True
        Me.labelDatabase.Location = New System.Drawing.Point(12, 83)
        Me.labelDatabase.Name = "labelDatabase"
        Me.labelDatabase.Size = New System.Drawing.Size(126, 13)
        Me.labelDatabase.TabIndex = 5
        Me.labelDatabase.Text = "SQL Database\Instance:"
        '
        'textBoxDatabaseInstance
        '
        Me.textBoxDatabaseInstance.Location = New System.Drawing.Point(158, 80)
        Me.textBoxDatabaseInstance.Name = "textBoxDatabaseInstance"
        Me.textBoxDatabaseInstance.Size = New System.Drawing.Size(184, 20)
        Me.textBoxDatabaseInstance.TabIndex = 3
        '
        'labelFEPassword
        '
        Me.labelFEPassword.AutoSize = True
        Me.labelFEPassword.Location = New System.Drawing.Point(12, 48)
        Me.labelFEPassword.Name = "labelFEPassword"
        Me.labelFEPassword.Size = New System.Drawing.Size(72, 13)
        Me.labelFEPassword.TabIndex = 3
        Me.labelFEPassword.Text = "FE Password:"
        '
        'labelFEUsername
        '
        Me.labelFEUsername.AutoSize = True
        Me.labelFEUsername.Location = New System.Drawing.Point(12, 22)
        Me.labelFEUsername.Name = "labelFEUsername"
        Me.labelFEUsername.Size = New System.Drawing.Size(74, 13)
        Me.labelFEUsername.TabIndex = 2
        Me.labelFEUsername.Text = "FE Username:"
        '
        'textBoxFEPassword
        '
        Me.textBoxFEPassword.Location = New System.Drawing.Point(158, 45)
        Me.textBoxFEPassword.Name = "textBoxFEPassword"
        Me.textBoxFEPassword.Size = New System.Drawing.Size(128, 20)
        Me.textBoxFEPassword.TabIndex = 2
        '
        'textBoxFEUsername
        '
        Me.textBoxFEUsername.Location = New System.Drawing.Point(158, 19)
        Me.textBoxFEUsername.Name = "textBoxFEUsername"
        Me.textBoxFEUsername.Size = New System.Drawing.Size(128, 20)
        Me.textBoxFEUsername.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(279, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(187, 392)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtUIAccount)
        Me.GroupBox1.Controls.Add(Me.txtFEIN)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 205)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(314, 82)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account Info"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "UI Account:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "FEIN:"
        '
        'txtUIAccount
        '
        Me.txtUIAccount.Location = New System.Drawing.Point(158, 45)
        Me.txtUIAccount.MaxLength = 7
        Me.txtUIAccount.Name = "txtUIAccount"
        Me.txtUIAccount.Size = New System.Drawing.Size(102, 20)
        Me.txtUIAccount.TabIndex = 2
        '
        'txtFEIN
        '
        Me.txtFEIN.Location = New System.Drawing.Point(158, 19)
        Me.txtFEIN.MaxLength = 9
        Me.txtFEIN.Name = "txtFEIN"
        Me.txtFEIN.Size = New System.Drawing.Size(102, 20)
        Me.txtFEIN.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtWageLimit)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.chkLimitApplies)
        Me.GroupBox2.Location = New System.Drawing.Point(334, 205)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 82)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Limits"
        '
        'txtWageLimit
        '
        Me.txtWageLimit.Location = New System.Drawing.Point(82, 45)
        Me.txtWageLimit.MaxLength = 7
        Me.txtWageLimit.Name = "txtWageLimit"
        Me.txtWageLimit.Size = New System.Drawing.Size(102, 20)
        Me.txtWageLimit.TabIndex = 5
        Me.txtWageLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Limit Amt:"
        '
        'chkLimitApplies
        '
        Me.chkLimitApplies.AutoSize = True
        Me.chkLimitApplies.Location = New System.Drawing.Point(7, 17)
        Me.chkLimitApplies.Name = "chkLimitApplies"
        Me.chkLimitApplies.Size = New System.Drawing.Size(133, 17)
        Me.chkLimitApplies.TabIndex = 0
        Me.chkLimitApplies.Text = "Reporting Limit Applies"
        Me.chkLimitApplies.UseVisualStyleBackColor = True
        '
        'groupBoxNonTaxable
        '
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT8)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT7)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT6)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT5)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT4)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT3)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT2)
        Me.groupBoxNonTaxable.Controls.Add(Me.textNT1)
        Me.groupBoxNonTaxable.Location = New System.Drawing.Point(13, 293)
        Me.groupBoxNonTaxable.Name = "groupBoxNonTaxable"
        Me.groupBoxNonTaxable.Size = New System.Drawing.Size(449, 93)
        Me.groupBoxNonTaxable.TabIndex = 8
        Me.groupBoxNonTaxable.TabStop = False
        Me.groupBoxNonTaxable.Text = "Non Taxable Pay Types"
        '
        'textNT8
        '
        Me.textNT8.Location = New System.Drawing.Point(338, 56)
        Me.textNT8.MaxLength = 12
        Me.textNT8.Name = "textNT8"
        Me.textNT8.Size = New System.Drawing.Size(102, 20)
        Me.textNT8.TabIndex = 10
        '
        'textNT7
        '
        Me.textNT7.Location = New System.Drawing.Point(230, 56)
        Me.textNT7.MaxLength = 12
        Me.textNT7.Name = "textNT7"
        Me.textNT7.Size = New System.Drawing.Size(102, 20)
        Me.textNT7.TabIndex = 9
        '
        'textNT6
        '
        Me.textNT6.Location = New System.Drawing.Point(122, 56)
        Me.textNT6.MaxLength = 12
        Me.textNT6.Name = "textNT6"
        Me.textNT6.Size = New System.Drawing.Size(102, 20)
        Me.textNT6.TabIndex = 8
        '
        'textNT5
        '
        Me.textNT5.Location = New System.Drawing.Point(14, 56)
        Me.textNT5.MaxLength = 12
        Me.textNT5.Name = "textNT5"
        Me.textNT5.Size = New System.Drawing.Size(102, 20)
        Me.textNT5.TabIndex = 7
        '
        'textNT4
        '
        Me.textNT4.Location = New System.Drawing.Point(338, 30)
        Me.textNT4.MaxLength = 12
        Me.textNT4.Name = "textNT4"
        Me.textNT4.Size = New System.Drawing.Size(102, 20)
        Me.textNT4.TabIndex = 6
        '
        'textNT3
        '
        Me.textNT3.Location = New System.Drawing.Point(230, 30)
        Me.textNT3.MaxLength = 12
        Me.textNT3.Name = "textNT3"
        Me.textNT3.Size = New System.Drawing.Size(102, 20)
        Me.textNT3.TabIndex = 5
        '
        'textNT2
        '
        Me.textNT2.Location = New System.Drawing.Point(122, 30)
        Me.textNT2.MaxLength = 12
        Me.textNT2.Name = "textNT2"
        Me.textNT2.Size = New System.Drawing.Size(102, 20)
        Me.textNT2.TabIndex = 4
        '
        'textNT1
        '
        Me.textNT1.Location = New System.Drawing.Point(14, 30)
        Me.textNT1.MaxLength = 12
        Me.textNT1.Name = "textNT1"
        Me.textNT1.Size = New System.Drawing.Size(102, 20)
        Me.textNT1.TabIndex = 3
        '
        'SetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(546, 423)
        Me.Controls.Add(Me.groupBoxNonTaxable)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.groupboxConnectivity)
        Me.Name = "SetupForm"
        Me.Text = "Setup Form"
        Me.groupboxConnectivity.ResumeLayout(False)
        Me.groupboxConnectivity.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.groupBoxNonTaxable.ResumeLayout(False)
        Me.groupBoxNonTaxable.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupboxConnectivity As System.Windows.Forms.GroupBox
    Friend WithEvents textBoxDatabaseNo As System.Windows.Forms.TextBox
    Friend WithEvents labelDatabaseNo As System.Windows.Forms.Label
    Friend WithEvents btnTestFE As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents textBoxDatabase As System.Windows.Forms.TextBox
    Friend WithEvents labelDatabase As System.Windows.Forms.Label
    Friend WithEvents textBoxDatabaseInstance As System.Windows.Forms.TextBox
    Friend WithEvents labelFEPassword As System.Windows.Forms.Label
    Friend WithEvents labelFEUsername As System.Windows.Forms.Label
    Friend WithEvents textBoxFEPassword As System.Windows.Forms.TextBox
    Friend WithEvents textBoxFEUsername As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUIAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtFEIN As System.Windows.Forms.TextBox
    Friend WithEvents btnTestSQL As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtWageLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkLimitApplies As System.Windows.Forms.CheckBox
    Friend WithEvents groupBoxNonTaxable As System.Windows.Forms.GroupBox
    Friend WithEvents textNT8 As System.Windows.Forms.TextBox
    Friend WithEvents textNT7 As System.Windows.Forms.TextBox
    Friend WithEvents textNT6 As System.Windows.Forms.TextBox
    Friend WithEvents textNT5 As System.Windows.Forms.TextBox
    Friend WithEvents textNT4 As System.Windows.Forms.TextBox
    Friend WithEvents textNT3 As System.Windows.Forms.TextBox
    Friend WithEvents textNT2 As System.Windows.Forms.TextBox
    Friend WithEvents textNT1 As System.Windows.Forms.TextBox
    Friend WithEvents textSQLPassword As System.Windows.Forms.TextBox
    Friend WithEvents textSQLUserName As System.Windows.Forms.TextBox
    Friend WithEvents checkUseSQLAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents labSQLPassword As System.Windows.Forms.Label
    Friend WithEvents labSQLAuthentication As System.Windows.Forms.Label
End Class
