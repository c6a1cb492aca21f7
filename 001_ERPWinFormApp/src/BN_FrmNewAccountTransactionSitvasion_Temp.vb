Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.Banking

Public Class BN_FrmNewAccountTransactionSitvasion_Temp

    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NewMode
    Public RowID_ As Int64 = -1

    ''' <summary>
    ''' Must be assigned before the form loads, because SHOW_INFO_ reads its Sitvasion array to
    ''' restore earlier entries and SaveData replaces that array with the non-zero lines.
    ''' </summary>
    Public CalledForm_ As BN_FrmNewAccountTransaction_2
    Private IsSelected_ As Boolean = False  '' Dialog Result

#Region "اجزای فرم"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing here leaves IsSelected_ False, so the caller can tell a cancel from a confirm,
        ' while CalledForm_.Sitvasion keeps whatever it held before.
        Me.Close()
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    ''' <summary>
    ''' Runs on every close path, both the cancel through btnExit and the close at the end of
    ''' SaveData.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()

    End Sub
    ''' <summary>
    ''' KeyPreview is set on the form, so Escape reaches this handler even while a grid cell has
    ''' focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub
#End Region

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab, moving focus to the next control instead of letting Enter act on the
    ''' focused one.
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
    ''' Recomputes the line total whenever a count column is edited: Total = (single notes + packets
    ''' × 100) × MoneyValue. For example, 3 notes and 2 packets of value 50000 give (3 + 200) ×
    ''' 50000 = 10,150,000. Negative entries are clamped to 0 and written back, so the grid never
    ''' shows a negative count or total.
    ''' </summary>
    Private Sub GridEX1_CellEdited(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellEdited
        Try
            Dim _Col_Key As String = e.Column.Key
            Select Case _Col_Key
                Case GridEX1.CurrentTable.Columns("MoneyTypeCount").Key, GridEX1.CurrentTable.Columns("MoneyTypeCountPacket").Key
                    Dim _MoneyValue As Decimal = GetNumericValue(GridEX1.GetRow(GridEX1.CurrentRow.RowIndex).Cells("MoneyValue").Value, 0)
                    Dim _MoneyTypeCount As Integer = CInt(GetNumericValue(GridEX1.GetRow(GridEX1.CurrentRow.RowIndex).Cells("MoneyTypeCount").Value, 0))
                    Dim _MoneyTypeCountPacket As Integer = CInt(GetNumericValue(GridEX1.GetRow(GridEX1.CurrentRow.RowIndex).Cells("MoneyTypeCountPacket").Value, 0))

                    If _MoneyTypeCount < 0 Then _MoneyTypeCount = 0
                    If _MoneyTypeCountPacket < 0 Then _MoneyTypeCountPacket = 0

                    Dim _Total As Decimal = (_MoneyTypeCount + (_MoneyTypeCountPacket * 100)) * _MoneyValue

                    GridEX1.CurrentRow.BeginEdit()
                    GridEX1.CurrentRow.Cells("MoneyTypeCount").Value = _MoneyTypeCount
                    GridEX1.CurrentRow.Cells("MoneyTypeCountPacket").Value = _MoneyTypeCountPacket
                    GridEX1.CurrentRow.Cells("Total").Value = _Total
                    GridEX1.CurrentRow.EndEdit()

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' EditType and CellStyle belong to the whole column, not to one row, so they are reset each
    ''' time the current cell moves. IDs 100 to 170 allow count entry with a computed Total, and 200
    ''' allows entering Total directly. Any other ID, including the -1 default for an empty cell,
    ''' matches no case and keeps the previous row's settings.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

        Dim _MoneyTypeId As Int32

        Try
            _MoneyTypeId = CInt(GetNumericValue(GridEX1.CurrentRow.Cells("BN_Fix_MoneyType_ID").Value, -1))

            Select Case _MoneyTypeId
                Case 100, 110, 120, 130, 140, 150, 160, 170
                    'فقط قابل ویرایش است
                    GridEX1.CurrentTable.Columns("Total").EditType = Janus.Windows.GridEX.EditType.NoEdit
                    GridEX1.CurrentTable.Columns("MoneyTypeCount").EditType = Janus.Windows.GridEX.EditType.TextBox
                    GridEX1.CurrentTable.Columns("MoneyTypeCountPacket").EditType = Janus.Windows.GridEX.EditType.TextBox
                    GridEX1.CurrentTable.Columns("Total").CellStyle.BackColor = SystemColors.Info
                    GridEX1.CurrentTable.Columns("MoneyTypeCount").CellStyle.BackColor = Color.White
                    GridEX1.CurrentTable.Columns("MoneyTypeCountPacket").CellStyle.BackColor = Color.White
                Case 200
                    GridEX1.CurrentTable.Columns("Total").EditType = Janus.Windows.GridEX.EditType.TextBox
                    GridEX1.CurrentTable.Columns("MoneyTypeCount").EditType = Janus.Windows.GridEX.EditType.NoEdit
                    GridEX1.CurrentTable.Columns("MoneyTypeCountPacket").EditType = Janus.Windows.GridEX.EditType.NoEdit
                    GridEX1.CurrentTable.Columns("Total").CellStyle.BackColor = Color.White
                    GridEX1.CurrentTable.Columns("MoneyTypeCount").CellStyle.BackColor = SystemColors.Info
                    GridEX1.CurrentTable.Columns("MoneyTypeCountPacket").CellStyle.BackColor = SystemColors.Info

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the caller's array from scratch, taking only rows whose Total is above zero, in
    ''' grid order. The array starts with one slot. The first match fills it, and each later match
    ''' grows it by one. Rows with totals 0, 5000, 0 and 2000 give two entries at indexes 0 and 1.
    ''' If no row qualifies, the array is set to Nothing.
    ''' </summary>
    Private Sub SaveData()
        If Not (Validating_()) Then Exit Sub

        CalledForm_.Sitvasion = New BN_AccountTransactionSitvasion.Fields(0) {}

        Dim _Count As Integer = 0
        For i As Integer = 0 To GridEX1.RowCount - 1
            Dim _Total As Decimal = GetNumericValue(GridEX1.GetRow(i).Cells("Total").Value, 0)
            If _Total > 0 Then
                If _Count > 0 Then ReDim Preserve CalledForm_.Sitvasion(UBound(CalledForm_.Sitvasion) + 1)
                _Count += 1
                CalledForm_.Sitvasion(UBound(CalledForm_.Sitvasion)) = New BN_AccountTransactionSitvasion.Fields

                With CalledForm_.Sitvasion(UBound(CalledForm_.Sitvasion))
                    .BN_Fix_MoneyType_ID = CInt(GetNumericValue(GridEX1.GetRow(i).Cells("BN_Fix_MoneyType_ID").Value, -1))
                    .MoneyTypeCount = CInt(GetNumericValue(GridEX1.GetRow(i).Cells("MoneyTypeCount").Value, 0))
                    .MoneyTypeCountPacket = CInt(GetNumericValue(GridEX1.GetRow(i).Cells("MoneyTypeCountPacket").Value, 0))
                    .Total = _Total
                End With
            End If
        Next
        If _Count = 0 Then CalledForm_.Sitvasion = Nothing

        ' Set only after the array is filled, so a caller that checks IsSelected after the dialog
        ' closes sees complete data.
        IsSelected_ = True
        Me.Close()

    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Fills the grid with one row per money type, active and inactive alike, in the order the
    ''' table returns them. ClearItems runs first so grid row i matches table row i. Earlier counts
    ''' are copied back by matching BN_Fix_MoneyType_ID, so reopening the dialog shows what was
    ''' saved last time. Any exception leaves IsOK False and shows the shared error message, which
    ''' is cleared at the start.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsOK As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            GridEX1.ClearItems()

            Dim _Cls As New BN_Fix_MoneyType
            Dim _Dt As DataTable = _Cls.Select_All(ERP_Common.Enums.IsActive.All, "")
            Dim _Id As Int64

            For i As Integer = 0 To _Dt.Rows.Count - 1
                GridEX1.AddItem()

                GridEX1.GetRow(i).BeginEdit()
                _Id = System.Convert.ToInt64(GetNumericValue(_Dt.Rows(i)("RowID"), -1))
                GridEX1.GetRow(i).Cells("BN_Fix_MoneyType_ID").Value = _Id
                GridEX1.GetRow(i).Cells("MoneyValue").Value = GetNumericValue(_Dt.Rows(i)("MoneyValue"), 0)
                GridEX1.GetRow(i).Cells("BN_Fix_MoneyType_ID_N").Value = GetStringValue(_Dt.Rows(i)("Caption"), "")
                If Not IsNothing(CalledForm_.Sitvasion) Then
                    For j As Integer = LBound(CalledForm_.Sitvasion) To UBound(CalledForm_.Sitvasion)
                        If CalledForm_.Sitvasion(j).BN_Fix_MoneyType_ID = _Id Then
                            GridEX1.GetRow(i).Cells("MoneyTypeCount").Value = GetNumericValue(CalledForm_.Sitvasion(j).MoneyTypeCount, -1)
                            GridEX1.GetRow(i).Cells("MoneyTypeCountPacket").Value = GetNumericValue(CalledForm_.Sitvasion(j).MoneyTypeCountPacket, -1)
                            GridEX1.GetRow(i).Cells("Total").Value = GetNumericValue(CalledForm_.Sitvasion(j).Total, -1)
                        End If
                    Next
                End If
                GridEX1.GetRow(i).EndEdit()
            Next

            ' Puts the cursor on the first row's count column so the user can begin typing at
            ' once.
            If GridEX1.RowCount > 0 Then
                GridEX1.MoveFirst()
                GridEX1.CurrentColumn = GridEX1.CurrentTable.Columns("MoneyTypeCount")
            End If

            IsOK = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not IsOK Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Sub

#Region "Form Load Events"
    ''' <summary>
    ''' SHOW_INFO_ runs first because it needs CalledForm_ to be set. The minimum size is taken from
    ''' the designed size before any settings are applied.
    ''' </summary>
    Private Sub FormLoadEvents()
        SHOW_INFO_()

        Me.MinimumSize = Me.Size
        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub CLEAR_DATA_()

    End Sub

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
#End Region
    Private Sub SetUserAccess()


    End Sub

    ''' <summary>
    ''' Read by the caller after the dialog closes. It is True only when SaveData has finished.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property
End Class
