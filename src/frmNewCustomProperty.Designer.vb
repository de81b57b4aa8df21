<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmNewCustomProperty
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPropName = New System.Windows.Forms.Label()
        Me.txtPropName = New System.Windows.Forms.TextBox()
        Me.lblPropValue = New System.Windows.Forms.Label()
        Me.txtPropValue = New System.Windows.Forms.TextBox()
        Me.chkApplyToAllComp = New System.Windows.Forms.CheckBox()
        Me.chkShowPropInTable = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPropName
        '
        Me.lblPropName.AutoSize = True
        Me.lblPropName.Location = New System.Drawing.Point(12, 15)
        Me.lblPropName.Name = "lblPropName"
        Me.lblPropName.TabIndex = 0
        '
        'txtPropName
        '
        Me.txtPropName.Location = New System.Drawing.Point(110, 12)
        Me.txtPropName.Name = "txtPropName"
        Me.txtPropName.Size = New System.Drawing.Size(220, 20)
        Me.txtPropName.TabIndex = 1
        '
        'lblPropValue
        '
        Me.lblPropValue.AutoSize = True
        Me.lblPropValue.Location = New System.Drawing.Point(12, 41)
        Me.lblPropValue.Name = "lblPropValue"
        Me.lblPropValue.TabIndex = 2
        '
        'txtPropValue
        '
        Me.txtPropValue.Location = New System.Drawing.Point(110, 38)
        Me.txtPropValue.Name = "txtPropValue"
        Me.txtPropValue.Size = New System.Drawing.Size(220, 20)
        Me.txtPropValue.TabIndex = 3
        '
        'chkApplyToAllComp
        '
        Me.chkApplyToAllComp.AutoSize = True
        Me.chkApplyToAllComp.Location = New System.Drawing.Point(15, 68)
        Me.chkApplyToAllComp.Name = "chkApplyToAllComp"
        Me.chkApplyToAllComp.TabIndex = 4
        Me.chkApplyToAllComp.UseVisualStyleBackColor = True
        '
        'chkShowPropInTable
        '
        Me.chkShowPropInTable.AutoSize = True
        Me.chkShowPropInTable.Location = New System.Drawing.Point(15, 92)
        Me.chkShowPropInTable.Name = "chkShowPropInTable"
        Me.chkShowPropInTable.TabIndex = 5
        Me.chkShowPropInTable.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(174, 122)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(255, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmNewCustomProperty
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(342, 157)
        Me.Controls.Add(Me.lblPropName)
        Me.Controls.Add(Me.txtPropName)
        Me.Controls.Add(Me.lblPropValue)
        Me.Controls.Add(Me.txtPropValue)
        Me.Controls.Add(Me.chkApplyToAllComp)
        Me.Controls.Add(Me.chkShowPropInTable)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewCustomProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPropName As System.Windows.Forms.Label
    Friend WithEvents txtPropName As System.Windows.Forms.TextBox
    Friend WithEvents lblPropValue As System.Windows.Forms.Label
    Friend WithEvents txtPropValue As System.Windows.Forms.TextBox
    Friend WithEvents chkApplyToAllComp As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowPropInTable As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
