<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddPropertyColumn
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblAvailableProperties = New System.Windows.Forms.Label()
        Me.cbAddColumn = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblAvailableProperties
        '
        Me.lblAvailableProperties.AutoSize = True
        Me.lblAvailableProperties.Location = New System.Drawing.Point(12, 12)
        Me.lblAvailableProperties.Name = "lblAvailableProperties"
        Me.lblAvailableProperties.TabIndex = 0
        '
        'cbAddColumn
        '
        Me.cbAddColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAddColumn.Location = New System.Drawing.Point(15, 32)
        Me.cbAddColumn.Name = "cbAddColumn"
        Me.cbAddColumn.Size = New System.Drawing.Size(236, 21)
        Me.cbAddColumn.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(95, 65)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(176, 65)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAddPropertyColumn
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(266, 100)
        Me.Controls.Add(Me.lblAvailableProperties)
        Me.Controls.Add(Me.cbAddColumn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddPropertyColumn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAvailableProperties As System.Windows.Forms.Label
    Friend WithEvents cbAddColumn As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
