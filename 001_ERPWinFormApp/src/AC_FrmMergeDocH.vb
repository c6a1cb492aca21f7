' Load fills cboTarget from the vouchers selected in the calling form's grid, and the user picks
' the target there. Merge_ then reads its sources from that same DataView, so the combo's list
' decides which vouchers are merged and deleted. After a successful merge, the calling form's grid
' is refilled and the dialog closes.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' Merges the vouchers selected in AC_FrmSelectDocH (which checks locks, fixed and accepted
''' vouchers before opening this dialog) into the one chosen in cboTarget: the lines of every other
''' voucher move to the target after its last line, in their own order, and the emptied vouchers
''' are deleted, all in one transaction.
''' </summary>
Public Class AC_FrmMergeDocH

    ''' <summary>
    ''' Load and btnMerge_Click cast this to AC_FrmSelectDocH, so the caller must set it to that
    ''' form before the dialog loads.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        dt.Columns.Add("RowID", GetType(Long))
        dt.Columns.Add("DocNo", GetType(Long))
        dt.Columns.Add("Title", GetType(String))

        Dim AC_DocH As New AC_DocH
        For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In CType(CalledForm_, AC_FrmSelectDocH).GridEX1.SelectedItems
            Dim RowID_ As Long = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1)
            Dim dt_DocH As DataTable = AC_DocH.Select_By_RowID(RowID_)
            ' A selected voucher that no longer exists is left out of the list, so it is neither
            ' merged nor deleted.
            If dt_DocH.Rows.Count = 0 Then Continue For
            Dim DocNo_ As Long = GetNumericValue(dt_DocH.Rows(0).Item("DocNo"), 0)
            dt.Rows.Add(RowID_, DocNo_, DocNo_ & " - " & GetStringValue(dt_DocH.Rows(0).Item("FDate"), ""))
        Next

        ' The lowest DocNo becomes the default target. Merge_ walks the same sorted view, so
        ' source lines are appended in ascending DocNo order; for example, target 3 with sources 9
        ' and 5 takes voucher 5's lines first, then voucher 9's.
        dt.DefaultView.Sort = "DocNo ASC"
        cboTarget.DisplayMember = "Title"
        cboTarget.ValueMember = "RowID"
        cboTarget.DataSource = dt.DefaultView
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        If cboTarget.SelectedValue Is Nothing Then Exit Sub
        If Msg.Question("آیا اسناد انتخاب شده در سند مقصد یکی شوند", "یکی کردن اسناد") = MsgBoxResult.No Then Exit Sub

        If Merge_(CLng(cboTarget.SelectedValue)) Then
            CType(CalledForm_, AC_FrmSelectDocH).Fill_Grid()
            Me.Close()
        Else
            Msg.Err("یکی کردن اسناد انجام نشد", "خطا")
        End If
    End Sub

    ''' <summary>
    ''' The lines are read and numbered before the transaction opens, because AC_DocD reads through
    ''' a connection of its own.
    ''' </summary>
    Private Function Merge_(ByVal Target_ID_ As Long) As Boolean
        Dim AC_DocD As New AC_DocD
        Dim Sources As New List(Of Long)
        Dim Lines As New List(Of Long)
        ' Line IDs are collected per source voucher in the order Select_All returns them.
        For Each drv As DataRowView In CType(cboTarget.DataSource, DataView)
            Dim RowID_ As Long = CLng(drv("RowID"))
            If RowID_ = Target_ID_ Then Continue For
            Sources.Add(RowID_)
            For Each dr As DataRow In AC_DocD.Select_All(RowID_, "").Rows
                Lines.Add(CLng(dr("RowID")))
            Next
        Next
        ' Each moved line takes the next value: a start of 5 with three lines gives 5, 6, 7.
        Dim Sort_ As Long = AC_DocD.Get_New_SortInDocH(Target_ID_)

        Dim Result As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction = Nothing
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction
            Dim DocD As New AC_DocD(Tr, Cn)
            For Each Line_ID As Long In Lines
                ' Exit Try skips Commit, so Result stays False and Finally rolls back every line
                ' already moved.
                If Not DocD.Update_3(Line_ID, Target_ID_, CInt(Sort_)) Then Exit Try
                Sort_ += 1
            Next
            Dim DocH As New AC_DocH(Tr, Cn)
            For Each Source_ID As Long In Sources
                If Not DocH.Delete_(Source_ID) Then Exit Try
            Next
            Tr.Commit()
            Result = True
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Tr.Connection is Nothing once the transaction has committed or rolled back, which
            ' stops a second Rollback call after success.
            If Not Result AndAlso Tr IsNot Nothing AndAlso Tr.Connection IsNot Nothing Then Tr.Rollback()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

End Class
