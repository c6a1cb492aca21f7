' Lets the user pick an active banking customer and returns two ids from the chosen row: the
' customer row's id and its person's id. Enter while the grid has focus, a double click and the
' select button all run btnSelect_Click. It stores both ids, sets IsSelected and closes. Escape
' and Exit leave both ids at -1 and IsSelected False. A search replaces the stored condition and
' refills the grid.
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Banking

''' <summary>
''' Picker of banking customers. The caller shows it as a dialog and, when IsSelected is True,
''' reads ReturnBN_Customer_ID (the BN_Customer row) and ReturnGN_Person_ID (its person).
''' BN_Customer.Select_All returns the person's columns (RowID is the person's) and the customer's
''' RowID as BN_Customer_ID.
''' </summary>
Public Class BN_FrmReturnCustomer

#Region " Members "
    Dim dt_ As New DataTable
    Private WhereCondition_ As String = ""

    Private IsSelected_ As Boolean = False
    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
    End Property

    ''' <summary>
    ''' -1 means nothing was picked. Because -1 is also the default passed to GetNumericValue for
    ''' the cell, IsSelected is the flag to test.
    ''' </summary>
    Private ReturnBN_Customer_ID_ As Int64 = -1
    Public ReadOnly Property ReturnBN_Customer_ID() As Int64
        Get
            Return ReturnBN_Customer_ID_
        End Get
    End Property

    Private ReturnGN_Person_ID_ As Int64 = -1
    Public ReadOnly Property ReturnGN_Person_ID() As Int64
        Get
            Return ReturnGN_Person_ID_
        End Get
    End Property
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Fill_Grid()
        ucWhere1.UserControl_Load()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Enter
                ' Only focus inside the grid turns Enter into a pick. Handled keeps the key from
                ' being processed further.
                If GridEX1.Focused OrElse GridEX1.ContainsFocus Then
                    e.Handled = True
                    btnSelect.PerformClick()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The clause replaces the last search. It is not added to it.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' No pick happens on an empty grid, without a current row, or on a row with a negative
        ' RowIndex, and the form stays open.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' Two cells give the two ids. Example: a row with BN_Customer_ID 12 and RowID 40 sets
        ' ReturnBN_Customer_ID to 12 and ReturnGN_Person_ID to 40. Each value is narrowed to Int64
        ' with CLng.
        ReturnBN_Customer_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1))
        ReturnGN_Person_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>Active customers only: a closed customer is not picked for a new account or relation.</summary>
    Private Sub Fill_Grid()
        Dim Customer_ As New BN_Customer()
        dt_ = Customer_.Select_All(IsActive.Yes, WhereCondition_)
        GridEX1.DataSource = dt_
        SetGridColumns()
    End Sub

    Private Sub SetGridColumns()
        ' BN_Customer_ID and RowID are not listed, so they stay hidden. btnSelect_Click still
        ' reads them from the row's cells.
        Dim Keys_() As String = {"RowCode", "RowName", "FatherName", "NationalNumber", "IdNumber", "AC_AccountFloat_ID_C"}
        Dim Captions_() As String = {"کد مشتری", "نام مشتری", "نام پدر", "کد ملی", "شماره شناسنامه", "کد حساب شناور"}
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
    End Sub
#End Region

End Class
