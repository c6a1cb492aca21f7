<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGridToolBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolBar = New DevComponents.DotNetBar.Bar
        Me.btnNew = New DevComponents.DotNetBar.ButtonItem
        Me.btnEdit = New DevComponents.DotNetBar.ButtonItem
        Me.btnView = New DevComponents.DotNetBar.ButtonItem
        Me.btnDelete = New DevComponents.DotNetBar.ButtonItem
        Me.btnSearch = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridSettings = New DevComponents.DotNetBar.ButtonItem
        Me.btnSingleCard = New DevComponents.DotNetBar.ButtonItem
        Me.btnCardView = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridView = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridEXGroupByBoxVisible = New DevComponents.DotNetBar.ButtonItem
        Me.btnShowFieldChooser = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridEXFont = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridExAutoResize = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridExAutoResize_2 = New DevComponents.DotNetBar.ButtonItem
        Me.btnGridExColumnsStyle = New DevComponents.DotNetBar.ButtonItem
        Me.btnSaveGridStructure = New DevComponents.DotNetBar.ButtonItem
        Me.btnDeleteGridStructure = New DevComponents.DotNetBar.ButtonItem
        Me.btnSaveXLS = New DevComponents.DotNetBar.ButtonItem
        Me.btnChart = New DevComponents.DotNetBar.ButtonItem
        Me.btnPrintGrid = New DevComponents.DotNetBar.ButtonItem
        Me.btnFastReports = New DevComponents.DotNetBar.ButtonItem
        Me.btnExit = New DevComponents.DotNetBar.ButtonItem
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.CanAutoHide = False
        Me.ToolBar.CanCustomize = False
        Me.ToolBar.CanDockBottom = False
        Me.ToolBar.CanDockLeft = False
        Me.ToolBar.CanDockRight = False
        Me.ToolBar.CanDockTab = False
        Me.ToolBar.CanUndock = False
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ToolBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnNew, Me.btnEdit, Me.btnView, Me.btnDelete, Me.btnSearch, Me.btnGridSettings, Me.btnSaveXLS, Me.btnChart, Me.btnPrintGrid, Me.btnFastReports, Me.btnExit})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(800, 33)
        Me.ToolBar.Stretch = True
        Me.ToolBar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ToolBar.TabIndex = 0
        Me.ToolBar.TabStop = False
        '
        'btnNew
        '
        Me.btnNew.Image = Global.MelriRia.My.Resources.Resources.Add_241
        Me.btnNew.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnNew.ImagePaddingHorizontal = 8
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Tooltip = "افزودن Insert"
        '
        'btnEdit
        '
        Me.btnEdit.Image = Global.MelriRia.My.Resources.Resources.Edit_24
        Me.btnEdit.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnEdit.ImagePaddingHorizontal = 8
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Tooltip = "ویرایش F2"
        '
        'btnView
        '
        Me.btnView.Image = Global.MelriRia.My.Resources.Resources.view_24
        Me.btnView.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnView.ImagePaddingHorizontal = 8
        Me.btnView.Name = "btnView"
        Me.btnView.Tooltip = "مشاهده F3"
        '
        'btnDelete
        '
        Me.btnDelete.Image = Global.MelriRia.My.Resources.Resources.Delete_24
        Me.btnDelete.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnDelete.ImagePaddingHorizontal = 8
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Tooltip = "حذف"
        '
        'btnSearch
        '
        Me.btnSearch.Image = Global.MelriRia.My.Resources.Resources.find_24
        Me.btnSearch.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSearch.ImagePaddingHorizontal = 8
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Tooltip = "جستجو"
        '
        'btnGridSettings
        '
        Me.btnGridSettings.Image = Global.MelriRia.My.Resources.Resources.table
        Me.btnGridSettings.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridSettings.ImagePaddingHorizontal = 8
        Me.btnGridSettings.Name = "btnGridSettings"
        Me.btnGridSettings.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSingleCard, Me.btnCardView, Me.btnGridView, Me.btnGridEXGroupByBoxVisible, Me.btnShowFieldChooser, Me.btnGridEXFont, Me.btnGridExAutoResize, Me.btnGridExAutoResize_2, Me.btnGridExColumnsStyle, Me.btnSaveGridStructure, Me.btnDeleteGridStructure})
        Me.btnGridSettings.Tooltip = "تنظیمات شبکه نمایش داده"
        '
        'btnSingleCard
        '
        Me.btnSingleCard.Image = Global.MelriRia.My.Resources.Resources.element
        Me.btnSingleCard.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSingleCard.ImagePaddingHorizontal = 8
        Me.btnSingleCard.Name = "btnSingleCard"
        Me.btnSingleCard.Text = "نمایش تک کاردکس"
        Me.btnSingleCard.Tooltip = "نمایش تک کاردکس"
        '
        'btnCardView
        '
        Me.btnCardView.Image = Global.MelriRia.My.Resources.Resources.elements2
        Me.btnCardView.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCardView.ImagePaddingHorizontal = 8
        Me.btnCardView.Name = "btnCardView"
        Me.btnCardView.Text = "نمایش کاردکسی"
        Me.btnCardView.Tooltip = "نمایش کاردکسی"
        '
        'btnGridView
        '
        Me.btnGridView.Image = Global.MelriRia.My.Resources.Resources.table1
        Me.btnGridView.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridView.ImagePaddingHorizontal = 8
        Me.btnGridView.Name = "btnGridView"
        Me.btnGridView.Text = "نمایش شبکه"
        Me.btnGridView.Tooltip = "نمایش شبکه"
        '
        'btnGridEXGroupByBoxVisible
        '
        Me.btnGridEXGroupByBoxVisible.Image = Global.MelriRia.My.Resources.Resources.branch
        Me.btnGridEXGroupByBoxVisible.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridEXGroupByBoxVisible.ImagePaddingHorizontal = 8
        Me.btnGridEXGroupByBoxVisible.Name = "btnGridEXGroupByBoxVisible"
        Me.btnGridEXGroupByBoxVisible.Text = "امکان گروه بندی اطلاعات"
        Me.btnGridEXGroupByBoxVisible.Tooltip = "امکان گروه بندی اطلاعات"
        '
        'btnShowFieldChooser
        '
        Me.btnShowFieldChooser.Image = Global.MelriRia.My.Resources.Resources.preferences
        Me.btnShowFieldChooser.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnShowFieldChooser.ImagePaddingHorizontal = 8
        Me.btnShowFieldChooser.Name = "btnShowFieldChooser"
        Me.btnShowFieldChooser.Text = "نمایش ستونهای مخفی"
        Me.btnShowFieldChooser.Tooltip = "نمایش ستونهای مخفی"
        '
        'btnGridEXFont
        '
        Me.btnGridEXFont.Image = Global.MelriRia.My.Resources.Resources.font
        Me.btnGridEXFont.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridEXFont.ImagePaddingHorizontal = 8
        Me.btnGridEXFont.Name = "btnGridEXFont"
        Me.btnGridEXFont.Text = "انتخاب فونت شبکه داده"
        Me.btnGridEXFont.Tooltip = "انتخاب فونت شبکه داده"
        '
        'btnGridExAutoResize
        '
        Me.btnGridExAutoResize.Image = Global.MelriRia.My.Resources.Resources.layout_horizontal
        Me.btnGridExAutoResize.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridExAutoResize.ImagePaddingHorizontal = 8
        Me.btnGridExAutoResize.Name = "btnGridExAutoResize"
        Me.btnGridExAutoResize.Text = "تغییر سایز خانه های شبکه"
        Me.btnGridExAutoResize.Tooltip = "تغییر سایز خانه های شبکه"
        '
        'btnGridExAutoResize_2
        '
        Me.btnGridExAutoResize_2.Image = Global.MelriRia.My.Resources.Resources.layout_vertical
        Me.btnGridExAutoResize_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridExAutoResize_2.ImagePaddingHorizontal = 8
        Me.btnGridExAutoResize_2.Name = "btnGridExAutoResize_2"
        Me.btnGridExAutoResize_2.Text = "تغییر سایز خانه های شبکه"
        Me.btnGridExAutoResize_2.Tooltip = "تغییر سایز خانه های شبکه"
        '
        'btnGridExColumnsStyle
        '
        Me.btnGridExColumnsStyle.Image = Global.MelriRia.My.Resources.Resources.table_connection
        Me.btnGridExColumnsStyle.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGridExColumnsStyle.ImagePaddingHorizontal = 8
        Me.btnGridExColumnsStyle.Name = "btnGridExColumnsStyle"
        Me.btnGridExColumnsStyle.Text = "تنظیمات ستونها"
        Me.btnGridExColumnsStyle.Tooltip = "تنظیمات ستونها"
        Me.btnGridExColumnsStyle.Visible = False
        '
        'btnSaveGridStructure
        '
        Me.btnSaveGridStructure.Image = Global.MelriRia.My.Resources.Resources.disk_blue
        Me.btnSaveGridStructure.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSaveGridStructure.ImagePaddingHorizontal = 8
        Me.btnSaveGridStructure.Name = "btnSaveGridStructure"
        Me.btnSaveGridStructure.PopupAnimation = DevComponents.DotNetBar.ePopupAnimation.Unfold
        Me.btnSaveGridStructure.Text = "ذخیره فرمت نمایش شبکه داده"
        Me.btnSaveGridStructure.Tooltip = "ذخیره فرمت نمایش شبکه داده"
        '
        'btnDeleteGridStructure
        '
        Me.btnDeleteGridStructure.Image = Global.MelriRia.My.Resources.Resources.reload_24
        Me.btnDeleteGridStructure.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnDeleteGridStructure.ImagePaddingHorizontal = 8
        Me.btnDeleteGridStructure.Name = "btnDeleteGridStructure"
        Me.btnDeleteGridStructure.Text = "بازگرداندن فرمت نمایش شبکه داده به پیش فرض"
        Me.btnDeleteGridStructure.Tooltip = "بازگرداندن فرمت نمایش شبکه داده به پیش فرض"
        '
        'btnSaveXLS
        '
        Me.btnSaveXLS.Image = Global.MelriRia.My.Resources.Resources.excel_24
        Me.btnSaveXLS.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSaveXLS.ImagePaddingHorizontal = 8
        Me.btnSaveXLS.Name = "btnSaveXLS"
        Me.btnSaveXLS.Tooltip = "ذخیره بصورت فایل اکسل"
        '
        'btnChart
        '
        Me.btnChart.Image = Global.MelriRia.My.Resources.Resources.Chart_24
        Me.btnChart.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnChart.ImagePaddingHorizontal = 8
        Me.btnChart.Name = "btnChart"
        Me.btnChart.Tooltip = "مشاهده اطلاعات بصورت دسته بندی شده"
        '
        'btnPrintGrid
        '
        Me.btnPrintGrid.Image = Global.MelriRia.My.Resources.Resources.printer
        Me.btnPrintGrid.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnPrintGrid.ImagePaddingHorizontal = 8
        Me.btnPrintGrid.Name = "btnPrintGrid"
        Me.btnPrintGrid.Tooltip = "چاپ شبکه نمایش داده"
        '
        'btnFastReports
        '
        Me.btnFastReports.Image = Global.MelriRia.My.Resources.Resources.printer2
        Me.btnFastReports.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFastReports.ImagePaddingHorizontal = 8
        Me.btnFastReports.Name = "btnFastReports"
        Me.btnFastReports.Tooltip = "سایر گزارشات"
        '
        'btnExit
        '
        Me.btnExit.Image = Global.MelriRia.My.Resources.Resources.Exit__24
        Me.btnExit.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnExit.ImagePaddingHorizontal = 8
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Tooltip = "خروج"
        '
        'ucGridToolBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ToolBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "ucGridToolBar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(800, 33)
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar As DevComponents.DotNetBar.Bar
    Friend WithEvents btnNew As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSearch As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridSettings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSaveXLS As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSingleCard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCardView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridEXGroupByBoxVisible As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnShowFieldChooser As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridEXFont As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridExAutoResize As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridExAutoResize_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGridExColumnsStyle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSaveGridStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDeleteGridStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPrintGrid As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFastReports As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnChart As DevComponents.DotNetBar.ButtonItem

#End Region
End Class
