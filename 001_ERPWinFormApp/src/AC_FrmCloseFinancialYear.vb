' A Windows form for year-end closing of accounting documents. Its main job is to mark every
' eligible document header as fixed (final), or to undo that. The fix path first validates: when
' the application setting requires it, every candidate header must be accepted to the last
' approval level, and there must be no unbalanced documents. It then updates each unfixed header
' on one SQL connection and transaction while a progress bar advances. Undoing follows the same
' loop without validation. Two more buttons only show instructions for closing temporary and
' permanent accounts through the new-document form.
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General
Imports System.Data.SqlClient


Public Class AC_FrmCloseFinancialYear
    Public CalledForm_ As System.Windows.Forms.Form = Nothing


    
#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Settings are saved on every close, whatever triggered it.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so focus moves to the next control; SuppressKeyPress keeps the Enter
    ''' key from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Expands the button so its sub-items, which run the fix and undo handlers, become reachable.
    ''' </summary>
    Private Sub btnFixed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixed.Click
        btnFixed.Expanded = True
    End Sub

    ''' <summary>
    ''' Only an explicit No answer aborts. Validation must pass before any update runs. Each called
    ''' function reports its own failures, so only success gets a message here. The label and
    ''' progress bar are reset on every outcome.
    ''' </summary>
    Private Sub btnFixed_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixed_1.Click
        If Msg.Question("آیا کلیه اسناد حسابداری قطعی گردند", "تایید عملیات قطعی کردن اسناد") <> MsgBoxResult.No Then
            If Validating_UPDATE_DocNo_Fixed() Then
                If UPDATE_DocNo_Fixed() Then
                    Msg.Info("عملیات با موفقیت انجام شد")
                End If
            End If
        End If
        lblOperation.Text = ""
        ProgressBarX1.Visible = False
    End Sub

    ''' <summary>
    ''' Unlike fixing, undoing runs no validation and goes straight to the transactional update.
    ''' </summary>
    Private Sub btnFixed_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixed_2.Click
        If Msg.Question("آیا کلیه اسناد حسابداری از حالت قطعی خارج گردند", "تایید عملیات رد قطعی کردن اسناد") <> MsgBoxResult.No Then
            If UPDATE_DocNo_Fixed_Cancel() Then
                Msg.Info("عملیات با موفقیت انجام شد")
            End If
        End If
        lblOperation.Text = ""
        ProgressBarX1.Visible = False
    End Sub


    Private Sub btnCloseTempoaryAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseTempoaryAccounts.Click
        Dim MsgMessage As String = ""

        MsgMessage = MsgMessage & "جهت عملیات بستن حسابهای موقت کارهای زیر را انجام دهید" & vbCrLf & vbCrLf
        MsgMessage = MsgMessage & "فرم افزودن سند جدید حسابداری را بازکنید" & vbCrLf
        MsgMessage = MsgMessage & "نوع سند را 'بستن حسابها' انتخاب کنید" & vbCrLf
        MsgMessage = MsgMessage & "با استفاده از دکمه انتقال مانده حسابهای موقت عملیات را تکمیل کنید" & vbCrLf

        Msg.Info(MsgMessage)

    End Sub


    Private Sub btnTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTerminate.Click
        Dim MsgMessage As String = ""

        MsgMessage = MsgMessage & "جهت عملیات صدور سند اختتامیه کارهای زیر را انجام دهید" & vbCrLf & vbCrLf
        MsgMessage = MsgMessage & "فرم افزودن سند جدید حسابداری را بازکنید" & vbCrLf
        MsgMessage = MsgMessage & "نوع سند را 'اختتامیه' انتخاب کنید" & vbCrLf
        MsgMessage = MsgMessage & "با استفاده از دکمه انتقال مانده حسابهای دائمی عملیات را تکمیل کنید" & vbCrLf

        Msg.Info(MsgMessage)
    End Sub

#End Region


