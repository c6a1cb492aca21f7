Imports ERP_Common.Enums

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Base of the window names WF_Operations gives this form when a workflow step opens it.
    ''' </summary>
    Public Const MyFormName As String = "AC_FrmNewDocH"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnAddArticles_Batch As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' The five batch entries are DotNetBar ButtonItem objects, not ButtonX controls, so they are
    ''' not placed on a panel like the other buttons.
    ''' </summary>
    Friend WithEvents btnAddArticles_Batch_T1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAddArticles_Batch_T2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAddArticles_Batch_T3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAddArticles_Batch_F1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAddArticles_Batch_E1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents chkShowArticles As DevComponents.DotNetBar.Controls.CheckBoxX
    ''' <summary>
    ''' These three panels have no child controls declared in this class and are kept only as
    ''' fields.
    ''' </summary>
    Friend WithEvents PanelToolBar_DefaultLocation As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_GridEX1_MinSize As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_GridEX1_MaxSize As DevComponents.DotNetBar.PanelEx

    ''' <summary>
    ''' The class name ends with a dot, so any text joined directly after it reads as a member of
    ''' ERP_WinFormApp.AC_FrmNewDocH.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_WinFormApp.AC_FrmNewDocH."

    Public FormMode_ As FrmNewEditModes 'فرم به چه صورت اجرا شده و چیست
    ''' <summary>
    ''' This mode is a separate field from FormMode_, so the two can hold different FrmNewEditModes
    ''' values at the same time, and setting one never changes the other.
    ''' </summary>
    Public FormMode_TempDocD_ As FrmNewEditModes 'فرم به چه صورت اجرا شده و چیست

    ''' <summary>
    ''' As a Long field, RowID_ holds 0 until a caller assigns it before the form is used.
    ''' </summary>
    Public RowID_ As Long 'ردیف جاری که باید وارد شده یا اصلاح شود

    ''' <summary>
    ''' RowID_DocD_ForFind_ is independent of RowID_ even though it carries the same note. It also
    ''' starts at 0.
    ''' </summary>
    Public RowID_DocD_ForFind_ As Long 'ردیف جاری که باید وارد شده یا اصلاح شود

    ''' <summary>
    ''' CalledFormName_ is Nothing until a caller sets it, so code that reads it must allow for an
    ''' unset value.
    ''' </summary>
    Public CalledFormName_ As String

    ''' <summary>
    ''' cn_Temp is Nothing until it is assigned, and nothing in this class opens or closes it.
    ''' </summary>
    Dim cn_Temp As SqlClient.SqlConnection 'متغیر اتصال به بانک اطلاعاتی
    ''' <summary>
    ''' current_RowID, dt_ and RowID_TempDocD_ are private and default to 0 or Nothing. Unlike the
    ''' Public fields above, they can only be set from inside the class.
    ''' </summary>
    Dim current_RowID As Long

    Dim dt_ As DataTable

    ''' <summary>
    ''' RowID_TempDocD_ is separate from RowID_ and current_RowID, so three row identifiers can be
    ''' held at once.
    ''' </summary>
    Dim RowID_TempDocD_ As Long

    ''' <summary>
    ''' WorkflowMode is a Boolean, so it is False unless a caller sets it.
    ''' </summary>
    Public WorkflowMode As Boolean 'این پارامتر مشخض می کند فرم باز شده در حالت نرمال است یا حالت روند گردش کار
    ''' <summary>
    ''' WF_WorkParams_ is Nothing by default. Code that uses it only when WorkflowMode is True must
    ''' not assume it is set otherwise.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams

    ''' <summary>
    ''' There is one Point field for each positioned control. Point is a value type, so each field
    ''' keeps its own copy of a location rather than a link to the control, and reads as (0, 0)
    ''' until it is assigned.
    ''' </summary>
    Dim lblDocNo_Left_Location As Point
    Dim lblRowDesc_Left_Location As Point
    Dim lblFarsiDate1_Left_Location As Point
    Dim lblucfAC_Fix_DocHType_ID_Left_Location As Point
    Dim ucfAC_Fix_DocHType_ID_Left_Location As Point
    Dim btnAddArticles_Batch_Left_Location As Point
    Dim chkShowArticles_Left_Location As Point
    Dim chkAccountNotClear_Left_Location As Point
    Dim chkArticleDesNotClear_Left_Location As Point
    Dim chkBedTotNotClear_Left_Location As Point
    Dim chkBesTotNotClear_Left_Location As Point
    Dim chkAC_Project_Left_Location As Point
    Dim chkAC_ExpenseCenter_Left_Location As Point
    Dim chkAC_AccountFloat_Left_Location As Point
    Dim btnSaveTempDocD_Left_Location As Point
    Dim btnCancelEditMode_Left_Location As Point
    Dim lblBedAndBesVariance_Left_Location As Point
    Dim ucfAC_AccountFloat_Left_Location As Point
    Dim btnEdit_TempDocD_Left_Location As Point
    Dim btnView_TempDocD_Left_Location As Point
    Dim btnDelete_TempDocD_Left_Location As Point
    Dim btnChangeSortInDocH_Up_Left_Location As Point
    Dim btnChangeSortInDocH_Down_Left_Location As Point
    Dim btnSelectArticles_Left_Location As Point
    Dim btnCopy_Left_Location As Point
    Dim btnPaste_Left_Location As Point
    Dim btnFind_Left_Location As Point
    Dim btnAddViaExcel_Left_Location As Point
    Dim btnSaveExcel_Left_Location As Point
    Dim txtDocNo_Left_Location As Point
    Dim txtBedAndBesVariance_Left_Location As Point
    Dim UcFarsiDate1_Left_Location As Point
    Dim lblDocNoStar_Left_Location As Point
    Dim lblFarsiDate1Star_Left_Location As Point
    Dim lblucfAC_Fix_DocHType_IDStar_Left_Location As Point
    Dim txtRowDesc_Left_Location As Point
    Dim AC_ucExpenseCenterLastLevelSearch1_Left_Location As Point
    Dim AC_ucProjectLastLevelSearch1_Left_Location As Point
    Dim AC_ucAccLastLevelSearch1_Left_Location As Point
    Dim txtSearch_AC_AccountTree_Left_Location As Point
    Dim txtRowDesc_DocD_Left_Location As Point
    Dim ucBedTot_Left_Location As Point
    Dim ucBesTot_Left_Location As Point
    Dim txtFullRowCode_Left_Location As Point
    Dim txtFullRowName_Left_Location As Point
    Dim txtSearch_AC_Project_Left_Location As Point
    Dim txtAC_ProjectFullRowCode_Left_Location As Point
    Dim txtAC_ProjectFullRowName_Left_Location As Point
    Dim txtSearchAC_ExpenseCenter_Left_Location As Point
    Dim txtAC_ExpenseCenterFullRowCode_Left_Location As Point
    Dim txtAC_ExpenseCenterFullRowName_Left_Location As Point
    Dim ProgressBar_TempDocD_Left_Location As Point
    Dim btnGN_Appendix_Left_Location As Point
    Dim btnSaveAndNew_Left_Location As Point
    Dim btnSaveAndClose_Left_Location As Point
    ''' <summary>
    ''' btnExit is the last of the stored locations. The Save buttons and btnExit are included, so
    ''' the footer buttons are tracked the same way as the entry fields.
    ''' </summary>
    Dim btnExit_Left_Location As Point

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try with Finally makes sure the base Form's Dispose still runs even if disposing the
        ' components container throws.
        Try
            ' When disposing is False, the managed components are skipped and only the base class
            ' cleanup runs. When components is Nothing, there is nothing to release here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Calling the base Dispose last lets the Form tear down its own handle and child
            ' controls after the container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
