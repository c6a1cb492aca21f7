Imports ERP_Common
Imports ERP_DatabaseLayer.Warehouse.WH_OutputDocH
Imports ERP_WinFormApp.Workflow

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SL_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose call. When disposing is False
            ' the call comes from the finalizer, and other managed objects may already be gone.
            ' The container stays Nothing when the designer placed no non-visual components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnRemoveSL_BeforeInvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtSL_BeforeInvoiceH_Info As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelectSL_BeforeInvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfSL_AccDocPatternType_InvoiceH As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX22 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAC_Doc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewWH_OutputDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblWH_OutputDocH_SelectionMode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStartWH_OutputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblWH_OutputDocH As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnWH_OutputDocH As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' New_ is the mode the form keeps if no caller assigns another one (the menu's new invoice).
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_ 'تعریف متغییر برای نگهداری مود فرم
    ''' <summary>
    ''' This starts at -1 and keeps that value until a caller supplies a row.
    ''' </summary>
    Public RowID_ As Int64 = -1 'اگر فرم بخواهد در مود ویرایش فراخوانی شود این متغییر مبین ردیفی است که باید ویرایش شود
    Public CalledForm_ As Form = Nothing 'اگر این فرما از فرم دیگری فراخوانی شده باشد آین متغییر به آن فرم اشاره خواهد کرد


    Private CancelMode_ As Boolean = False 'اگر کاربر در جریان ویرایش روی دکمه انصراف کلیک کند این متغییر مقدار		 بپذیرد تا مترجم بداند که باید تغییرات ویرایش را به بانک اطلاعاتی اعمال کند
    ''' <summary>
    ''' This starts at -1, separate from RowID_, and keeps that value until a row is created or
    ''' loaded.
    ''' </summary>
    Private current_RowID As Int64 = -1 'این متغییر جهت نگهداری کلید اصلی ردیفی است که در حال ایجاد یا ویرایش است
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1 'در این متغییر ردیفی که از جدول شخص انتخاب شده ذخیره خواهد شد
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1 'در این متغییر ردیفی که از جدول شخص انتخاب شده ذخیره خواهد شد


    ''' <summary>
    ''' This stays Nothing until a warehouse output document is assigned. Code that reads it must
    ''' allow for that.
    ''' </summary>
    Private WH_OutputDocH_INFO_ As WH_OutputDocH_INFO


    Public WorkflowMode As Boolean = False 'برای تعیین شکل اجرای فرم بر حسب موضوعات گردشی
    ''' <summary>
    ''' This is created together with the form, so it is not Nothing even when WorkflowMode is
    ''' False.
    ''' </summary>
    Public WF_WorkParams_ As New WF_WorkParams

    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent runs, so any code that touches a
    ''' control must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
