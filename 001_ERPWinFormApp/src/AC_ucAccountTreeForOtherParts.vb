' Shows, in a Janus grid, one row per automatic-document account type category for a single "other
' parts" record, with the account tree node assigned to each row. The host sets the three
' properties, then calls UserControl_Load, which sets button visibility, fills the grid and
' applies the grid style. In edit mode, the row buttons pick or clear an account in the bound row.
' Save_Data then writes every grid row inside the caller's connection and transaction, inserting a
' row or updating the existing one.
Imports System.Data.SqlClient

Public Class AC_ucAccountTreeForOtherParts

    ''' <summary>
    ''' Read only by Set_AllowEdit, so a change takes effect only when UserControl_Load runs again.
    ''' </summary>
    Public Property AllowEditInGrid() As Boolean
        Get
            Return AllowEditInGrid_
        End Get
        Set(ByVal value As Boolean)
            AllowEditInGrid_ = value
        End Set
    End Property
    Private AllowEditInGrid_ As Boolean = False

    ''' <summary>
    ''' Passed to Select_All as the category filter for the rows shown in the grid.
    ''' </summary>
    Public Property AC_Fix_AutoDocAccountTypeCategory_ID() As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory
        Get
            Return AC_Fix_AutoDocAccountTypeCategory_ID_
        End Get
        Set(ByVal value As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory)
            AC_Fix_AutoDocAccountTypeCategory_ID_ = value
        End Set
    End Property
    Private AC_Fix_AutoDocAccountTypeCategory_ID_ As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory = 0


    Public Property OtherParts_RowID() As Long
        Get
            Return OtherParts_RowID_
        End Get
        Set(ByVal value As Long)
            OtherParts_RowID_ = value
        End Set
    End Property
    ''' <summary>
    ''' Identifies the owning record for both loading and saving; -1 is kept until the host assigns
    ''' a real key.
    ''' </summary>
    Private OtherParts_RowID_ As Long = -1


    Private Sub GridEX1_CellUpdated(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellUpdated

    End Sub

    ''' <summary>
    ''' Both the selection button and the clear button work on the current row, so the guards stop
    ''' when the grid is empty or no data row is selected.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_AccountTreeRow_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim frmSelect As AC_FrmReturnAccountLastLevel

        ' Both sides are upper-cased, so the column key match ignores case.
        Select Case e.Column.Key.ToUpper
            Case "btnAC_AccountTree_ID".ToUpper
                frmSelect = New AC_FrmReturnAccountLastLevel
                With frmSelect
                    .IsActive = ERP_Common.Enums.IsActive.HasValue
                    .OnlyShowLastNodes = True
                    .ShowDialog()
                    ' The three cells change only when the dialog reports a selection, so
                    ' cancelling the dialog leaves the row as it was.
                    If .IsSelected Then
                        GridEX1.CurrentRow.BeginEdit()
                        GridEX1.CurrentRow.Cells("AC_AccountTree_ID").Value = .AC_AccountTree_ID
                        GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value = .FullRowCode
                        GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value = .FullRowName
                        GridEX1.CurrentRow.EndEdit()
                    End If
                End With
                frmSelect.Dispose()

            Case "btnAC_AccountTree_ID_Clear".ToUpper
                GridEX1.CurrentRow.BeginEdit()
                ' -1 marks "no account", the same value Save_Data falls back to when the cell is
                ' not numeric.
                GridEX1.CurrentRow.Cells("AC_AccountTree_ID").Value = -1
                GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value = ""
                GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value = ""
                GridEX1.CurrentRow.EndEdit()

        End Select

    End Sub

    Private Sub SHOW_INFO()
        Try

      
            Dim DT As DataTable = Nothing
            Dim Obj As ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts = New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts

            ' The empty third argument is passed as is, and any exception leaves the grid unbound
            ' without a message.
            DT = Obj.Select_All(AC_Fix_AutoDocAccountTypeCategory_ID_, OtherParts_RowID_, "")
            GridEX1.DataSource = DT
            '------------------------------------------------------------------------------------
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Set_AllowEdit()
        Try

            GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID").Visible = False
            GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID_Clear").Visible = False

            ' Both buttons are hidden first, so a read-only control never shows them even if a
            ' column was left visible.
            If Not AllowEditInGrid_ Then Exit Sub

            GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID").Visible = AllowEditInGrid_
            GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID_Clear").Visible = AllowEditInGrid_

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The order matters, because the button columns must be configured before data is bound and
    ''' the style is applied last.
    ''' </summary>
    Public Sub UserControl_Load()

        Set_AllowEdit()
        SHOW_INFO()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Returns True only after every row has been written. A failed insert or update exits early
    ''' with the default False, and rows written before it stay in the caller's transaction. On an
    ''' exception, the message goes to ErrDesc and the result is False.
    ''' </summary>
    Public Function Save_Data(ByVal cn_ As SqlConnection, ByVal tran_ As SqlTransaction) As Boolean
        Dim AC_AutomaticDocRow_ID As Long
        Dim AC_AccountTree_ForOtherParts As ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts = Nothing
        Dim AC_AutoDocAccountTypeCategory_ID, AC_AccountTree_ID, Index As Integer

        Try
            AC_AccountTree_ForOtherParts = New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tran_, cn_)
            '------------------------------------------------------------------------------------
            For Index = 0 To GridEX1.RowCount - 1
                ' The grid's RowID column is used as the category id for the lookup and the
                ' insert.
                AC_AutoDocAccountTypeCategory_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index).Cells("RowID").Value, -1)
                AC_AccountTree_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index).Cells("AC_AccountTree_ID").Value, -1)

                '------------------------------------------------------------------------------------
                AC_AutomaticDocRow_ID = AC_AccountTree_ForOtherParts.Get_RowID(AC_AutoDocAccountTypeCategory_ID, OtherParts_RowID_)

                ' Get_RowID returning -1 means no stored row exists yet for this category and
                ' owner. For example, a category with no saved row is inserted, while one with a
                ' saved row is updated by that row's id.
                If AC_AutomaticDocRow_ID = -1 Then
                    '------------------------------INSERT-------------------------------
                    If Not AC_AccountTree_ForOtherParts.Insert_(OtherParts_RowID_, AC_AutoDocAccountTypeCategory_ID, AC_AccountTree_ID) Then : Exit Function : End If

                Else
                    '------------------------------UPDATE-------------------------------
                    If Not AC_AccountTree_ForOtherParts.Update_(AC_AutomaticDocRow_ID, AC_AccountTree_ID) Then : Exit Function : End If

                End If
                '------------------------------------------------------------------------------------
            Next
            '------------------------------------------------------------------------------------
            Save_Data = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Exceptions from styling are ignored, so a styling failure never stops the load.
    ''' </summary>
    Private Sub LoadSettings()
        Try 
            ClsGeneral.SetDatagridviewStyle(GridEX1)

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
End Class
