Namespace Global.cwPropertiesCtl

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class ctlComponent
        Inherits System.Windows.Forms.UserControl

        'NOTE: The following procedure is required by the Windows Form Designer
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.VerticalSplitContainer = New System.Windows.Forms.SplitContainer()
            Me.tblFields = New System.Windows.Forms.TableLayoutPanel()
            Me.lblName = New System.Windows.Forms.Label()
            Me.txtName = New System.Windows.Forms.TextBox()
            Me.lblPartNumber = New System.Windows.Forms.Label()
            Me.txtPartNumber = New System.Windows.Forms.TextBox()
            Me.lblDeviceClass = New System.Windows.Forms.Label()
            Me.txtDeviceClass = New System.Windows.Forms.TextBox()
            Me.lblHeight = New System.Windows.Forms.Label()
            Me.txtHeight = New System.Windows.Forms.TextBox()
            Me.lblType = New System.Windows.Forms.Label()
            Me.cboType = New System.Windows.Forms.ComboBox()
            Me.lblModelPath = New System.Windows.Forms.Label()
            Me.pnlModelPath = New System.Windows.Forms.Panel()
            Me.lblConfig = New System.Windows.Forms.Label()
            Me.txtConfig = New System.Windows.Forms.TextBox()
            Me.lblRefDes = New System.Windows.Forms.Label()
            Me.txtRefDes = New System.Windows.Forms.TextBox()
            Me.lblOrientation = New System.Windows.Forms.Label()
            Me.txtOrientation = New System.Windows.Forms.TextBox()
            Me.lblPosition = New System.Windows.Forms.Label()
            Me.pnlPosition = New System.Windows.Forms.FlowLayoutPanel()
            Me.lblRotation = New System.Windows.Forms.Label()
            Me.txtRotation = New System.Windows.Forms.TextBox()
            Me.lblCADSystem = New System.Windows.Forms.Label()
            Me.txtCADSystem = New System.Windows.Forms.TextBox()
            Me.lblDocID = New System.Windows.Forms.Label()
            Me.txtDocID = New System.Windows.Forms.TextBox()
            Me.txtModelPath = New System.Windows.Forms.TextBox()
            Me.btnBrowse = New System.Windows.Forms.Button()
            Me.txtX = New System.Windows.Forms.TextBox()
            Me.txtY = New System.Windows.Forms.TextBox()
            Me.txtZ = New System.Windows.Forms.TextBox()
            Me.tblCustom = New System.Windows.Forms.TableLayoutPanel()
            Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
            Me.btnEdit = New System.Windows.Forms.Button()
            Me.btnAddProperty = New System.Windows.Forms.Button()
            Me.btnDeleteProperty = New System.Windows.Forms.Button()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.btnCancel = New System.Windows.Forms.Button()
            Me.VerticalSplitContainer.Panel1.SuspendLayout()
            Me.VerticalSplitContainer.Panel2.SuspendLayout()
            Me.VerticalSplitContainer.SuspendLayout()
            Me.tblFields.SuspendLayout()
            Me.pnlButtons.SuspendLayout()
            Me.SuspendLayout()
            '
            'VerticalSplitContainer
            '
            Me.VerticalSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
            Me.VerticalSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
            Me.VerticalSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
            Me.VerticalSplitContainer.Name = "VerticalSplitContainer"
            Me.VerticalSplitContainer.Panel1.AutoScroll = True
            Me.VerticalSplitContainer.Panel1.Controls.Add(Me.tblFields)
            Me.VerticalSplitContainer.Panel2.AutoScroll = True
            Me.VerticalSplitContainer.Panel2.Controls.Add(Me.tblCustom)
            Me.VerticalSplitContainer.Size = New System.Drawing.Size(444, 441)
            Me.VerticalSplitContainer.SplitterDistance = 340
            '
            'tblFields
            '
            Me.tblFields.AutoSize = True
            Me.tblFields.ColumnCount = 2
            Me.tblFields.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.tblFields.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
            Me.tblFields.Dock = System.Windows.Forms.DockStyle.Top
            Me.tblFields.Controls.Add(Me.lblName, 0, 0)
            Me.tblFields.Controls.Add(Me.txtName, 1, 0)
            Me.tblFields.Controls.Add(Me.lblPartNumber, 0, 1)
            Me.tblFields.Controls.Add(Me.txtPartNumber, 1, 1)
            Me.tblFields.Controls.Add(Me.lblDeviceClass, 0, 2)
            Me.tblFields.Controls.Add(Me.txtDeviceClass, 1, 2)
            Me.tblFields.Controls.Add(Me.lblHeight, 0, 3)
            Me.tblFields.Controls.Add(Me.txtHeight, 1, 3)
            Me.tblFields.Controls.Add(Me.lblType, 0, 4)
            Me.tblFields.Controls.Add(Me.cboType, 1, 4)
            Me.tblFields.Controls.Add(Me.lblModelPath, 0, 5)
            Me.tblFields.Controls.Add(Me.pnlModelPath, 1, 5)
            Me.tblFields.Controls.Add(Me.lblConfig, 0, 6)
            Me.tblFields.Controls.Add(Me.txtConfig, 1, 6)
            Me.tblFields.Controls.Add(Me.lblRefDes, 0, 7)
            Me.tblFields.Controls.Add(Me.txtRefDes, 1, 7)
            Me.tblFields.Controls.Add(Me.lblOrientation, 0, 8)
            Me.tblFields.Controls.Add(Me.txtOrientation, 1, 8)
            Me.tblFields.Controls.Add(Me.lblPosition, 0, 9)
            Me.tblFields.Controls.Add(Me.pnlPosition, 1, 9)
            Me.tblFields.Controls.Add(Me.lblRotation, 0, 10)
            Me.tblFields.Controls.Add(Me.txtRotation, 1, 10)
            Me.tblFields.Controls.Add(Me.lblCADSystem, 0, 11)
            Me.tblFields.Controls.Add(Me.txtCADSystem, 1, 11)
            Me.tblFields.Controls.Add(Me.lblDocID, 0, 12)
            Me.tblFields.Controls.Add(Me.txtDocID, 1, 12)
            Me.tblFields.Name = "tblFields"
            Me.tblFields.RowCount = 13
            '
            'lblName
            '
            Me.lblName.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblName.AutoSize = True
            Me.lblName.Name = "lblName"
            '
            'txtName
            '
            Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtName.Name = "txtName"
            '
            'lblPartNumber
            '
            Me.lblPartNumber.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblPartNumber.AutoSize = True
            Me.lblPartNumber.Name = "lblPartNumber"
            '
            'txtPartNumber
            '
            Me.txtPartNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtPartNumber.Name = "txtPartNumber"
            '
            'lblDeviceClass
            '
            Me.lblDeviceClass.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblDeviceClass.AutoSize = True
            Me.lblDeviceClass.Name = "lblDeviceClass"
            '
            'txtDeviceClass
            '
            Me.txtDeviceClass.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtDeviceClass.Name = "txtDeviceClass"
            '
            'lblHeight
            '
            Me.lblHeight.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblHeight.AutoSize = True
            Me.lblHeight.Name = "lblHeight"
            '
            'txtHeight
            '
            Me.txtHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtHeight.Name = "txtHeight"
            '
            'lblType
            '
            Me.lblType.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblType.AutoSize = True
            Me.lblType.Name = "lblType"
            '
            'cboType
            '
            Me.cboType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboType.Name = "cboType"
            '
            'lblModelPath
            '
            Me.lblModelPath.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblModelPath.AutoSize = True
            Me.lblModelPath.Name = "lblModelPath"
            '
            'pnlModelPath
            '
            Me.pnlModelPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pnlModelPath.Controls.Add(Me.txtModelPath)
            Me.pnlModelPath.Controls.Add(Me.btnBrowse)
            Me.pnlModelPath.Name = "pnlModelPath"
            Me.pnlModelPath.Size = New System.Drawing.Size(300, 23)
            '
            'txtModelPath
            '
            Me.txtModelPath.Dock = System.Windows.Forms.DockStyle.Fill
            Me.txtModelPath.Name = "txtModelPath"
            '
            'btnBrowse
            '
            Me.btnBrowse.Dock = System.Windows.Forms.DockStyle.Right
            Me.btnBrowse.Name = "btnBrowse"
            Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
            Me.btnBrowse.Text = "..."
            Me.btnBrowse.UseVisualStyleBackColor = True
            '
            'lblConfig
            '
            Me.lblConfig.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblConfig.AutoSize = True
            Me.lblConfig.Name = "lblConfig"
            '
            'txtConfig
            '
            Me.txtConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtConfig.Name = "txtConfig"
            '
            'lblRefDes
            '
            Me.lblRefDes.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblRefDes.AutoSize = True
            Me.lblRefDes.Name = "lblRefDes"
            '
            'txtRefDes
            '
            Me.txtRefDes.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtRefDes.Name = "txtRefDes"
            '
            'lblOrientation
            '
            Me.lblOrientation.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblOrientation.AutoSize = True
            Me.lblOrientation.Name = "lblOrientation"
            '
            'txtOrientation
            '
            Me.txtOrientation.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtOrientation.Name = "txtOrientation"
            '
            'lblPosition
            '
            Me.lblPosition.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblPosition.AutoSize = True
            Me.lblPosition.Name = "lblPosition"
            '
            'pnlPosition
            '
            Me.pnlPosition.AutoSize = True
            Me.pnlPosition.Controls.Add(Me.txtX)
            Me.pnlPosition.Controls.Add(Me.txtY)
            Me.pnlPosition.Controls.Add(Me.txtZ)
            Me.pnlPosition.Margin = New System.Windows.Forms.Padding(0)
            Me.pnlPosition.Name = "pnlPosition"
            '
            'txtX
            '
            Me.txtX.Name = "txtX"
            Me.txtX.Size = New System.Drawing.Size(80, 20)
            '
            'txtY
            '
            Me.txtY.Name = "txtY"
            Me.txtY.Size = New System.Drawing.Size(80, 20)
            '
            'txtZ
            '
            Me.txtZ.Name = "txtZ"
            Me.txtZ.Size = New System.Drawing.Size(80, 20)
            '
            'lblRotation
            '
            Me.lblRotation.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblRotation.AutoSize = True
            Me.lblRotation.Name = "lblRotation"
            '
            'txtRotation
            '
            Me.txtRotation.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtRotation.Name = "txtRotation"
            '
            'lblCADSystem
            '
            Me.lblCADSystem.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblCADSystem.AutoSize = True
            Me.lblCADSystem.Name = "lblCADSystem"
            '
            'txtCADSystem
            '
            Me.txtCADSystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtCADSystem.Name = "txtCADSystem"
            '
            'lblDocID
            '
            Me.lblDocID.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.lblDocID.AutoSize = True
            Me.lblDocID.Name = "lblDocID"
            '
            'txtDocID
            '
            Me.txtDocID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtDocID.Name = "txtDocID"
            '
            'tblCustom
            '
            Me.tblCustom.AutoSize = True
            Me.tblCustom.ColumnCount = 2
            Me.tblCustom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.tblCustom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
            Me.tblCustom.Dock = System.Windows.Forms.DockStyle.Top
            Me.tblCustom.Name = "tblCustom"
            '
            'pnlButtons
            '
            Me.pnlButtons.AutoSize = True
            Me.pnlButtons.Controls.Add(Me.btnEdit)
            Me.pnlButtons.Controls.Add(Me.btnAddProperty)
            Me.pnlButtons.Controls.Add(Me.btnDeleteProperty)
            Me.pnlButtons.Controls.Add(Me.btnOK)
            Me.pnlButtons.Controls.Add(Me.btnCancel)
            Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
            Me.pnlButtons.Name = "pnlButtons"
            '
            'btnEdit
            '
            Me.btnEdit.AutoSize = True
            Me.btnEdit.Name = "btnEdit"
            Me.btnEdit.Size = New System.Drawing.Size(55, 23)
            Me.btnEdit.UseVisualStyleBackColor = True
            '
            'btnAddProperty
            '
            Me.btnAddProperty.AutoSize = True
            Me.btnAddProperty.Name = "btnAddProperty"
            Me.btnAddProperty.UseVisualStyleBackColor = True
            '
            'btnDeleteProperty
            '
            Me.btnDeleteProperty.AutoSize = True
            Me.btnDeleteProperty.Name = "btnDeleteProperty"
            Me.btnDeleteProperty.UseVisualStyleBackColor = True
            '
            'btnOK
            '
            Me.btnOK.AutoSize = True
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(55, 23)
            Me.btnOK.UseVisualStyleBackColor = True
            '
            'btnCancel
            '
            Me.btnCancel.AutoSize = True
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(55, 23)
            Me.btnCancel.UseVisualStyleBackColor = True
            '
            'ctlComponent
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.Controls.Add(Me.VerticalSplitContainer)
            Me.Controls.Add(Me.pnlButtons)
            Me.Name = "ctlComponent"
            Me.Size = New System.Drawing.Size(444, 470)
            Me.VerticalSplitContainer.Panel1.ResumeLayout(False)
            Me.VerticalSplitContainer.Panel1.PerformLayout()
            Me.VerticalSplitContainer.Panel2.ResumeLayout(False)
            Me.VerticalSplitContainer.Panel2.PerformLayout()
            Me.VerticalSplitContainer.ResumeLayout(False)
            Me.tblFields.ResumeLayout(False)
            Me.tblFields.PerformLayout()
            Me.pnlButtons.ResumeLayout(False)
            Me.pnlButtons.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents VerticalSplitContainer As System.Windows.Forms.SplitContainer
        Friend WithEvents tblFields As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents lblName As System.Windows.Forms.Label
        Friend WithEvents txtName As System.Windows.Forms.TextBox
        Friend WithEvents lblPartNumber As System.Windows.Forms.Label
        Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
        Friend WithEvents lblDeviceClass As System.Windows.Forms.Label
        Friend WithEvents txtDeviceClass As System.Windows.Forms.TextBox
        Friend WithEvents lblHeight As System.Windows.Forms.Label
        Friend WithEvents txtHeight As System.Windows.Forms.TextBox
        Friend WithEvents lblType As System.Windows.Forms.Label
        Friend WithEvents cboType As System.Windows.Forms.ComboBox
        Friend WithEvents lblModelPath As System.Windows.Forms.Label
        Friend WithEvents pnlModelPath As System.Windows.Forms.Panel
        Friend WithEvents lblConfig As System.Windows.Forms.Label
        Friend WithEvents txtConfig As System.Windows.Forms.TextBox
        Friend WithEvents lblRefDes As System.Windows.Forms.Label
        Friend WithEvents txtRefDes As System.Windows.Forms.TextBox
        Friend WithEvents lblOrientation As System.Windows.Forms.Label
        Friend WithEvents txtOrientation As System.Windows.Forms.TextBox
        Friend WithEvents lblPosition As System.Windows.Forms.Label
        Friend WithEvents pnlPosition As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents lblRotation As System.Windows.Forms.Label
        Friend WithEvents txtRotation As System.Windows.Forms.TextBox
        Friend WithEvents lblCADSystem As System.Windows.Forms.Label
        Friend WithEvents txtCADSystem As System.Windows.Forms.TextBox
        Friend WithEvents lblDocID As System.Windows.Forms.Label
        Friend WithEvents txtDocID As System.Windows.Forms.TextBox
        Friend WithEvents txtModelPath As System.Windows.Forms.TextBox
        Friend WithEvents btnBrowse As System.Windows.Forms.Button
        Friend WithEvents txtX As System.Windows.Forms.TextBox
        Friend WithEvents txtY As System.Windows.Forms.TextBox
        Friend WithEvents txtZ As System.Windows.Forms.TextBox
        Friend WithEvents tblCustom As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents btnEdit As System.Windows.Forms.Button
        Friend WithEvents btnAddProperty As System.Windows.Forms.Button
        Friend WithEvents btnDeleteProperty As System.Windows.Forms.Button
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class

End Namespace
