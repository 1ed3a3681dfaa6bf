<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.labelPeriodEnd = New System.Windows.Forms.Label()
        Me.datetimePicker = New System.Windows.Forms.DateTimePicker()
        Me.btnGetSUTAData = New System.Windows.Forms.Button()
        Me.btnGetSSNsfromFE = New System.Windows.Forms.Button()
        Me.checkBoxReportQuarter = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.mainFormStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.labelCopyright = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(12, 237)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(126, 13)
        Me.LabelVersion.TabIndex = 8
        Me.LabelVersion.Text = "Version 1.1.3 8-aug-2018"
        '
        'btnSetup
        '
        Me.btnSetup.Location = New System.Drawing.Point(197, 227)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(75, 23)
        Me.btnSetup.TabIndex = 7
        Me.btnSetup.Text = "Setup"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'labelPeriodEnd
        '
        Me.labelPeriodEnd.AutoSize = True
        Me.labelPeriodEnd.Location = New System.Drawing.Point(55, 119)
        Me.labelPeriodEnd.Name = "labelPeriodEnd"
        Me.labelPeriodEnd.Size = New System.Drawing.Size(62, 13)
        Me.labelPeriodEnd.TabIndex = 12
        Me.labelPeriodEnd.Text = "Month End:"
        '
        'datetimePicker
        '
        Me.datetimePicker.CustomFormat = "MM/dd/yyyy"
        Me.datetimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.datetimePicker.Location = New System.Drawing.Point(132, 119)
        Me.datetimePicker.Name = "datetimePicker"
        Me.datetimePicker.Size = New System.Drawing.Size(96, 20)
        Me.datetimePicker.TabIndex = 11
        '
        'btnGetSUTAData
        '
        Me.btnGetSUTAData.Enabled = False
        Me.btnGetSUTAData.Location = New System.Drawing.Point(58, 156)
        Me.btnGetSUTAData.Name = "btnGetSUTAData"
        Me.btnGetSUTAData.Size = New System.Drawing.Size(157, 39)
        Me.btnGetSUTAData.TabIndex = 10
        Me.btnGetSUTAData.Text = "Get SUTA Data from FE"
        Me.btnGetSUTAData.UseVisualStyleBackColor = True
        '
        'btnGetSSNsfromFE
        '
        Me.btnGetSSNsfromFE.Location = New System.Drawing.Point(58, 27)
        Me.btnGetSSNsfromFE.Name = "btnGetSSNsfromFE"
        Me.btnGetSSNsfromFE.Size = New System.Drawing.Size(157, 41)
        Me.btnGetSSNsfromFE.TabIndex = 9
        Me.btnGetSSNsfromFE.Text = "Get SSN#s from FE"
        Me.btnGetSSNsfromFE.UseVisualStyleBackColor = True
        '
        'checkBoxReportQuarter
        '
        Me.checkBoxReportQuarter.AutoSize = True
        Me.checkBoxReportQuarter.Location = New System.Drawing.Point(58, 86)
        Me.checkBoxReportQuarter.Name = "checkBoxReportQuarter"
        Me.checkBoxReportQuarter.Size = New System.Drawing.Size(118, 17)
        Me.checkBoxReportQuarter.TabIndex = 13
        Me.checkBoxReportQuarter.Text = "Report Quarter End"
        Me.checkBoxReportQuarter.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mainFormStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 269)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(284, 22)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'mainFormStatusLabel
        '
        Me.mainFormStatusLabel.Name = "mainFormStatusLabel"
        Me.mainFormStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'labelCopyright
        '
        Me.labelCopyright.AutoSize = True
        Me.labelCopyright.Location = New System.Drawing.Point(12, 253)
        Me.labelCopyright.Name = "labelCopyright"
        Me.labelCopyright.Size = New System.Drawing.Size(263, 13)
        Me.labelCopyright.TabIndex = 15
        Me.labelCopyright.Text = "Copyright (c) 2016-2018, Galvalia Inc. All rights reserved"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 291)
        Me.Controls.Add(Me.labelCopyright)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.checkBoxReportQuarter)
        Me.Controls.Add(Me.labelPeriodEnd)
        Me.Controls.Add(Me.datetimePicker)
        Me.Controls.Add(Me.btnGetSUTAData)
        Me.Controls.Add(Me.btnGetSSNsfromFE)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.btnSetup)
        Me.Name = "Form1"
        Me.Text = "FE SUTA Reporter"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelVersion As Label
    Friend WithEvents btnSetup As Button
    Friend WithEvents labelPeriodEnd As Label
    Friend WithEvents datetimePicker As DateTimePicker
    Friend WithEvents btnGetSUTAData As Button
    Friend WithEvents btnGetSSNsfromFE As Button
    Friend WithEvents checkBoxReportQuarter As CheckBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents mainFormStatusLabel As ToolStripStatusLabel
    Friend WithEvents labelCopyright As Label
End Class
