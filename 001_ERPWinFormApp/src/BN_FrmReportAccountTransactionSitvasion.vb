' Loads the counted notes and coins of a single account transaction into a Janus grid and adds a
' summed total row under the amount column. Load reads the maximize flag and the transaction id
' once. Fill_Grid runs before the grid style is applied, and a styling failure is ignored, so the
' grid still shows its data.
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Banking

''' <summary>
''' Shows the notes and coins counted for one account transaction (the BN_AccountTransactionSitvasion
''' rows the teller entered through BN_FrmNewAccountTransactionSitvasion_Temp), with their total.
''' The caller sets BN_AccountTransaction_ID_ and IsShowMaximized before ShowDialog.
''' </summary>
Public Class BN_FrmReportAccountTransactionSitvasion

#Region " Members "
    ''' <summary>
    ''' Stays -1 unless the opener assigns it. Fill_Grid passes it unchanged to Select_All.
    ''' </summary>
    Public BN_AccountTransaction_ID_ As Int64 = -1

    Private IsShowMaximized_ As Boolean = False
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Fill_Grid()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Methods "
    Private Sub Fill_Grid()
        Dim Sitvasion_ As New BN_AccountTransactionSitvasion()
        ' IsActive.All and an empty third argument are passed, so the transaction id is the only
        ' value this form varies.
        GridEX1.DataSource = Sitvasion_.Select_All(IsActive.All, BN_AccountTransaction_ID_, "")

        Dim Keys_() As String = {"BN_Fix_MoneyType_ID_N", "MoneyTypeCount", "MoneyTypeCountPacket", "Total"}
        Dim Captions_() As String = {"نوع وجه", "تعداد", "تعداد بسته", "مبلغ"}
        ' A column is hidden unless its Key is in Keys_, and its caption is taken from Captions_
        ' at the same index. The two arrays must keep the same length and order. Example: Key
        ' "Total" is at index 3, so it gets the fourth caption.
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
        ' Columns("Total") must exist in the returned table. The Sum aggregate is what fills the
        ' total row that the next line switches on.
        GridEX1.CurrentTable.Columns("Total").FormatString = "#,##0"
        GridEX1.CurrentTable.Columns("Total").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
        GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
    End Sub
#End Region

End Class
