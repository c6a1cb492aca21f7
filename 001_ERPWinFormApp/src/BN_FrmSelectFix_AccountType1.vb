' Lists the fixed account types with search and toolbar output. The toolbar's Edit button opens a
' batch editor for their posting accounts. Load sets up the toolbar, fills the grid, and then
' loads the filter and toolbar controls. A search replaces the stored condition and refills the
' grid.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

''' <summary>
''' The fixed account types of the banking part (BN_Fix_AccountType1), listed from the banking tab
''' of the main window.
''' </summary>
Public Class BN_FrmSelectFix_AccountType1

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
        ' The previous condition is replaced, not combined.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>The posting account of the selected account types, which the banking postings read.</summary>
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ' Nothing opens on an empty grid or when no row is selected. Only the category value and a
        ' reference to this form are passed, not the selected rows. ShowDialog blocks this handler
        ' until the editor closes.
        If GridEX1.RowCount = 0 OrElse GridEX1.SelectedItems.Count = 0 Then Exit Sub
        With New AC_FrmBatchUpdateAccountTree_ForOtherParts With {.AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.BN_Fix_AccountType1, .CalledForm_ = Me}
            .ShowDialog()
        End With
    End Sub
#End Region

#Region " Methods "
    Public Sub Fill_Grid()
        Dim AccountType1_ As New ERP_DatabaseLayer.Banking.BN_Fix_AccountType1()
        ' Select_All takes only the condition here. No IsActive value is passed, unlike the
        ' account and customer lists.
        dt_ = AccountType1_.Select_All(WhereCondition_)
        GridEX1.DataSource = dt_

        ' RowID is shown under the code caption. Columns not in Keys_ stay hidden, with captions
        ' matched by index.
        Dim Keys_() As String = {"RowID", "Caption", "RowDesc"}
        Dim Captions_() As String = {"کد", "نوع حساب", "توضیحات"}
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
        ' The toolbar prints and exports what the grid shows.
        UcGridToolBar1.DataTableFastReport = dt_
        UcGridToolBar1.DataTableChart = dt_
    End Sub
#End Region

End Class
