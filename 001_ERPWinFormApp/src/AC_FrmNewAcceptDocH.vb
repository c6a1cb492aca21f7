' Records a new acceptance step on an existing accounting document and shows the document's
' header, its acceptance history and the next acceptance level. On load, SHOW_INFO_ fills the
' header fields and calls Show_Next_AcceptLevel, which stores the next level id in
' AC_AcceptDocLevel_ID_. Saving runs Validating_, which recomputes that level and checks balance,
' line count, lock and user rights, and then INSERT_, which writes the acceptance row in one
' transaction. In workflow mode the same transaction also marks the calling process step as
' approved, and the cartable grid is refreshed afterwards.
Imports Microsoft.VisualBasic
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class AC_FrmNewAcceptDocH

    ''' <summary>
    ''' Base of the window names WF_Operations gives this form when a workflow step opens it.
    ''' </summary>
    Public Const MyFormName As String = "AC_FrmNewAcceptDocH"
    ''' <summary>
    ''' Id of the document header being accepted; the caller must set it before the form loads,
    ''' because every query here filters on it, and -1 matches no document.
    ''' </summary>
    Public AC_DocH_ID_ As Int64 = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Next acceptance level id, written only by Show_Next_AcceptLevel; -1 means no next level was
    ''' found, and Validating_ refuses to save in that case.
    ''' </summary>
    Private AC_AcceptDocLevel_ID_ As Integer = -1
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Must be set whenever WorkflowMode is True, since INSERT_ and SaveData read its
    ''' WF_ProcessStep_ID without a null check.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

