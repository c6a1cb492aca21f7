' Lists bank accounts with an owner and the balance after their latest transaction. The rows can
' be narrowed by the where-clause control and are handed to the grid toolbar for printing and
' charts. Load configures the toolbar, fills the grid, and only then loads the filter and toolbar
' controls. Each search replaces the stored condition and refills the grid.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

''' <summary>
''' Every bank account with one of its owners and its balance after the last transaction
''' (BN_Account.AccountReport_1).
''' </summary>
Public Class BN_FrmReportAccount_1

#Region " Members "
    Dim dt_ As New DataTable
    Private WhereCondition_ As String = ""
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With UcGridToolBar1
            ' The key includes the current user's RowID, so two users get different keys for this
            ' same form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' Fill_Grid runs before UcGridToolBar1.UserControl_Load, so the toolbar already holds dt_
        ' when it loads.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the previous search instead of adding to it, and is passed as
        ' given to AccountReport_1.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region " Methods "
    Public Sub Fill_Grid()
        Dim Account_ As New ERP_DatabaseLayer.Banking.BN_Account()
        dt_ = Account_.AccountReport_1(IsActive.All, WhereCondition_)
        GridEX1.DataSource = dt_

        ' These are parallel arrays: a column is shown only when its Key is listed, with the
        ' caption at the same index. Adding a column means adding to both arrays at the same
        ' position.
        Dim Keys_() As String = {"AccountNo", "FDateOpen", "BN_Fix_AccountType1_ID_N", "BN_Fix_AccountType2_ID_N", "LegalAccCaption", "GN_Person_ID_C", "GN_Person_ID_N", "BN_AccountTransaction_FDate", "RemainedPrice"}
        Dim Captions_() As String = {"شماره حساب", "تاریخ افتتاح", "نوع حساب", "نوع صاحب حساب", "عنوان حساب حقوقی", "کد مشتری", "نام مشتری", "تاریخ آخرین تراکنش", "مانده"}
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
        GridEX1.CurrentTable.Columns("RemainedPrice").FormatString = "#,##0"
        ' The toolbar prints and exports what the grid shows.
        UcGridToolBar1.DataTableFastReport = dt_
        UcGridToolBar1.DataTableChart = dt_
    End Sub
#End Region

End Class
