<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WF_FrmNewWorkflowRelations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WF_FrmNewWorkflowRelations))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.ucfWF_Workflow_2 = New MelriRia.ucFKSelector2
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.ucfWF_WorkflowFix_Function_2 = New MelriRia.ucFKSelector2
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.ucfWF_Fix_AcceptCondition = New MelriRia.ucFKSelector2
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.ucfWF_WorkflowFix_Function_1 = New MelriRia.ucFKSelector2
        Me.ucfWF_Workflow = New MelriRia.ucFKSelector2
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.ucfWF_Workflow_2)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.ucfWF_WorkflowFix_Function_2)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.ucfWF_Fix_AcceptCondition)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.ucfWF_WorkflowFix_Function_1)
        Me.PanelBackground.Controls.Add(Me.ucfWF_Workflow)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(576, 189)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'ucfWF_Workflow_2
        '
        Me.ucfWF_Workflow_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWF_Workflow_2.BackColor = System.Drawing.Color.Transparent
        Me.ucfWF_Workflow_2.ButtonEnabled = True
        Me.ucfWF_Workflow_2.ConnectionString = ""
        Me.ucfWF_Workflow_2.FieldDesc = "RowName"
        Me.ucfWF_Workflow_2.FieldDescCaption = "نام گردش کار"
        Me.ucfWF_Workflow_2.FieldId = "RowID"
        Me.ucfWF_Workflow_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWF_Workflow_2.ID = -1
        Me.ucfWF_Workflow_2.Location = New System.Drawing.Point(163, 58)
        Me.ucfWF_Workflow_2.LostFocusAfterSelect = True
        Me.ucfWF_Workflow_2.Name = "ucfWF_Workflow_2"
        Me.ucfWF_Workflow_2.OrderByField = "RowID"
        Me.ucfWF_Workflow_2.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfWF_Workflow_2.ReturnDesc = ""
        Me.ucfWF_Workflow_2.ReturnId = -1
        Me.ucfWF_Workflow_2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWF_Workflow_2.Size = New System.Drawing.Size(324, 21)
        Me.ucfWF_Workflow_2.TabIndex = 2
        Me.ucfWF_Workflow_2.TableName = "WF_Workflow"
        Me.ucfWF_Workflow_2.TabStop = False
        Me.ucfWF_Workflow_2.WhereClause = ""
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(493, 58)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(71, 21)
        Me.LabelX6.TabIndex = 33
        Me.LabelX6.Text = "به گردش کار"
        '
        'ucfWF_WorkflowFix_Function_2
        '
        Me.ucfWF_WorkflowFix_Function_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWF_WorkflowFix_Function_2.BackColor = System.Drawing.Color.Transparent
        Me.ucfWF_WorkflowFix_Function_2.ButtonEnabled = True
        Me.ucfWF_WorkflowFix_Function_2.ConnectionString = ""
        Me.ucfWF_WorkflowFix_Function_2.FieldDesc = "RowName"
        Me.ucfWF_WorkflowFix_Function_2.FieldDescCaption = "نام نود"
        Me.ucfWF_WorkflowFix_Function_2.FieldId = "RowID"
        Me.ucfWF_WorkflowFix_Function_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWF_WorkflowFix_Function_2.ID = -1
        Me.ucfWF_WorkflowFix_Function_2.Location = New System.Drawing.Point(163, 81)
        Me.ucfWF_WorkflowFix_Function_2.LostFocusAfterSelect = True
        Me.ucfWF_WorkflowFix_Function_2.Name = "ucfWF_WorkflowFix_Function_2"
        Me.ucfWF_WorkflowFix_Function_2.OrderByField = "RowID"
        Me.ucfWF_WorkflowFix_Function_2.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfWF_WorkflowFix_Function_2.ReturnDesc = ""
        Me.ucfWF_WorkflowFix_Function_2.ReturnId = -1
        Me.ucfWF_WorkflowFix_Function_2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWF_WorkflowFix_Function_2.Size = New System.Drawing.Size(324, 21)
        Me.ucfWF_WorkflowFix_Function_2.TabIndex = 3
        Me.ucfWF_WorkflowFix_Function_2.TableName = "WF_WorkflowFix_Function"
        Me.ucfWF_WorkflowFix_Function_2.WhereClause = ""
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(493, 104)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(71, 21)
        Me.LabelX3.TabIndex = 32
        Me.LabelX3.Text = "شرط پذیرش"
        '
        'ucfWF_Fix_AcceptCondition
        '
        Me.ucfWF_Fix_AcceptCondition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWF_Fix_AcceptCondition.BackColor = System.Drawing.Color.Transparent
        Me.ucfWF_Fix_AcceptCondition.ButtonEnabled = True
        Me.ucfWF_Fix_AcceptCondition.ConnectionString = ""
        Me.ucfWF_Fix_AcceptCondition.FieldDesc = "RowName"
        Me.ucfWF_Fix_AcceptCondition.FieldDescCaption = "شرط پذیرش"
        Me.ucfWF_Fix_AcceptCondition.FieldId = "RowID"
        Me.ucfWF_Fix_AcceptCondition.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWF_Fix_AcceptCondition.ID = -1
        Me.ucfWF_Fix_AcceptCondition.Location = New System.Drawing.Point(163, 104)
        Me.ucfWF_Fix_AcceptCondition.LostFocusAfterSelect = True
        Me.ucfWF_Fix_AcceptCondition.Name = "ucfWF_Fix_AcceptCondition"
        Me.ucfWF_Fix_AcceptCondition.OrderByField = "RowID"
        Me.ucfWF_Fix_AcceptCondition.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfWF_Fix_AcceptCondition.ReturnDesc = ""
        Me.ucfWF_Fix_AcceptCondition.ReturnId = -1
        Me.ucfWF_Fix_AcceptCondition.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWF_Fix_AcceptCondition.Size = New System.Drawing.Size(324, 21)
        Me.ucfWF_Fix_AcceptCondition.TabIndex = 4
        Me.ucfWF_Fix_AcceptCondition.TableName = "WF_Fix_AcceptCondition"
        Me.ucfWF_Fix_AcceptCondition.WhereClause = ""
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(493, 81)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(71, 21)
        Me.LabelX4.TabIndex = 30
        Me.LabelX4.Text = "به نود"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(493, 35)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(71, 21)
        Me.LabelX5.TabIndex = 28
        Me.LabelX5.Text = "از نود"
        '
        'ucfWF_WorkflowFix_Function_1
        '
        Me.ucfWF_WorkflowFix_Function_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWF_WorkflowFix_Function_1.BackColor = System.Drawing.Color.Transparent
        Me.ucfWF_WorkflowFix_Function_1.ButtonEnabled = True
        Me.ucfWF_WorkflowFix_Function_1.ConnectionString = ""
        Me.ucfWF_WorkflowFix_Function_1.FieldDesc = "RowName"
        Me.ucfWF_WorkflowFix_Function_1.FieldDescCaption = "نام نود"
        Me.ucfWF_WorkflowFix_Function_1.FieldId = "RowID"
        Me.ucfWF_WorkflowFix_Function_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWF_WorkflowFix_Function_1.ID = -1
        Me.ucfWF_WorkflowFix_Function_1.Location = New System.Drawing.Point(163, 35)
        Me.ucfWF_WorkflowFix_Function_1.LostFocusAfterSelect = True
        Me.ucfWF_WorkflowFix_Function_1.Name = "ucfWF_WorkflowFix_Function_1"
        Me.ucfWF_WorkflowFix_Function_1.OrderByField = "RowID"
        Me.ucfWF_WorkflowFix_Function_1.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfWF_WorkflowFix_Function_1.ReturnDesc = ""
        Me.ucfWF_WorkflowFix_Function_1.ReturnId = -1
        Me.ucfWF_WorkflowFix_Function_1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWF_WorkflowFix_Function_1.Size = New System.Drawing.Size(324, 21)
        Me.ucfWF_WorkflowFix_Function_1.TabIndex = 1
        Me.ucfWF_WorkflowFix_Function_1.TableName = "WF_WorkflowFix_Function"
        Me.ucfWF_WorkflowFix_Function_1.WhereClause = ""
        '
        'ucfWF_Workflow
        '
        Me.ucfWF_Workflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWF_Workflow.BackColor = System.Drawing.Color.Transparent
        Me.ucfWF_Workflow.ButtonEnabled = False
        Me.ucfWF_Workflow.ConnectionString = ""
        Me.ucfWF_Workflow.FieldDesc = "RowName"
        Me.ucfWF_Workflow.FieldDescCaption = "نام گردش کار"
        Me.ucfWF_Workflow.FieldId = "RowID"
        Me.ucfWF_Workflow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWF_Workflow.ID = -1
        Me.ucfWF_Workflow.Location = New System.Drawing.Point(163, 12)
        Me.ucfWF_Workflow.LostFocusAfterSelect = True
        Me.ucfWF_Workflow.Name = "ucfWF_Workflow"
        Me.ucfWF_Workflow.OrderByField = "RowID"
        Me.ucfWF_Workflow.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfWF_Workflow.ReturnDesc = ""
        Me.ucfWF_Workflow.ReturnId = -1
        Me.ucfWF_Workflow.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWF_Workflow.Size = New System.Drawing.Size(324, 21)
        Me.ucfWF_Workflow.TabIndex = 0
        Me.ucfWF_Workflow.TableName = "WF_Workflow"
        Me.ucfWF_Workflow.TabStop = False
        Me.ucfWF_Workflow.WhereClause = ""
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(283, 158)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 7
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(180, 158)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(386, 158)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 6
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 128)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(475, 23)
        Me.txtRowDesc.TabIndex = 5
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(493, 128)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(71, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(493, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(71, 21)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "گردش کار"
        '
        'WF_FrmNewWorkflowRelations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 189)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "WF_FrmNewWorkflowRelations"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "روابط کارکرد گردش کار"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ucfWF_WorkflowFix_Function_1 As MelriRia.ucFKSelector2
    Friend WithEvents ucfWF_Workflow As MelriRia.ucFKSelector2
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWF_Fix_AcceptCondition As MelriRia.ucFKSelector2
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWF_WorkflowFix_Function_2 As MelriRia.ucFKSelector2
    Friend WithEvents ucfWF_Workflow_2 As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
End Class