#Region "Event Handlers ----------------------------------------------------------------------------------------------------------------"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveData(False)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape acts as the exit button and F3 as the save button, so keyboard use goes through the
    ''' same handlers as clicks.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
                btnSave.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtAC_AcceptDocLevel_N.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key stops the Enter from reaching the text box, and the sent Tab
                ' moves focus to the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Main Functions ----------------------------------------------------------------------------------------------------------------"

    ''' <summary>
    ''' Nothing is written unless every check in Validating_ passes; on a failed insert, Err_.MsgErr
    ''' shows the ErrDesc that INSERT_ set.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        If Not INSERT_() Then
            Err_.MsgErr()
            Exit Sub
        End If
        If WorkflowMode Then Close()
        If IsCloseAfterSave_ Then
            Close()
        Else
            ' After a save that keeps the form open, the data is reset so the next level and the
            ' grid reflect the row just added.
            CLEAR_DATA_()
        End If

        ' ''اگر وارد فرم گردش کار ميشود
        If WorkflowMode AndAlso WF_FrmCartable.Visible Then
            WF_FrmCartable.Fill_Grid()
            WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim _AC_AcceptDocH As New AC_AcceptDocH
        Dim _AC_DocD As New AC_DocD
        Dim _AC_DocH As New AC_DocH

        '====== RowDesc
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        '=============================================

        '====== بررسی آخرین وضعیت سند حسابداری
        Dim RowID_ As Int64 = _AC_AcceptDocH.Get_MAX_RowID(AC_DocH_ID_)
        Dim AC_AcceptDocLevel_ID_BF As Integer = -1
        Dim Dt_AcceptDocH As DataTable = _AC_AcceptDocH.Select_By_RowID(RowID_)
        If Dt_AcceptDocH.Rows.Count > 0 Then
            AC_AcceptDocLevel_ID_BF = CInt(GetNumericValue(Dt_AcceptDocH.Rows(0).Item("AC_AcceptDocLevel_ID"), -1))
        End If
        '=====================================================================================

        '------------------ فقط سطح مدیر امکان تایید اسناد تایید نشده را دارند ------------------
        Dim RowID_Ekhtetamieh As Int64 = _AC_DocH.Get_RowID_Ekhtetamieh(CurrentFinancialYearInfo_.RowID)
        ' The CanEdit check is skipped only for the document whose id equals the Ekhtetamieh row
        ' id of the current financial year.
        If AC_DocH_ID_ <> RowID_Ekhtetamieh AndAlso Not General.GN_Validation.CanEdit(True) Then Return False
        '------------------------------------------------------------------------------------------

        '====== بررسی کردن سطح تایید بعدی
        Dim AC_AcceptDocLevel_ID_BF_ As Integer = AC_AcceptDocLevel_ID_
        Show_Next_AcceptLevel()
        If AC_AcceptDocLevel_ID_BF_ <> AC_AcceptDocLevel_ID_ Then
            If Msg.Question("سطح تایید تغییر کرده است" & vbCrLf & "آیا با این وجود از ادامه عملیات مطمئن هستید", "هشدار") = MsgBoxResult.No Then Return False
        End If
        '=====================================================================================

        '====== بررسی انتخاب شدن سطح بعدی
        If AC_AcceptDocLevel_ID_ = -1 Then
            Msg.Err("سطح تایید مشخص نیست", "خطا")
            txtAC_AcceptDocLevel_N.Focus()
            Return False
        End If
        '=====================================================================================

        '====== بررسی دسترسی سطح تاییدی و ثبت کنند
        Dim _SC_UserInfo_AC_AcceptDocLevel As New ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel
        If Not _SC_UserInfo_AC_AcceptDocLevel.IsAccess_(AC_AcceptDocLevel_ID_, CurrentUserInfo_.RowID, True) Then Return False
        '=====================================================================================

        '====== بررسی اینکه قفل نشده باشد
        If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.Accounting, AC_DocH_ID_, True) Then Return False
        '=====================================================================================

        '====== بررسی تراز بودن
        If _AC_DocD.Get_SUM_BedTot(AC_DocH_ID_) <> _AC_DocD.Get_SUM_BesTot(AC_DocH_ID_) Then
            Msg.Err("سند تراز نمی باشد امکان تایید اسناد ناتراز وجود ندارد", "خطا")
            Return False
        End If
        '=====================================================================================

        '====== بررسی آرتیکل بودن
        If _AC_DocD.Get_Count(AC_DocH_ID_) = 0 Then
            Msg.Err("سند آرتیکلی ندارد امکان تایید اسناد بدون آرتیکل وجود ندارد", "خطا")
            Return False
        End If
        '=====================================================================================

        '====== آیا ویرایش این سند برای کاربر فعلی امکان پذیر است؟
        If Not _AC_DocH.CanEdit(AC_DocH_ID_, True) Then Return False
        '=====================================================================================

        Return True
    End Function
    Private Function INSERT_() As Boolean
        Dim res As Boolean = False
        ' The connection is opened only inside the Try, so a failure to open is also caught and
        ' stored in ErrDesc.
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            ' Every database object below is built with this transaction, so the acceptance row,
            ' the header update and the workflow updates succeed or fail together.
            Dim Tr As SqlTransaction = Cn.BeginTransaction
            Dim _UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

            Dim _AC_AcceptDocH As New AC_AcceptDocH(Tr, Cn)
            ' On each Exit Try before Commit, res stays False and the transaction is never
            ' committed, so none of its writes take effect once the connection closes.
            If Not _AC_AcceptDocH.Insert_(AC_DocH_ID_, AC_AcceptDocLevel_ID_, txtRowDesc.Text, _UniqueIdentifier) Then Exit Try
            ' Runs after the insert and inside the same transaction, so the header update can see
            ' the new acceptance row.
            If Not _AC_AcceptDocH.Update_AC_DocH_AC_AcceptDocHRowID_Last(AC_DocH_ID_) Then Exit Try

            '------------------ Workflow -------------------
            If WorkflowMode Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                Dim _Dt As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                '---
                If _Dt.Rows.Count > 0 AndAlso CInt(GetNumericValue(_Dt.Rows(0).Item("WF_Fix_ProcessStepResult_ID"), -1)) = WF_Fix_ProcessStepResult.Approved Then
                    Err_.ErrDesc = "سند انتخاب شده قبلآ تایید شده است" & vbCrLf & "این کار قبلآ انجام شده است"
                    res = False
                    Exit Try
                End If
                '---
                If Not WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, AC_DocH_ID_) Then
                    res = False
                    Exit Try
                End If
                If Not WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Approved) Then
                    res = False
                    Exit Try
                End If
            End If
            '--------------------------------------------------------

            Tr.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure, because the Catch above handles
        ' every exception.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        Return res
    End Function
    Private Sub SHOW_INFO_()
        ' The fields are cleared first, so a document id that returns no row leaves them blank
        ' instead of showing stale values.
        txtDocNo.Text = ""
        txtRowDesc_DocH.Text = ""
        txtFDate.Text = ""
        txtInsertedBy_N.Text = ""
        txtUpdatedBy_N.Text = ""
        txtAC_Fix_DocHType_ID_N.Text = ""
        txtFDateInsert.Text = ""
        txtFDateUpdate.Text = ""
        txtFTimeInsert.Text = ""
        txtFTimeUpdate.Text = ""
        txtRowUpdateVersion.Text = ""

        Dim _AC_DocH As New AC_DocH
        Dim Dt As New DataTable
        Dt = _AC_DocH.Select_By_RowID_FullInfo(AC_DocH_ID_, "")
        If Dt.Rows.Count > 0 Then
            txtDocNo.Text = GetStringValue(Dt.Rows(0).Item("DocNo"), "")
            txtRowDesc_DocH.Text = GetStringValue(Dt.Rows(0).Item("RowDesc"), "")
            txtFDate.Text = GetStringValue(Dt.Rows(0).Item("FDate"), "")
            txtInsertedBy_N.Text = GetStringValue(Dt.Rows(0).Item("InsertedBy_N"), "")
            txtUpdatedBy_N.Text = GetStringValue(Dt.Rows(0).Item("UpdatedBy_N"), "")
            txtAC_Fix_DocHType_ID_N.Text = GetStringValue(Dt.Rows(0).Item("AC_Fix_DocHType_ID_N"), "")
            txtFDateInsert.Text = GetStringValue(Dt.Rows(0).Item("FDateInsert"), "")
            txtFDateUpdate.Text = GetStringValue(Dt.Rows(0).Item("FDateUpdate"), "")
            txtFTimeInsert.Text = GetStringValue(Dt.Rows(0).Item("FTimeInsert"), "")
            txtFTimeUpdate.Text = GetStringValue(Dt.Rows(0).Item("FTimeUpdate"), "")
            txtRowUpdateVersion.Text = GetStringValue(Dt.Rows(0).Item("RowUpdateVersion"), "")
        End If
        Dt = Nothing
        _AC_DocH = Nothing
        '=============================

        Show_Next_AcceptLevel()
    End Sub
    Private Sub Show_Next_AcceptLevel()
        ' Reset first, so any path that finds nothing leaves the -1 sentinel and an empty level
        ' name.
        AC_AcceptDocLevel_ID_ = -1
        txtAC_AcceptDocLevel_N.Text = ""

        '------------------------------------- بدست آوردن سطح تایید فعلي ---------------------------------------
        Dim _AC_AcceptDocH As New AC_AcceptDocH
        ' The acceptance row with the highest RowID for the document is taken as its current
        ' state; with no acceptances, the level id stays -1.
        Dim RowID_ As Int64 = _AC_AcceptDocH.Get_MAX_RowID(AC_DocH_ID_)
        Dim AC_AcceptDocLevel_ID_BF As Integer = -1
        Dim Dt_AcceptDocH As DataTable = _AC_AcceptDocH.Select_By_RowID(RowID_)
        If Dt_AcceptDocH.Rows.Count > 0 Then
            AC_AcceptDocLevel_ID_BF = CInt(GetNumericValue(Dt_AcceptDocH.Rows(0).Item("AC_AcceptDocLevel_ID"), -1))
        End If
        '------------------------------------------------------------------------

        '------------------------------------- بدست آوردن سطح تایید بعدی ---------------------------------------
        Dim _AC_AcceptDocLevel As New AC_AcceptDocLevel
        Dim Dt_AC_AcceptDocLevel As DataTable = _AC_AcceptDocLevel.Select_By_RowID(AC_AcceptDocLevel_ID_BF)
        Dim AcceptLevel_ As Integer = -1
        If Dt_AC_AcceptDocLevel.Rows.Count > 0 Then
            ' The level id is turned into its AcceptLevel number; for example, a latest row at
            ' level id 7 whose AcceptLevel is 2 asks the next lookup for the level after 2, and a
            ' document with no acceptance passes -1.
            AcceptLevel_ = CInt(GetNumericValue(Dt_AC_AcceptDocLevel.Rows(0).Item("AcceptLevel"), -1))
        End If
        Dim AC_AcceptDocLevel_ID_AF As Int64 = -1
        AC_AcceptDocLevel_ID_AF = _AC_AcceptDocLevel.Get_Next_AcceptLevel_RowID(AcceptLevel_)
        '------------------------------------------------------------------------
        AC_AcceptDocLevel_ID_ = CInt(AC_AcceptDocLevel_ID_AF)
        '------------------------------------------------------------------------

        Dt_AC_AcceptDocLevel = Nothing
        ' The name of the next level is shown only when its row exists.
        Dt_AC_AcceptDocLevel = _AC_AcceptDocLevel.Select_By_RowID(AC_AcceptDocLevel_ID_AF)
        If Dt_AC_AcceptDocLevel.Rows.Count > 0 Then
            txtAC_AcceptDocLevel_N.Text = GetStringValue(Dt_AC_AcceptDocLevel.Rows(0).Item("RowName"), "")
        End If
    End Sub


