<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageOptionsControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RemoveRadioButton = New System.Windows.Forms.RadioButton
        Me.KeepLastRadioButton = New System.Windows.Forms.RadioButton
        Me.KeepFirstRadioButton = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'RemoveRadioButton
        '
        Me.RemoveRadioButton.AutoSize = True
        Me.RemoveRadioButton.Checked = True
        Me.RemoveRadioButton.Location = New System.Drawing.Point(3, 4)
        Me.RemoveRadioButton.Name = "RemoveRadioButton"
        Me.RemoveRadioButton.Size = New System.Drawing.Size(144, 17)
        Me.RemoveRadioButton.TabIndex = 0
        Me.RemoveRadioButton.TabStop = True
        Me.RemoveRadioButton.Text = "Remove separator pages"
        Me.RemoveRadioButton.UseVisualStyleBackColor = True
        '
        'KeepLastRadioButton
        '
        Me.KeepLastRadioButton.AutoSize = True
        Me.KeepLastRadioButton.Location = New System.Drawing.Point(3, 27)
        Me.KeepLastRadioButton.Name = "KeepLastRadioButton"
        Me.KeepLastRadioButton.Size = New System.Drawing.Size(195, 17)
        Me.KeepLastRadioButton.TabIndex = 1
        Me.KeepLastRadioButton.Text = "Keep as last page of new document"
        Me.KeepLastRadioButton.UseVisualStyleBackColor = True
        '
        'KeepFirstRadioButton
        '
        Me.KeepFirstRadioButton.AutoSize = True
        Me.KeepFirstRadioButton.Location = New System.Drawing.Point(3, 50)
        Me.KeepFirstRadioButton.Name = "KeepFirstRadioButton"
        Me.KeepFirstRadioButton.Size = New System.Drawing.Size(195, 17)
        Me.KeepFirstRadioButton.TabIndex = 4
        Me.KeepFirstRadioButton.Text = "Keep as first page of new document"
        Me.KeepFirstRadioButton.UseVisualStyleBackColor = True
        '
        'PageOptionsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KeepFirstRadioButton)
        Me.Controls.Add(Me.KeepLastRadioButton)
        Me.Controls.Add(Me.RemoveRadioButton)
        Me.Name = "PageOptionsControl"
        Me.Size = New System.Drawing.Size(198, 70)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RemoveRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents KeepLastRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents KeepFirstRadioButton As System.Windows.Forms.RadioButton

End Class
