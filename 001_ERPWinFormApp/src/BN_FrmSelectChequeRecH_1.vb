' Lists received cheques that are tied to a savings account and fall inside the current financial
' year, with search filtering and toolbar printing and charts. The where-clause control's
' condition is appended after a fixed account filter. Load fills the grid before the filter and
' toolbar controls load, and each search replaces the condition and refills.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

''' <summary>
''' The received cheques that were deposited into savings accounts (TR_ChequeRecH rows with a
''' BN_Account_ID, written by BN_FrmNewChequeRecHForAccount), received in the current financial
''' year.
''' </summary>
Public Class BN_FrmSelectChequeRecH_1

#Region " Members "
    Dim dt_ As New DataTable
    Private WhereCondition_ As String = ""
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With UcGridToolBar1
            ' The layout key includes the current user's RowID, so each user gets a separate key
            ' for this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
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
        ' The clause replaces the previous one, and Fill_Grid appends it after the fixed account
        ' filter.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region " Methods "
    Public Sub Fill_Grid()
        Dim ChequeRecH_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH()
        ' The date range is the current financial year's start and end, applied to FDate1. The
        ' fixed text starts with AND, and WhereCondition_ follows it after a space, so a non-empty
        ' clause must begin with its own connector. Example: "AND Tot > 0" gives "AND
        ' (BN_Account_ID IS NOT NULL) AND Tot > 0".
        dt_ = ChequeRecH_.Select_All(Enums.TR_Fix_ChequeType.Cheque_Recieved, -1, "", "FDate1", PublicVariables.CurrentFinancialYearInfo_.FDateStart, PublicVariables.CurrentFinancialYearInfo_.FDateEnd, "AND (BN_Account_ID IS NOT NULL) " & WhereCondition_)
        GridEX1.DataSource = dt_

        Dim Keys_() As String = {"Serial", "GN_Person_ID_C", "GN_Person_ID_N", "Tot", "FDate1", "FDate2", "BankName", "ShobeName", "BankAccountNo", "StatusName", "RowDesc"}
        Dim Captions_() As String = {"سریال چک", "کد شخص", "نام شخص", "مبلغ", "تاریخ دریافت", "تاریخ سررسید", "بانک", "شعبه", "شماره حساب چک", "وضعیت", "توضیحات"}
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
        ' Shows thousands separators and no decimals. Example: 1234567.8 displays as 1,234,568.
        GridEX1.CurrentTable.Columns("Tot").FormatString = "#,##0"
        ' The toolbar prints and exports what the grid shows.
        UcGridToolBar1.DataTableFastReport = dt_
        UcGridToolBar1.DataTableChart = dt_
    End Sub
#End Region

End Class