#End Region

#Region "Others ----------------------------------------------------------------------------------------------------------------"

    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500

        ' SHOW_INFO_ runs before Fill_Grid and also sets AC_AcceptDocLevel_ID_, so the level is
        ' known before the user can save.
        SHOW_INFO_()
        Fill_Grid()
        ' Taken after the designer size is applied, so the form cannot be shrunk below its initial
        ' layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        ' The grid style is applied after Fill_Grid has bound the data.
        LoadSettings()

        If WorkflowMode Then Set_WorkflowMode()
    End Sub
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        Show_Next_AcceptLevel()
        Fill_Grid()
        txtRowDesc.Focus()
    End Sub
    ''' <summary>
    ''' Binds every acceptance row of AC_DocH_ID_ to the grid; it is called at load and after each
    ''' save that keeps the form open.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim _AC_AcceptDocH As New AC_AcceptDocH
        GridEX1.DataSource = _AC_AcceptDocH.Select_All(AC_DocH_ID_, "")
    End Sub
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
        Else

        End If
    End Sub

#End Region

#Region "Save & Load Settings ----------------------------------------------------------------------------------------------------------------"

    Private Sub LoadSettings()
        ' Any error while styling the grid is swallowed, so a styling failure never stops the form
        ' from opening.
        Try

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()

    End Sub
End Class