#Region "Form Functions"
    Private Sub FormLoadEvents()
        lblOperation.Text = ""

        Call Fill_Combo()
        ' The minimum size is taken from the form's size at load, so the user can't shrink it
        ' below its designed size.
        Me.MinimumSize = Me.Size
        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    Private Sub Fill_Combo()


    End Sub

    ''' <summary>
    ''' Returns False at the first failed rule, after showing an error. No data is changed here; it
    ''' only reads through a connection-less AC_DocH.
    ''' </summary>
    Private Function Validating_UPDATE_DocNo_Fixed() As Boolean
        Dim AC_AcceptDocH As New AC_AcceptDocH
        Dim AC_DocH As New AC_DocH
        Dim GN_AppSetting As New GN_AppSetting

        lblOperation.Text = "در حال اعتبار سنجی داده ها"
        ' DoEvents lets the label repaint before the potentially slow queries below block the UI
        ' thread.
        My.Application.DoEvents()

        ' The per-document acceptance check applies only when this setting is on. A RowID that is
        ' missing or non-numeric becomes -1 and is still passed to the check.
        If GN_AppSetting.Get_IsAC_DocHMustAcceptedToLastLevelBeforeFixing = True Then
            Dim DT As DataTable = AC_DocH.Select_For_Fixed()
            Dim Count As Integer = DT.Rows.Count - 1
            For J As Integer = 0 To Count
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(J).Item("RowID"), -1)
                If AC_AcceptDocH.Is_Accepted_To_LastLevel(RowID) = False Then
                    Msg.Err("برخی اسناد حسابداری به آخرین سطح تایید سند نرسیده اند" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                    Return False
                End If
            Next
        End If
        ' The balance check runs whether or not the acceptance setting is on. Any positive count,
        ' e.g. 3, blocks the whole operation and names the count in the error.
        Dim result As Long = AC_DocH.Get_Count_NotBalancedDocH
        If result > 0 Then
            Msg.Err("در دوره مالی جاری تعداد " & result.ToString() & " سند ناتراز وجود دارد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only after the transaction commits. On any failure, the message recorded in
    ''' Err_ is shown and False is returned.
    ''' </summary>
    Private Function UPDATE_DocNo_Fixed() As Boolean
        Dim Result As Boolean = False

        lblOperation.Text = "در حال قطعی کردن اسناد حسابداری"
        Err_.ClearErr()

        Dim CN As New SqlConnection(CnString)
        Try
            CN.Open()
            Dim TR As SqlTransaction = CN.BeginTransaction
            ' AC_DocH is bound to this transaction, so the select and every update below share it
            ' and commit together.
            Dim AC_DocH As New AC_DocH(TR, CN)

            Dim DT As DataTable = AC_DocH.Select_For_Fixed()
            Dim Count As Integer = DT.Rows.Count - 1
            With ProgressBarX1
                .Visible = True
                .Maximum = Count
                .Value = 0
            End With
            For J As Integer = 0 To Count
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(J).Item("RowID"), -1)
                Dim DocNo As Long = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(J).Item("DocNoFixed"), -1)
                ' A null or non-numeric DocNoFixed maps to -1 and means the header is not yet
                ' fixed. For example, of rows with DocNoFixed null and 12, only the first is
                ' updated.
                If DocNo = -1 Then
                    ' Leaving the Try on a failed update skips Commit, so Result stays False and
                    ' the error is reported below.
                    If AC_DocH.Update_Fixed(RowID) = False Then Exit Try
                End If
                ProgressBarX1.Value += 1
                ' DoEvents keeps the progress bar repainting during the loop.
                My.Application.DoEvents()
            Next
            TR.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        ' The connection is closed on both success and failure paths.
        If CN.State = ConnectionState.Open Then CN.Close()
        If Result = False Then Err_.MsgErr()
        ProgressBarX1.Visible = False
        Return Result
    End Function

    ''' <summary>
    ''' Mirrors UPDATE_DocNo_Fixed but uses the cancel selection and update. It has no validation
    ''' and sets no status label.
    ''' </summary>
    Private Function UPDATE_DocNo_Fixed_Cancel() As Boolean
        Dim Result As Boolean = False

        Err_.ClearErr()

        Dim CN As New SqlConnection(CnString)
        Try
            CN.Open()
            Dim TR As SqlTransaction = CN.BeginTransaction
            Dim AC_DocH As New AC_DocH(TR, CN)

            Dim DT As DataTable = AC_DocH.Select_For_Fixed_Cancel()
            Dim Count As Integer = DT.Rows.Count - 1
            With ProgressBarX1
                .Visible = True
                .Maximum = Count
                .Value = 0
            End With
            For J As Integer = 0 To Count
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(J).Item("RowID"), -1)
                Dim DocNo As Long = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(J).Item("DocNoFixed"), -1)
                ' The condition is the inverse of fixing: only headers that already have a numeric
                ' DocNoFixed are reverted; the others are just counted on the progress bar.
                If DocNo <> -1 Then
                    If AC_DocH.Update_Fixed_Cancel(RowID) = False Then Exit Try
                End If
                ProgressBarX1.Value += 1
                My.Application.DoEvents()
            Next
            TR.Commit()
            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        If CN.State = ConnectionState.Open Then CN.Close()
        If Result = False Then Err_.MsgErr()
        ProgressBarX1.Visible = False
        Return Result
    End Function


    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
