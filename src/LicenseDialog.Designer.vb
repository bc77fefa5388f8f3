<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseDialog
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabStatus = New System.Windows.Forms.TabPage
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtType = New System.Windows.Forms.TextBox
        Me.tabMaintenance = New System.Windows.Forms.TabPage
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.tabSupport = New System.Windows.Forms.TabPage
        Me.txtSupport = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.tabStatus.SuspendLayout()
        Me.tabMaintenance.SuspendLayout()
        Me.tabSupport.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(305, 259)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabStatus)
        Me.TabControl1.Controls.Add(Me.tabMaintenance)
        Me.TabControl1.Controls.Add(Me.tabSupport)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(372, 231)
        Me.TabControl1.TabIndex = 10
        '
        'tabStatus
        '
        Me.tabStatus.Controls.Add(Me.txtStatus)
        Me.tabStatus.Controls.Add(Me.Label3)
        Me.tabStatus.Controls.Add(Me.Label2)
        Me.tabStatus.Controls.Add(Me.txtType)
        Me.tabStatus.Location = New System.Drawing.Point(4, 22)
        Me.tabStatus.Name = "tabStatus"
        Me.tabStatus.Padding = New System.Windows.Forms.Padding(3)
        Me.tabStatus.Size = New System.Drawing.Size(364, 205)
        Me.tabStatus.TabIndex = 0
        Me.tabStatus.Text = "Status"
        Me.tabStatus.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(22, 77)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(319, 102)
        Me.txtStatus.TabIndex = 3
        Me.txtStatus.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "License Status:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "License Type:"
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(22, 38)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(319, 20)
        Me.txtType.TabIndex = 0
        Me.txtType.TabStop = False
        '
        'tabMaintenance
        '
        Me.tabMaintenance.Controls.Add(Me.btnRemove)
        Me.tabMaintenance.Controls.Add(Me.btnApply)
        Me.tabMaintenance.Controls.Add(Me.Label1)
        Me.tabMaintenance.Controls.Add(Me.txtCode)
        Me.tabMaintenance.Location = New System.Drawing.Point(4, 22)
        Me.tabMaintenance.Name = "tabMaintenance"
        Me.tabMaintenance.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMaintenance.Size = New System.Drawing.Size(364, 205)
        Me.tabMaintenance.TabIndex = 1
        Me.tabMaintenance.Text = "Maintenance"
        Me.tabMaintenance.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(22, 163)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        Me.btnRemove.Visible = False
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(266, 163)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 5
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "New License Code:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(22, 38)
        Me.txtCode.Multiline = True
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(319, 119)
        Me.txtCode.TabIndex = 1
        '
        'tabSupport
        '
        Me.tabSupport.Controls.Add(Me.txtSupport)
        Me.tabSupport.Location = New System.Drawing.Point(4, 22)
        Me.tabSupport.Name = "tabSupport"
        Me.tabSupport.Size = New System.Drawing.Size(364, 205)
        Me.tabSupport.TabIndex = 2
        Me.tabSupport.Text = "Support"
        Me.tabSupport.UseVisualStyleBackColor = True
        '
        'txtSupport
        '
        Me.txtSupport.BackColor = System.Drawing.SystemColors.Window
        Me.txtSupport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSupport.Location = New System.Drawing.Point(19, 22)
        Me.txtSupport.Multiline = True
        Me.txtSupport.Name = "txtSupport"
        Me.txtSupport.ReadOnly = True
        Me.txtSupport.Size = New System.Drawing.Size(321, 163)
        Me.txtSupport.TabIndex = 0
        Me.txtSupport.Text = "Email info@vendor.example to extend your evaluation license or to order a full produ" & _
            "ction license" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LicenseDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 292)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicenseDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Information"
        Me.TabControl1.ResumeLayout(False)
        Me.tabStatus.ResumeLayout(False)
        Me.tabStatus.PerformLayout()
        Me.tabMaintenance.ResumeLayout(False)
        Me.tabMaintenance.PerformLayout()
        Me.tabSupport.ResumeLayout(False)
        Me.tabSupport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabStatus As System.Windows.Forms.TabPage
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents tabMaintenance As System.Windows.Forms.TabPage
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents tabSupport As System.Windows.Forms.TabPage
    Friend WithEvents txtSupport As System.Windows.Forms.TextBox
End Class
