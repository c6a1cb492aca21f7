''' <summary>
''' Lists goods categories one level of the category tree at a time in a Janus grid, and lets the
''' user add, edit, view, delete, activate or deactivate, copy and paste them. The parent filter
''' control ucfCM_GoodCategory decides which level is shown. Fill_Grid reloads the rows for its
''' ReturnId, the active-state combo and WhereCondition_, drill-down moves that filter down a level,
''' and DrillDown_Back moves it up again. Copy stores the selected row ids in an array on
''' ClsGeneral, and Paste reads that array to insert copies, with their whole subtree, under the
''' current parent inside one SQL transaction. Delete, status change and paste each open their own
''' connection and transaction, and they reload the grid only after a successful commit.
''' </summary>
Public Class CM_FrmSelectGoodCategory
	''' <summary>
	''' Row id of the grid row that was current before the last reload, kept so Fill_Grid can search
	''' for it after rebinding and leave the cursor on the same record; it is -1 when no row was
	''' current.
	''' </summary>
	Private current_RowID As Long = -1

	''' <summary>
	''' Table most recently loaded by Fill_Grid and bound to GridEX1; SetFastReportDataTable builds
	''' the report and chart tables from a copy of it.
	''' </summary>
	Private dt_ As New DataTable
	''' <summary>
	''' Parent category whose children the form lists; a caller sets it before the form loads
	''' (DrillDown does so for a new window), and FormLoadEvents hands it to the parent filter
	''' control.
	''' </summary>
	Public CM_GoodCategory_ID_ As Long = -1

	''' <summary>
	''' Defaults to True; FormLoadEvents maximizes the window only when it is set, and DrillDown
	''' clears it for the extra windows it opens.
	''' </summary>
	Private IsShowMaximized_ As Boolean = True
	Public Property IsShowMaximized() As Boolean
		Get
			Return IsShowMaximized_
		End Get
		Set(ByVal Value As Boolean)
			IsShowMaximized_ = Value
		End Set
	End Property

	''' <summary>
	''' Extra SQL condition text passed to Select_All_ on every reload; the search panels replace it
	''' with the clause they build, and FormLoadEvents starts it as "and (1=1)", a condition that
	''' matches every row.
	''' </summary>
	Private WhereCondition_ As String
	Public Property WhereCondition() As String
		Get
			Return WhereCondition_
		End Get
		Set(ByVal Value As String)
			WhereCondition_ = Value
		End Set
	End Property


	' Inserted Records Id In Copy Paste Operations
	Dim Inserted_RowIds() As Long = {0}


	'---------------------------------------------------------------------------------------------------------------------
	Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Persists the active-state filter choice so LoadSettings can restore it the next time the
		' form opens.
		SaveSettings()
	End Sub

	Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		FormLoadEvents()
	End Sub

	Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		' Escape first hides the floating search panel if it is open and closes the form only on a
		' further press; Insert, F2 and F3 run the toolbar actions only when the matching buttons
		' are visible.
		Select Case e.KeyCode
			Case Keys.Escape
				If ucWhere2.Visible = True Then
					ucWhere2.Visible = False
					Exit Sub
				End If
				Me.Close()
			Case Keys.Insert
				If UcGridToolBar1.btnNew_Visible = True Then
					UcGridToolBar1_Add_Click()
				End If
			Case Keys.F2
				If UcGridToolBar1.btnEdit_Visible = True Then
					UcGridToolBar1_Edit_Click()
				End If
			Case Keys.F3
				If UcGridToolBar1.btnView_Visible = True Then
					UcGridToolBar1_View_Click()
				End If

		End Select
	End Sub


	Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_CM_GoodCategory.SelectedIndexChanged
		' Any change of the active-state filter reloads the grid; its SelectedIndex is passed
		' straight to Select_All_ as the filter value.
		Fill_Grid()
	End Sub

	Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
		Select Case e.KeyCode
			Case Keys.Home
				If GridEX1.RowCount > 0 Then
					GridEX1.MoveFirst()
					Exit Sub
				End If
			Case Keys.End
				If GridEX1.RowCount > 0 Then
					GridEX1.MoveLast()
					Exit Sub
				End If
		End Select

	End Sub

	Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
		' Double-clicking a row opens it for editing, going through the same access check as the
		' toolbar Edit button.
		UcGridToolBar1_Edit_Click()
	End Sub

	Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
		If GridEX1.RowCount = 0 Then Exit Sub
		If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
		If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
		' -1 is the fallback value given to the converter for the RowID cell.
		Dim CurrentRowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

		' Column keys are compared in upper case, so the match ignores case; the first button
		' opens the child level in a new window, the second moves this window down to it.
		Select Case e.Column.Key.ToUpper

			Case "btnViewDetails".ToUpper
				DrillDown(CurrentRowID_, True)
			Case "btnViewDetails2".ToUpper
				DrillDown(CurrentRowID_, False)
		End Select
	End Sub

	Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
		ShowNewForm()
	End Sub

	Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
		DeleteRecord()
	End Sub

	Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
		ShowEditForm()
	End Sub

	Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
		ShowViewForm()
	End Sub

	Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
		' Toggles the floating search panel; BringToFront keeps it above the grid when shown.
		ucWhere2.Visible = Not ucWhere2.Visible
		ucWhere2.BringToFront()
	End Sub

	Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
		' The built clause is stored in WhereCondition_ before reloading, so it keeps applying to
		' later reloads after edits or drill-down.
		WhereCondition_ = WhereClasue
		Fill_Grid()
	End Sub

	Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
		WhereCondition_ = WhereClasue
		Fill_Grid()
		ucWhere2.Visible = False
	End Sub

	Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
		ucWhere2.Visible = False
	End Sub

	Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
		Try
			btnSelectAll.Enabled = False
			' Adds every row index to the selection one at a time; any error is swallowed, and
			' Finally re-enables the button.
			For I As Integer = 0 To GridEX1.RowCount - 1
				GridEX1.SelectedItems.Add(I)

			Next
		Catch ex As Exception

		Finally
			btnSelectAll.Enabled = True
		End Try
	End Sub

	Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
		Update_IsActive(True)
	End Sub

	Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
		Update_IsActive(False)
	End Sub

	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		' Copying needs the same access right as adding, and at least one selected row.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(67005, True) Then Exit Sub
		If GridEX1.SelectedItems.Count = 0 Then Exit Sub
		' A ReturnId of -1 means the grid shows the top level, whose categories cannot be copied,
		' so an error message is shown instead.
		If ucfCM_GoodCategory.ReturnId = -1 Then
			WelmeviaLibrary.Msg.Err("امکان کپی کردن طبقه بندی های سطح یک وجود ندارد", "خطا")
			Exit Sub
		End If



		Dim CntRecords_ As Integer = GridEX1.SelectedItems.Count
		Try
			btnCopy.Enabled = False
			With ProgressBarItem1
				.Visible = True
				.Maximum = CntRecords_
				.Minimum = 0
				.Value = 0
			End With
			' The array is resized to the selection count, which drops any earlier copy, and then
			' filled in selection order with only the RowID of each item; paste later reads it
			' back from ClsGeneral rather than from this form.
			ReDim ClsGeneral.CM_Copy_Paste_GoodCategory_(GridEX1.SelectedItems.Count - 1)
			Dim J As Integer = 0
			Dim RowID_ As Long
			For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
				RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1))
				ClsGeneral.CM_Copy_Paste_GoodCategory_(J) = New ERP_DatabaseLayer.CommodityManagement.CM_Copy_Paste_GoodCategory
				With ClsGeneral.CM_Copy_Paste_GoodCategory_(J)
					.RowID = RowID_
				End With
				J += 1
				ProgressBarItem1.Value += 1
				' DoEvents lets the progress bar repaint while a long selection is processed.
				Application.DoEvents()
			Next

		Catch ex As Exception
		Finally
			ProgressBarItem1.Visible = False
			btnCopy.Enabled = True
		End Try

	End Sub

	Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
		' Paste also refuses a top-level target; the grid is reloaded only when
		' Insert_From_Copied_Data reports success.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(67005, True) Then Exit Sub
		If ucfCM_GoodCategory.ReturnId = -1 Then
			WelmeviaLibrary.Msg.Err("امکان کپی کردن طبقه بندی های سطح یک وجود ندارد", "خطا")
			Exit Sub
		End If
		If Insert_From_Copied_Data() Then
			Fill_Grid()
		End If
	End Sub

	Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
		DrillDown_Back()
	End Sub

	Private Sub FormLoadEvents()
		' The order of setup matters: the parent filter gets its connection, company condition and
		' ID before Fill_Grid runs, because Fill_Grid reads its ReturnId.
		If Me.IsShowMaximized_ = True Then
			Me.WindowState = FormWindowState.Maximized
		End If
		With UcGridToolBar1
			' The toolbar key joins the form name with the current user's RowID, so each user gets
			' a separate key; the report key uses the form name alone.
			.UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
			.UniqNameReport = Me.Name
			.ConnectionString = ERP_Common.PublicVariables.CnString
		End With
		With ucfCM_GoodCategory
			.ConnectionString = ERP_Common.PublicVariables.CnString

			Dim strWhere_ As String = ""
			' Limits the parent filter to the categories of the current company.
			strWhere_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
			.WhereClause = strWhere_
			.ID = CM_GoodCategory_ID_
		End With
		WhereCondition_ = "and (1=1)"
		Fill_Grid()
		ucWhere1.UserControl_Load()
		ucWhere2.UserControl_Load()
		UcGridToolBar1.UserControl_Load()
		SetUserAccess()
		' LoadSettings runs after the first Fill_Grid; if the stored combo index differs from the
		' current one, setting it raises SelectedIndexChanged and reloads the grid a second time.
		LoadSettings()
		' At the top level there is no parent to go back to or to copy from, so back, copy and
		' paste start disabled.
		If ucfCM_GoodCategory.ReturnId = -1 Then
			btnCopy.Enabled = False
			btnPaste.Enabled = False
			btnDrillBack.Enabled = False
		End If


	End Sub


	Public Sub Fill_Grid()
		' The current RowID is captured before the DataSource is replaced, because rebinding loses
		' the current row.
		Set_current_RowID()

		'-----Fill Grid
		Dim CM_GoodCategory_tbl_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory

		' Rows are loaded by active-state index, by parent id from the filter control and by the
		' extra condition; dt_ is replaced, not merged.
		dt_ = CM_GoodCategory_tbl_.Select_All_(cboIsActive_CM_GoodCategory.SelectedIndex, ucfCM_GoodCategory.ReturnId, WhereCondition_)
		GridEX1.DataSource = dt_


		' The report and chart tables are rebuilt on every load, so they always match the grid.
		SetFastReportDataTable()

		'--Position Control On RowID
		GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
	End Sub

	Private Sub Set_current_RowID()
		current_RowID = -1
		If GridEX1.RowCount < 0 Then Exit Sub
		If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
		If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
		' Stays -1 when no row is current.
		current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
	End Sub

	Private Sub SetFastReportDataTable()
		' Works on a copy, so removing columns and changing captions leaves the table bound to the
		' grid untouched. Every named column must exist: Remove throws on an unknown name and Item
		' returns Nothing, which makes the Caption assignment fail, so any change to the columns
		' Select_All_ returns must be mirrored here.
		Dim dt_2 As DataTable = dt_.Copy
		With dt_2.Columns
			' Id, sort, user-id and identifier columns are dropped; the rest get Persian captions
			' for reports and charts.
			.Remove("RowID")
			.Remove("GN_Company_ID")
			.Remove("CM_GoodCategory_ID")
			.Item("RowCode").Caption = "کد طبقه بندی کالا"
			.Remove("RowCodeSort")
			.Item("RowName").Caption = "نام طبقه بندی کالا"
			.Item("Count_SubItems").Caption = "تعداد زیر مجموعه"
			.Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی اصلی"
			.Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی اصلی"
			.Item("FullRowCode").Caption = "کد کامل طبقه بندی کالا"
			.Item("FullRowName").Caption = "نام کامل طبقه بندی کالا"
			.Item("RowLevel").Caption = "سطح طبقه بندی"
			.Item("IsActive").Caption = "فعال"
			.Item("RowDesc").Caption = "توضیحات"
			.Remove("InsertedBy")
			.Remove("UpdatedBy")
			.Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
			.Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
			.Item("FTimeInsert").Caption = "زمان ثبت رکورد"
			.Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
			.Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
			.Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
			.Item("RowUpdateVersion").Caption = "نسخه رکورد"
			.Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
			.Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
			.Remove("UniqueIdentifierValue")
		End With
		UcGridToolBar1.DataTableFastReport = dt_2
		UcGridToolBar1.DataTableChart = dt_2
	End Sub

	Private Sub ShowNewForm()
		' The new form receives the current parent id, so new categories are created at the level
		' being shown; ShowDialog blocks until that form closes, and it is disposed right after.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(67005, True) Then Exit Sub

		Dim StockForm_ As New CM_FrmNewGoodCategory
		With StockForm_
			.CalledForm_ = Me
			.CM_GoodCategory_ID_ = ucfCM_GoodCategory.ReturnId
			.ShowDialog()
			.Dispose()
		End With
	End Sub

	Private Sub ShowEditForm()
		' Edit needs its own access right and a current row; the child form gets the RowID and
		' Edit mode, is shown modally and is then disposed.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(68005, True) Then Exit Sub
		If GridEX1.RowCount = 0 Then Exit Sub
		If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
		If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

		Dim StockForm_ As New CM_FrmNewGoodCategory
		With StockForm_
			.CalledForm_ = Me
			.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
			.RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
			.ShowDialog()
			.Dispose()
		End With
	End Sub

	Private Sub ShowViewForm()
		' View is opened modeless with Show, so view windows can stay open beside this one, and it
		' is not disposed here.
		If GridEX1.RowCount = 0 Then Exit Sub
		If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
		If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

		Dim StockForm_ As New CM_FrmNewGoodCategory
		With StockForm_
			.CalledForm_ = Me
			.FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
			.RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
			.Show()

		End With
	End Sub

	Private Sub DeleteRecord()
		' All selected rows are deleted in one transaction; the first failed delete moves the grid
		' to that row and leaves through Exit Try, skipping Commit, so none of the deletes are
		' committed and the stored error is shown.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(69005, True) Then Exit Sub
		Dim CntRecords_ As Integer = GridEX1.SelectedItems.Count
		If CntRecords_ = 0 Then Exit Sub
		If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
		Dim Result_ As Boolean = False
		ERP_Common.PublicVariables.Err_.ClearErr()
		Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
		Dim DeletedCount_ As Integer = 0


		With ProgressBarItem1
			.Visible = True
			.Maximum = CntRecords_
			.Minimum = 0
			.Value = 0
		End With

		Try

			cn_.Open()
			Dim tran_ As SqlClient.SqlTransaction = cn_.BeginTransaction
			Dim CM_GoodCategory_tbl_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(tran_, cn_)
			For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
				'-----

				Dim RowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1))

				If CM_GoodCategory_tbl_.Delete_(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))) = True Then
					DeletedCount_ += 1
				Else
					GridEX1.MoveTo(Item_.GetRow)
					Exit Try
				End If
				'-----

				ProgressBarItem1.Value += 1
				Bar1.Refresh()
				My.Application.DoEvents()
			Next

			' Reached only when every selected row was deleted.
			tran_.Commit()
			Result_ = True
		Catch ex As Exception
			ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
		Finally
		End Try
		' Closing the connection without a commit discards the open transaction.
		If cn_.State = ConnectionState.Open Then cn_.Close()
		' On success the grid is reloaded and the count reported; for example, 3 selected rows all
		' deleted give a message with 3.
		If Result_ = True Then
			If DeletedCount_ > 0 Then
				Fill_Grid()
				WelmeviaLibrary.Msg.Info("تعداد " & DeletedCount_.ToString & " رکورد حذف گردید ")
			End If
		Else
			ERP_Common.PublicVariables.Err_.MsgErr()
		End If

		ProgressBarItem1.Visible = False
	End Sub

	Private Function Insert_From_Copied_Data() As Boolean
		' Reset to the single placeholder 0, so ids from an earlier paste do not block sub-items
		' in this one.
		ReDim Inserted_RowIds(0)

		Dim Result_ As Boolean = False
		Dim TransactionsErr As Boolean = False
		Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

		cn_.Open()
		Dim tran_ As SqlClient.SqlTransaction = cn_.BeginTransaction
		' All inserts, uniqueness checks and nested copies share this one transaction, so the
		' whole paste is committed or rolled back together.
		Dim CM_GoodCategory_tbl_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(tran_, cn_)
		With ProgressBarItem1
			.Visible = True
			' The maximum is the number of copied ids; an id whose source row no longer exists
			' does not advance the bar.
			.Maximum = ClsGeneral.CM_Copy_Paste_GoodCategory_.Length
			.Minimum = 0
			.Value = 0
		End With

		Try



			' کد و نام ارسال شده تکراری نباشد 
			Dim Parent_ID_ As Object = DBNull.Value
			' Copies go under the parent shown in the grid; a ReturnId of 0 or less leaves the
			' parent as DBNull.
			If ucfCM_GoodCategory.ReturnId > 0 Then Parent_ID_ = ucfCM_GoodCategory.ReturnId

			For i As Integer = LBound(ClsGeneral.CM_Copy_Paste_GoodCategory_) To UBound(ClsGeneral.CM_Copy_Paste_GoodCategory_)

				Dim CM_GoodCategory_ID_ As Long = ClsGeneral.CM_Copy_Paste_GoodCategory_(i).RowID
				' Each source row is read again inside the transaction, so its current code, name
				' and description are copied rather than what the grid showed at copy time.
				Dim dtRowReccord_ As DataTable = CM_GoodCategory_tbl_.Select_By_RowID(CM_GoodCategory_ID_)
				If dtRowReccord_.Rows.Count > 0 Then
					Dim RowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtRowReccord_.Rows(0).Item("RowCode"), "")
					Dim RowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtRowReccord_.Rows(0).Item("RowName"), "")
					Dim RowDesc_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtRowReccord_.Rows(0).Item("RowDesc"), "")


					' A fresh unique identifier is sent with the insert and then used to look up
					' the RowID the new row received.
					Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString


					' A copy whose trimmed code or name already exists under the target parent is
					' skipped silently, together with its subtree, and the loop goes on with the
					' next id.
					If Not CM_GoodCategory_tbl_.IsUnique_RowCode(RowCode_.Trim, -1, Parent_ID_) Then
					ElseIf Not CM_GoodCategory_tbl_.IsUnique_RowName(RowName_.Trim, -1, Parent_ID_) Then
					Else

						' A failed insert aborts the whole paste with a rollback.
						If CM_GoodCategory_tbl_.Insert_(Parent_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = True Then
							Dim RowID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("CM_GoodCategory", UniqueIdentifierValue_)
							' Slot 0 starts as the placeholder 0, so the first new id is written
							' there and the array grows once slot 0 holds an id.
							If Inserted_RowIds.Length > 1 OrElse Inserted_RowIds(0) <> 0 Then
								ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
							End If
							Inserted_RowIds(UBound(Inserted_RowIds)) = RowID_
							' The source's subtree is copied under the new row, and any nested
							' failure rolls back everything. Example: copying A (child B,
							' grandchild C) under P inserts A' under P, then B' under A', then C'
							' under B', and Inserted_RowIds ends as {A', B', C'}.
							If Not Insert_From_Copied_Data_SubItems(tran_, cn_, CM_GoodCategory_ID_, RowID_) Then TransactionsErr = True : Exit Try
						Else
							TransactionsErr = True : Exit Try
						End If
					End If
					ProgressBarItem1.Value += 1
					Bar1.Refresh()
					My.Application.DoEvents()
				End If

			Next
			' Only a finished loop sets this, so the function returns True exactly when the
			' transaction is committed.
			Result_ = True

		Catch ex As Exception
			TransactionsErr = True
			' The message is shown here, and because False is returned the caller does not reload
			' the grid.
			WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
		Finally
			' A failed insert or sub-copy, or an exception, sets the flag and rolls back; every
			' other exit commits what has been inserted so far.
			If TransactionsErr = False Then
				tran_.Commit()
			Else
				tran_.Rollback()
			End If
			cn_.Close()
			CM_GoodCategory_tbl_ = Nothing
			ProgressBarItem1.Visible = False
		End Try

		Return Result_
	End Function
	''' <summary>
	''' Copies every child of CM_GoodCategory_ID_, active or not, under New_CM_GoodCategory_ID_ and
	''' recurses depth first into each one, using the caller's transaction; it returns False on any
	''' failure so the caller rolls back.
	''' </summary>
	Private Function Insert_From_Copied_Data_SubItems( _
			ByVal tran_ As SqlClient.SqlTransaction, _
			ByVal cn_ As SqlClient.SqlConnection, _
			ByVal CM_GoodCategory_ID_ As Long, _
			ByVal New_CM_GoodCategory_ID_ As Long) As Boolean
		Dim Result_ As Boolean = False
		Dim TransactionsErr As Boolean = False


		Dim CM_GoodCategory_tbl_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(tran_, cn_)
		Dim dt_ As DataTable
		' Children are read through the same transaction, so rows this paste has already inserted
		' are visible and can appear among them.
		dt_ = CM_GoodCategory_tbl_.Select_All_(ERP_Common.Enums.IsActive.All, CM_GoodCategory_ID_, "")

		Try

			For Each rec_ As DataRow In dt_.Rows
				Dim CM_GoodCategory_ID__ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(rec_("RowID"), -1))
				Dim IsDuplicate_ As Boolean = False
				' Skips children that this paste created. Example: copying A and pasting while A
				' is the parent shown inserts A' under A; A's children then include A', and
				' without this check A' would be copied under itself over and over.
				For i As Integer = 0 To Inserted_RowIds.Length - 1
					If Inserted_RowIds(i) = CM_GoodCategory_ID__ Then
						IsDuplicate_ = True
						Exit For
					End If
				Next
				If Not IsDuplicate_ Then
					' کد و نام ارسال شده تکراری نباشد 
					Dim RowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(rec_("RowCode"), "")
					Dim RowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(rec_("RowName"), "")
					Dim RowDesc_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(rec_("RowDesc"), "")
					Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

					' Uniqueness is checked under the new parent; a clashing child is skipped with
					' its own subtree, while its siblings are still copied.
					If Not CM_GoodCategory_tbl_.IsUnique_RowCode(RowCode_.Trim, -1, New_CM_GoodCategory_ID_) Then
					ElseIf Not CM_GoodCategory_tbl_.IsUnique_RowName(RowName_.Trim, -1, New_CM_GoodCategory_ID_) Then
					Else
						' A failed insert leaves Result_ False, so the caller rolls back.
						If CM_GoodCategory_tbl_.Insert_(New_CM_GoodCategory_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) = False Then
							TransactionsErr = True : Exit Try
						End If
						Dim RowID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("CM_GoodCategory", UniqueIdentifierValue_)
						' The caller has already stored an id, so the placeholder case cannot
						' arise here and the array always grows.
						ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
						Inserted_RowIds(UBound(Inserted_RowIds)) = RowID_
						' Recurses into the source child's children under its new copy; a False
						' result from any depth travels back up.
						If Not Insert_From_Copied_Data_SubItems(tran_, cn_, CM_GoodCategory_ID__, RowID_) Then TransactionsErr = True : Exit Try
					End If


				End If
				My.Application.DoEvents()
			Next
			Result_ = True
		Catch ex As Exception
			' The message is shown here and False is returned; the caller then rolls back without
			' a second message.
			WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
		Finally
			CM_GoodCategory_tbl_ = Nothing
			dt_ = Nothing
		End Try

		Return Result_
	End Function

	Private Sub DrillDown(ByVal CurrentRowID_ As Long, ByVal DrillInNewForm_ As Boolean)
		' In-place drill-down points the filter at the chosen row, reloads, and enables back, copy
		' and paste, since the grid is no longer at the top level.
		If DrillInNewForm_ = False Then
			CM_GoodCategory_ID_ = CurrentRowID_
			ucfCM_GoodCategory.ID = CurrentRowID_
			Fill_Grid()
			btnDrillBack.Enabled = True
			btnCopy.Enabled = True
			btnPaste.Enabled = True
		Else
			' The new window gets the row as its parent and is not maximized; its own Load applies
			' that id to its filter, and it is shown modeless.
			Dim Frm_ As New CM_FrmSelectGoodCategory
			With Frm_
				.CM_GoodCategory_ID_ = CurrentRowID_
				.IsShowMaximized = False

				.Show()
				.Focus()
			End With
		End If
	End Sub

	Private Sub DrillDown_Back()
		' Already at the top level, so there is nothing to go back to.
		If ucfCM_GoodCategory.ReturnId = -1 Then
			Me.btnDrillBack.Enabled = False
			btnCopy.Enabled = False
			btnPaste.Enabled = False
			Exit Sub
		End If

		Dim CM_GoodCategory_tbl_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
		Dim dt_ As DataTable
		' The shown parent's record is read to get its own parent id from CM_GoodCategory_ID,
		' which becomes the new filter, with -1 as the fallback value.
		dt_ = CM_GoodCategory_tbl_.Select_By_RowID(ucfCM_GoodCategory.ReturnId)
		Dim ParentItem_ID_ As Long = -1
		If dt_.Rows.Count > 0 Then
			ParentItem_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("CM_GoodCategory_ID"), -1))

			CM_GoodCategory_ID_ = ParentItem_ID_
			ucfCM_GoodCategory.ID = ParentItem_ID_
			Fill_Grid()
		End If

		' Checked again after the move, so reaching the top level disables back, copy and paste.
		If ucfCM_GoodCategory.ReturnId = -1 Then
			Me.btnDrillBack.Enabled = False
			btnCopy.Enabled = False
			btnPaste.Enabled = False
		End If
	End Sub
	Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
		' Uses the edit access right; all selected rows are changed in one transaction through the
		' shared update helper for the CM_GoodCategory table, and, as in DeleteRecord, the first
		' failure stops without a commit.
		If Not ERP_DatabaseLayer.General.Functions.IsAccess(68005, True) Then Exit Sub
		Dim CntRecords_ As Integer = GridEX1.SelectedItems.Count
		If CntRecords_ = 0 Then Exit Sub
		Dim Msg_ As String = ""
		If IsActive__ Then
			Msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
		Else
			Msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
		End If
		If WelmeviaLibrary.Msg.Question(Msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub
		Dim Result_ As Boolean = False
		ERP_Common.PublicVariables.Err_.ClearErr()
		Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
		Dim UpdatedCount_ As Integer = 0


		With ProgressBarItem1
			.Visible = True
			.Maximum = CntRecords_
			.Minimum = 0
			.Value = 0
		End With

		Try

			cn_.Open()
			Dim tran_ As SqlClient.SqlTransaction = cn_.BeginTransaction

			Dim sqlShared As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tran_, cn_)
			For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
				'-----

				Dim RowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1))

				If sqlShared.Update_IsActive("CM_GoodCategory", RowID_, IsActive__) = True Then
					UpdatedCount_ += 1
				Else
					GridEX1.MoveTo(Item_.GetRow)
					Exit Try
				End If
				'-----

				ProgressBarItem1.Value += 1
				Bar1.Refresh()
				My.Application.DoEvents()
			Next

			tran_.Commit()
			Result_ = True
		Catch ex As Exception
			ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
		Finally
		End Try
		If cn_.State = ConnectionState.Open Then cn_.Close()
		If Result_ = True Then
			If UpdatedCount_ > 0 Then
				Fill_Grid()
				WelmeviaLibrary.Msg.Info("تعداد " & UpdatedCount_.ToString & " رکورد بروزرسانی گردید ")
			End If
		Else
			ERP_Common.PublicVariables.Err_.MsgErr()
		End If

		ProgressBarItem1.Visible = False
	End Sub


	''' <summary>
	''' Restores the stored active-state index and applies the common grid style; errors are ignored
	''' so the form still opens.
	''' </summary>
	Private Sub LoadSettings()
		Try
			cboIsActive_CM_GoodCategory.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_CM_GoodCategory

			ClsGeneral.SetDatagridviewStyle(GridEX1)

		Catch ex As Exception
		End Try
	End Sub

	Private Sub SaveSettings()
		Try
			' Errors while saving are ignored, so closing the form never fails on them.
			Settings_cboIsActive.Default.cboIsActive_CM_GoodCategory = cboIsActive_CM_GoodCategory.SelectedIndex
			Settings_cboIsActive.Default.Save()

		Catch ex As Exception
		End Try
	End Sub

	Private Sub SetUserAccess()
	End Sub


End Class
