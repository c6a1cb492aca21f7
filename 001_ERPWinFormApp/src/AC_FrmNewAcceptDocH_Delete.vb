' Lets a user remove the most recent acceptance record of one accounting document, identified by
' AC_DocH_ID_. On load, the header text boxes are filled from the document's full info and the
' grid is bound to all of its acceptance rows. Save runs Validating_, then DELETE_ on the highest
' acceptance RowID, then reloads the grid. Validation compares that database maximum with the
' grid's last row to detect changes made after the form was filled. The delete and the follow-up
' update of the document run in one transaction.
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Security
Imports ERP_WinFormApp.ClsGeneral
Imports WelmeviaLibrary
Imports ERP_WinFormApp.General
Imports ERP_Common
Imports System.Drawing
Imports System.Windows.Forms

Public Class AC_FrmNewAcceptDocH_Delete

    ''' <summary>
    ''' -1 means no document. SHOW_INFO_ and Fill_Grid read this value during Load, so it must be
    ''' assigned before the form is shown.
    ''' </summary>
    Public AC_DocH_ID_ As Long = -1
    Public CalledForm_ As Form = Nothing


#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Passes False, so after a successful delete the form stays open and the grid reloads, ready
    ''' for the next level to be removed.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

#End Region

#Region "Form KeyDown"

    ''' <summary>
    ''' Escape and F3 go through PerformClick, so keyboard and mouse take the same path. F2 is
    ''' matched but does nothing.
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only on controls attached with AddHandler. Enter is
    ''' swallowed and turned into a Tab to move focus.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")

        End Select
    End Sub

#End Region

#Region "SaveData"

    ''' <summary>
    ''' The maximum RowID is read again after validation, so the delete targets whatever row is the
    ''' maximum at that moment.
    ''' </summary>
    Private Sub SaveData( _
        ByVal IsCloseAfterSave_ As Boolean _
        )
        If Not Validating_() Then Exit Sub


        Dim _AC_AcceptDocH_MAX_RowID As Long
        Dim _AC_AcceptDocH As New AC_AcceptDocH

        _AC_AcceptDocH_MAX_RowID = _AC_AcceptDocH.Get_MAX_RowID(AC_DocH_ID_)

        If Not DELETE_( _AC_AcceptDocH_MAX_RowID _
                        ) Then
            Exit Sub
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure returns False. Each check is called with True so
    ''' that it reports its own message. The concurrency check comes first, so a stale grid is dealt
    ''' with before any other message.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _AC_AcceptDocH_MAX_RowID As Long
        Dim _AC_AcceptDocH_MAX_RowID_In_Form As Long
        Dim _AC_AcceptDocH As New AC_AcceptDocH
        Dim _AC_DocH As New AC_DocH

        _AC_AcceptDocH_MAX_RowID = _AC_AcceptDocH.Get_MAX_RowID(AC_DocH_ID_)


        ' Stays -1 when the maximum row is not found, and IsAccess_ then receives -1.
        Dim _AC_AcceptDocLevel_ID_of_Max As Integer = -1

        Dim MAXdtbl As DataTable = _AC_AcceptDocH.Select_By_RowID(_AC_AcceptDocH_MAX_RowID)

        If MAXdtbl.Rows.Count > 0 Then
            _AC_AcceptDocLevel_ID_of_Max = CType(WelmeviaValidation.Validating.GetNumericValue(MAXdtbl.Rows(0).Item("AC_AcceptDocLevel_ID"), -1), Integer)
        End If

        '-------------------------------------------------------------------------------------
        ' _AC_AcceptDocH_MAX_RowID تغییر اطلاعات توسط کاربر دیگری باشد و بعد از پر شدن فرم
        '-------------------------------------------------------------------------------------

        If GridEX1.RowCount > 0 Then
            ' Example: the database maximum is 57 but the grid's last row shows 55, so rows
            ' changed after loading. Validation then returns False even if the user agrees to
            ' refresh, so Save must be pressed again. An empty grid gives -1, which matches only
            ' when the database also returns -1, and the later -1 check stops that case.
            _AC_AcceptDocH_MAX_RowID_In_Form = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(GridEX1.RowCount - 1).Cells("RowID").Value, -1), Long)
        Else
            _AC_AcceptDocH_MAX_RowID_In_Form = -1
        End If

        If _AC_AcceptDocH_MAX_RowID <> _AC_AcceptDocH_MAX_RowID_In_Form Then
            If WelmeviaLibrary.Msg.Question("اطلاعات مربوطه توسط کاربر دیگری تغییر یافته است" & vbCrLf & "آیا اطلاعات روی صفحه تازه سازی گردند", "هشدار") = MsgBoxResult.Yes Then
                Fill_Grid()
            End If
            Return False
        End If
        '-----------------------------------------------------
        ' بررسی عدم انجام امور اختتامیه برای سال مالی جاری
        '-----------------------------------------------------


        Dim FinancialYear_Ekhtetamieh_ As Long
        ' The GN_Validation.CanEdit check is skipped only when this document's ID equals the RowID
        ' that Get_RowID_Ekhtetamieh returns for the current financial year.
        FinancialYear_Ekhtetamieh_ = _AC_DocH.Get_RowID_Ekhtetamieh(ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)

        If AC_DocH_ID_ <> FinancialYear_Ekhtetamieh_ Then
            If Not ERP_WinFormApp.General.GN_Validation.CanEdit(True) Then
                Return False
            End If
        End If

        '--------------------------------------------------
        ' AC_AcceptDocH_MAX_RowID عدم وارد كردن 
        '--------------------------------------------------
        If _AC_AcceptDocH_MAX_RowID = -1 Then
            ' Reached when the document has no acceptance rows, so there is nothing to remove.
            WelmeviaLibrary.Msg.Err("سطح تایید مشخص نیست", "خطا")
            Return False
        End If

        '--------------------------------------------------
        ' بررسی دسترسی کاربر به تایید سند
        '--------------------------------------------------

        Dim _SC_UserInfo_AC_AcceptDocLevel As New SC_UserInfo_AC_AcceptDocLevel()

        ' Access is checked against the level of the row about to be deleted, for the current
        ' user.
        If Not _SC_UserInfo_AC_AcceptDocLevel.IsAccess_(_AC_AcceptDocLevel_ID_of_Max, ERP_Common.PublicVariables.CurrentUserInfo_.RowID, True) Then
            Return False
        End If

        '--------------------------------------------------
        '           ReferenceNo بررسی وجود
        '--------------------------------------------------

        If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH_Referenced, AC_DocH_ID_, True) Then
            Return False
        End If

        '--------------------------------------------------
        '           AC_DocH_IsVerifyed بررسی تایید سند
        '--------------------------------------------------

        If Not _AC_DocH.CanEdit(AC_DocH_ID_, True) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Both database calls share Conn and Tran through the AC_AcceptDocH constructor. Commit
    ''' happens only when both return True, because Exit Try jumps past it.
    ''' </summary>
    Private Function DELETE_( _
            ByVal _AC_AcceptDocH_MAX_RowID As Long _
            ) As Boolean

        Dim _Result As Boolean = False

        Dim Conn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Conn.Open()
            Dim Tran As SqlClient.SqlTransaction
            Tran = Conn.BeginTransaction()

            Dim _AC_AcceptDocH As New AC_AcceptDocH(Tran, Conn)

            If Not _AC_AcceptDocH.Delete_( _
                                        _AC_AcceptDocH_MAX_RowID _
                                        ) Then
                Exit Try
            End If
            ' Runs after the delete and inside the same transaction, so it sees the acceptance
            ' table without the removed row.
            If Not _AC_AcceptDocH.Update_AC_DocH_AC_AcceptDocHRowID_Last(AC_DocH_ID_) Then
                Exit Try
            End If

            Tran.Commit()
            _Result = True

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
        End Try

        ' Every path out of the Try reaches this close, including Exit Try and a caught exception.
        ' Any failure returns False, and a caught exception is also shown to the user.
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Return _Result

    End Function

#End Region

#Region "Show_ INFO_"

    ''' <summary>
    ''' Every box is cleared first, so a document that returns no row leaves the boxes empty rather
    ''' than holding old values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        '----------------------------------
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
        '----------------------------------

        Dim _AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim dt_AC_DocH As DataTable = New DataTable
        ' The second argument is passed as an empty string, and only the first returned row is
        ' used.
        dt_AC_DocH = _AC_DocH.Select_By_RowID_FullInfo(AC_DocH_ID_, "")

        If dt_AC_DocH.Rows.Count > 0 Then
            txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("DocNo"), "")
            txtRowDesc_DocH.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("RowDesc"), "")
            txtFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("FDate"), "")
            txtInsertedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("InsertedBy_N"), "")
            txtUpdatedBy_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("UpdatedBy_N"), "")
            txtAC_Fix_DocHType_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("AC_Fix_DocHType_ID_N"), "")
            txtFDateInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("FDateInsert"), "")
            txtFDateUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("FDateUpdate"), "")
            txtFTimeInsert.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("FTimeInsert"), "")
            txtFTimeUpdate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("FTimeUpdate"), "")
            txtRowUpdateVersion.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_AC_DocH.Rows(0).Item("RowUpdateVersion"), "")
        End If
        dt_AC_DocH = Nothing
        _AC_DocH = Nothing

    End Sub

    ''' <summary>
    ''' SHOW_INFO_ and Fill_Grid need AC_DocH_ID_ already set. MinimumSize is taken from the
    ''' designed size, so the window can grow but not shrink below it.
    ''' </summary>
    Private Sub FormLoadEvents()

        SHOW_INFO_()
        Fill_Grid()

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

#End Region

#Region "Clear_Data"

    ''' <summary>
    ''' Reloading the grid keeps its last row equal to the database maximum, so the next Save passes
    ''' the concurrency check.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

#End Region

#Region "Fill"
    ''' <summary>
    ''' Public so other code can refresh the grid. Validating_ relies on the last row of this data
    ''' source holding the highest RowID.
    ''' </summary>
    Public Sub Fill_Grid()

        Dim _AC_AcceptDocH As New ERP_DatabaseLayer.Accounting.AC_AcceptDocH()
        GridEX1.DataSource = _AC_AcceptDocH.Select_All(AC_DocH_ID_, "")

    End Sub


#End Region

#Region "Save & Load Settings"

    ''' <summary>
    ''' Any exception from styling the grid is swallowed, so the form still opens with default
    ''' styling.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            Call SetDatagridviewStyle(GridEX1)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "SetUserAccess"

    Private Sub SetUserAccess()

    End Sub


#End Region


End Class
