' Adds a new good or edits an existing one, together with its barcodes. Buttons and shortcut keys
' lead to SaveData, which runs Validating_, then INSERT_ or UPDATE_ depending on FormMode_, and
' then either closes or clears the form and refreshes a calling CM_FrmSelectGood. Validating_
' rewrites the text fields in place and checks the name, measure units, barcodes and component
' rules against the database. INSERT_ and UPDATE_ write the good row and its barcode rows through
' one connection and one SQL transaction, and report failures through the shared Err_ object.
' SHOW_INFO_ fills the controls from the stored row whose key is RowID_.
Imports ERP_DatabaseLayer.CommodityManagement
Imports WelmeviaLibrary


Partial Public Class CM_FrmNewGood
	Inherits System.Windows.Forms.Form


#Region "btn Events"

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		Me.Close()
	End Sub

	Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
		SaveData(False)
	End Sub
	Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
		SaveData(True)
	End Sub
	''' <summary>
	''' SaveSettings runs on every way the form closes, including Me.Close inside SaveData after a
	''' successful save.
	''' </summary>
	Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveSettings()
	End Sub

	''' <summary>
	''' The shortcuts call PerformClick, so Escape, F2 and F3 run the same handlers and checks as
	''' clicking the buttons.
	''' </summary>
	Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Select Case e.KeyCode
			Case Keys.Escape
				btnExit.PerformClick()

			Case Keys.F2
				btnSaveAndNew.PerformClick()

			Case Keys.F3
				btnSaveAndClose.PerformClick()

		End Select
	End Sub

#End Region


	Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		FormLoadEvents()
	End Sub


	Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowNameEN.KeyDown, txtRowNameAlias.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
		Select Case e.KeyCode
			Case Keys.Enter
				' SuppressKeyPress keeps the Enter key from reaching the text box itself, and the
				' sent TAB moves focus to the next control, so Enter steps through the fields.
				e.Handled = True : e.SuppressKeyPress = True
				SendKeys.Send("{TAB}")
		End Select
	End Sub


	'--------------- ucfCM_MeasureUnit_1_selectedID_Changed
	Private Sub ucfCM_MeasureUnit_1_selectedID_Changed() Handles ucfCM_MeasureUnit_1.selectedID_Changed
		' A new main unit makes the old default unit invalid, so the default unit is reset to -1
		' (nothing chosen) before Set_ucf_Properties_ucfCM_MeasureUnit_2 runs.
		ucfCM_MeasureUnit_2.ID = -1
		Set_ucf_Properties_ucfCM_MeasureUnit_2()
	End Sub

	Private Sub cboCM_Fix_GoodType1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCM_Fix_GoodType1.SelectedValueChanged
		Try
			' For the مجموعه_کالا type, both units are set to the unit whose RowID is looked up by
			' the literal name, which Validating_ later requires. Any other type clears both
			' units. Any exception is swallowed and leaves the units as they were.
			If cboCM_Fix_GoodType1.SelectedValue = ERP_Common.Enums.CM_Fix_GoodType1.مجموعه_کالا Then
				Dim CM_MeasureUnit_DB As New CM_MeasureUnit

				ucfCM_MeasureUnit_1.ID = CM_MeasureUnit_DB.Get_RowID("عدد")
				ucfCM_MeasureUnit_2.ID = CM_MeasureUnit_DB.Get_RowID("عدد")
			Else
				ucfCM_MeasureUnit_1.ID = -1
				ucfCM_MeasureUnit_2.ID = -1
			End If
		Catch ex As Exception

		End Try
	End Sub



	Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
		' Nothing is written unless every check in Validating_ passes. A failed insert or update
		' also stops here, so the form stays open with the user's input.
		If Not Validating_() Then Exit Sub

		Select Case FormMode_
			Case ERP_Common.Enums.FrmNewEditModes.INSERT
				If Not INSERT_() Then Exit Sub
			Case ERP_Common.Enums.FrmNewEditModes.UPDATE
				If Not UPDATE_() Then Exit Sub
		End Select

		' The grid refresh below runs in both branches, after closing and after clearing.
		If IsCloseAfterSave_ Then
			Me.Close()
		Else
			CLEAR_DATA_()
		End If


		' Only a visible CM_FrmSelectGood caller is refreshed. In UPDATE mode the edited good is
		' then located in its grid by RowID_, so the selection follows the saved row.
		If Not IsNothing(CalledForm_) Then
			If TypeOf CalledForm_ Is CM_FrmSelectGood Then
				Dim F As CM_FrmSelectGood

				F = DirectCast(CalledForm_, CM_FrmSelectGood)
				If F.Visible Then
					F.Fill_Grid()
					If FormMode_ = ERP_Common.Enums.FrmNewEditModes.UPDATE Then
						F.GridEX1.Find(F.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
					End If
				End If
			End If
		End If

	End Sub
	Private Function Validating_() As Boolean
		Dim CM_good As New CM_Good
		Dim CM_goodcodes As New CM_GoodCodes
		Dim CM_mc As New CM_MeasureConvert
		Dim CM_goodcomponents As New CM_GoodComponents


		'--------------- Trim and Set Farsi
		txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
		' Trimming, removing extra blanks and GetFarsi all write back into the text boxes, so the
		' checks below and INSERT_ or UPDATE_ all use the normalized text.
		txtRowNameAlias.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowNameAlias.Text.Trim)
		txtRowNameEN.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowNameEN.Text.Trim)
		txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

		txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
		txtRowNameAlias.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowNameAlias.Text)
		txtRowNameEN.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowNameEN.Text)
		txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


		If txtRowName.Text.Trim = "" Then
			Msg.Err("نام کالا را وارد کنید", "خطا") : txtRowName.Focus() : Return False
		End If

		' RowID_ is passed so that, when editing, the good's own stored name doesn't count as a
		' duplicate.
		If Not CM_good.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
			Msg.Err("نام تکراری می باشد", "خطا") : txtRowName.Focus() : Return False
		End If

		If ucfCM_MeasureUnit_1.ReturnId = -1 Then
			Msg.Err("واحد اندازه گیری اصلی کالا را انتخاب کنید", "خطا") : ucfCM_MeasureUnit_1.Focus() : Return False
		End If

		If ucfCM_MeasureUnit_2.ReturnId = -1 Then
			Msg.Err("واحد اندازه گیری پیش فرض کالا را انتخاب کنید", "خطا") : ucfCM_MeasureUnit_2.Focus() : Return False
		End If

		' A good of the مجموعه_کالا type must use the literal unit name for both its main and
		' default units. The check compares each control's ReturnDesc text.
		If cboCM_Fix_GoodType1.SelectedValue = ERP_Common.Enums.CM_Fix_GoodType1.مجموعه_کالا Then
			If ucfCM_MeasureUnit_1.ReturnDesc <> "عدد" Then
				Msg.Err("واحد اندازه گیری مجموعه کالا باید 'عدد' باشد", "خطا") : ucfCM_MeasureUnit_1.Focus() : Return False
			End If
			If ucfCM_MeasureUnit_2.ReturnDesc <> "عدد" Then
				Msg.Err("واحد اندازه گیری مجموعه کالا باید 'عدد' باشد", "خطا") : ucfCM_MeasureUnit_2.Focus() : Return False
			End If
		End If

		' When the two units differ, a conversion must exist in both directions. For example, main
		' unit 3 and default unit 5 need IsExist_(3, 5) and IsExist_(5, 3) both true. Either
		' missing direction stops the save, and focus goes to the default unit.
		If ucfCM_MeasureUnit_1.ReturnId <> ucfCM_MeasureUnit_2.ReturnId Then
			Dim ERR_str As String

			If CM_mc.IsExist_(CLng(ucfCM_MeasureUnit_1.ReturnId), CLng(ucfCM_MeasureUnit_2.ReturnId)) = False Then
				ERR_str = ""
				ERR_str &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
				ERR_str &= ucfCM_MeasureUnit_1.ReturnDesc & " به " & ucfCM_MeasureUnit_2.ReturnDesc & vbCrLf
				ERR_str &= "تعریف نشده است"
				Msg.Err(ERR_str, "خطا")
				ucfCM_MeasureUnit_2.Focus()
				Return False
			End If

			If CM_mc.IsExist_(CLng(ucfCM_MeasureUnit_2.ReturnId), CLng(ucfCM_MeasureUnit_1.ReturnId)) = False Then
				ERR_str = ""
				ERR_str &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
				ERR_str &= ucfCM_MeasureUnit_2.ReturnDesc & " به " & ucfCM_MeasureUnit_1.ReturnDesc & vbCrLf
				ERR_str &= "تعریف نشده است"
				Msg.Err(ERR_str, "خطا")
				ucfCM_MeasureUnit_2.Focus()
				Return False
			End If

		End If


		'-------------- Check Exist Barcode
		Dim _barcode As String

		' Rows whose Barcode cell is empty or only blanks are ignored here and in the saves, so at
		' least one non-blank barcode must exist.
		Dim ExistBarcode As Boolean
		ExistBarcode = False
		For iRow As Integer = 0 To GridEX_CM_GoodCodes.RowCount - 1
			_barcode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("Barcode").Value, "")
			If _barcode.Trim.Length > 0 Then
				ExistBarcode = True
				Exit For
			End If
		Next
		If Not ExistBarcode Then
			Msg.Err("حداقل یک بارکد برای کالا باید مشخص گردد", "خطا")
			TabControl1.SelectedTab = TabItem_CM_GoodCodes
			Return False
		End If

		'-------------- Check duplicate Barcode
		For iRow As Integer = 0 To GridEX_CM_GoodCodes.RowCount - 1
			' Each non-blank barcode is compared with every other row, ignoring case and
			' surrounding blanks, so "ab " and "AB" count as duplicates. The grid then moves to
			' the later matching row, jRow.
			_barcode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("Barcode").Value, "")
			If _barcode.Trim.Length > 0 Then
				For jRow As Integer = 0 To GridEX_CM_GoodCodes.RowCount - 1
					If jRow <> iRow Then
						Dim _barcode2 As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX_CM_GoodCodes.GetRow(jRow).Cells("Barcode").Value, "")
						If _barcode2.Trim.Length > 0 Then
							If _barcode.Trim.ToUpper = _barcode2.Trim.ToUpper Then
								Msg.Err("بارکد تکراری می باشد", "خطا")
								TabControl1.SelectedTab = TabItem_CM_GoodCodes
								GridEX_CM_GoodCodes.MoveTo(jRow)
								Return False
							End If
						End If
					End If
				Next

				' The database check runs only after the in-grid comparison for this row passes.
				' It receives the barcode untrimmed, with RowID_ so the good's own stored codes
				' are excluded.
				If Not CM_goodcodes.IsUnique_Barcode(_barcode, RowID_) Then
					Msg.Err("بارکد تکراری می باشد", "خطا")
					TabControl1.SelectedTab = TabItem_CM_GoodCodes
					GridEX_CM_GoodCodes.MoveTo(iRow)
					Return False
				End If
			End If
		Next


		' Component rules apply only in UPDATE mode, because a new good has no components yet and
		' is used in no set.
		If FormMode_ = ERP_Common.Enums.FrmNewEditModes.UPDATE Then
			If cboCM_Fix_GoodType1.SelectedValue = ERP_Common.Enums.CM_Fix_GoodType1.فرآورده Then
				If CM_goodcomponents.Get_Count_RowID(RowID_) > 0 Then
					Msg.Err("فقط مجموعه کالا می تواند دارای اجزاء باشد", "خطا")
					TabControl1.SelectedTab = TabItem_CM_GoodComponents
					Return False
				End If
			ElseIf cboCM_Fix_GoodType1.SelectedValue = ERP_Common.Enums.CM_Fix_GoodType1.مجموعه_کالا Then
				' A good already used as a component of some set can't itself become a
				' مجموعه_کالا.
				If CM_goodcomponents.IsExist_CM_Good_ID_Component(RowID_) Then
					Msg.Err("این کالا بعنوان اجزاء مجموعه کالاها بکار رفته است" & vbCrLf & _
						   "امکان تبدیل آن به مجموعه کالا وجود ندارد", "خطا")
					cboCM_Fix_GoodType1.Focus()
					Return False
				End If
			End If
		End If


		Return True
	End Function
	''' <summary>
	''' Inserts the good, reads back its new RowID, then inserts one code row per non-blank barcode.
	''' All writes share one transaction, so a failed barcode insert leaves no good behind. Returns
	''' True only after Commit.
	''' </summary>
	Private Function INSERT_() As Boolean
		Dim _Result As Boolean = False
		Dim NewRowID_ As Long

		' Err_ is shared, so it is cleared first to keep old errors out of the message shown on
		' failure.
		ERP_Common.PublicVariables.Err_.ClearErr()
		Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

		Try
			cn.Open()
			Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction

			Dim CM_good As New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn)
			Dim CM_goodcodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes(tr, cn)

			' A GUID is made before the insert so that the new row's RowID can be found afterwards
			' with Get_RowID_By_UniqueIdentifier.
			Dim _RowGuidID_CM_Good As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()

			If Not CM_good.Insert_(txtRowName.Text, txtRowNameEN.Text, txtRowNameAlias.Text, _
							 ucfCM_GoodCategory.ReturnId, _
							 ucfCM_MeasureUnit_1.ReturnId, ucfCM_MeasureUnit_2.ReturnId, CInt(cboCM_Fix_GoodType1.SelectedValue), _
							 chkCanPurchase.Checked, chkCanSale.Checked, txtRowDesc.Text, _
							 _RowGuidID_CM_Good) Then GoTo ExitTry

			NewRowID_ = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("CM_Good", _RowGuidID_CM_Good))


			'------------------- barcodes
			Dim _Barcode, _RowGuidID_CM_GoodCodes As String
			Dim _CM_GoodCodes_RowID As Long
			Dim _CM_CodingSystems_ID As Long


			For iRow As Integer = 0 To GridEX_CM_GoodCodes.RowCount - 1
				_Barcode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("Barcode").Value, "")
				_CM_GoodCodes_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("RowID").Value, -1))
				_CM_CodingSystems_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("CM_CodingSystems_ID").Value, -1))

				If _Barcode.Trim.Length > 0 Then
					_RowGuidID_CM_GoodCodes = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()
					If Not CM_goodcodes.Insert_(_Barcode, NewRowID_, _CM_CodingSystems_ID, "", _RowGuidID_CM_GoodCodes) Then
						TabControl1.SelectedTab = TabItem_CM_GoodCodes
						GridEX_CM_GoodCodes.MoveTo(iRow)
						GoTo ExitTry
					End If
				End If
			Next
			'-------------------

			tr.Commit()
			' _Result becomes True only here, after Commit. Every GoTo and every exception skips
			' this line, so the code after ExitTry closes the connection and shows Err_.
			_Result = True

		Catch ex As Exception
			ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
		End Try
' A GoTo jumps here on failure with the transaction uncommitted, and closing the connection rolls
' it back. An exception's message is kept in Err_, which shows what was collected since ClearErr.
ExitTry:
		If cn.State = ConnectionState.Open Then cn.Close()

		If Not _Result Then ERP_Common.PublicVariables.Err_.MsgErr()

		Return _Result
	End Function
	''' <summary>
	''' Updates the good row, deletes all of its stored codes, then inserts the grid's non-blank
	''' barcodes again. All of this happens in one transaction, so a failure part way keeps the old
	''' codes. Error handling and ExitTry work as in INSERT_.
	''' </summary>
	Private Function UPDATE_() As Boolean
		Dim _Result As Boolean = False

		ERP_Common.PublicVariables.Err_.ClearErr()
		Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

		Try
			cn.Open()
			Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction

			Dim CM_good As New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn)
			Dim CM_goodcodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes(tr, cn)

			If Not CM_good.Update_(RowID_, txtRowName.Text, txtRowNameEN.Text, txtRowNameAlias.Text, _
						 ucfCM_GoodCategory.ReturnId, _
						 ucfCM_MeasureUnit_1.ReturnId, ucfCM_MeasureUnit_2.ReturnId, _
						 chkCanPurchase.Checked, chkCanSale.Checked, _
						 txtRowDesc.Text, chkIsActive.Checked) Then GoTo ExitTry

			Dim ID_CM_Good As Long
			ID_CM_Good = RowID_

			' Replacing every code row means edited, removed and added barcodes are all handled
			' the same way. The grid's RowID column is read below but isn't used to match existing
			' rows.
			If Not CM_goodcodes.Delete_(ID_CM_Good) Then GoTo ExitTry

			'------------------- barcodes
			Dim _Barcode, _RowGuidID_CM_GoodCodes As String
			Dim _CM_GoodCodes_RowID As Long
			Dim _CM_CodingSystems_ID As Long


			For iRow As Integer = 0 To GridEX_CM_GoodCodes.RowCount - 1
				_Barcode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("Barcode").Value, "")
				_CM_GoodCodes_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("RowID").Value, -1))
				_CM_CodingSystems_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX_CM_GoodCodes.GetRow(iRow).Cells("CM_CodingSystems_ID").Value, -1))

				If _Barcode.Trim.Length > 0 Then
					_RowGuidID_CM_GoodCodes = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()
					If Not CM_goodcodes.Insert_(_Barcode, ID_CM_Good, _CM_CodingSystems_ID, "", _RowGuidID_CM_GoodCodes) Then
						TabControl1.SelectedTab = TabItem_CM_GoodCodes
						GridEX_CM_GoodCodes.MoveTo(iRow)
						GoTo ExitTry
					End If
				End If
			Next
			'-------------------


			tr.Commit()
			_Result = True

		Catch ex As Exception
			ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
		End Try
ExitTry:
		If cn.State = ConnectionState.Open Then cn.Close()

		If Not _Result Then ERP_Common.PublicVariables.Err_.MsgErr()

		Return _Result
	End Function
	''' <summary>
	''' Loads the good whose key is RowID_ into the controls. If no row is found, the controls stay
	''' as they are and no error is shown. Exceptions are reported through Err_.
	''' </summary>
	Private Sub SHOW_INFO_()
		Dim _Result As Boolean = False

		ERP_Common.PublicVariables.Err_.ClearErr()

		Try
			Dim CM_good As New ERP_DatabaseLayer.CommodityManagement.CM_Good

			Dim dt As New DataTable
			dt = CM_good.Select_By_RowID(RowID_)
			If dt.Rows.Count > 0 Then

				' The type is set first. Its SelectedValueChanged handler overwrites both unit
				' IDs, so the stored unit values set below must come after it to take effect.
				cboCM_Fix_GoodType1.SelectedValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_Fix_GoodType1_ID"), -1)

				txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
				txtRowNameEN.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowNameEN"), "")
				txtRowNameAlias.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowNameAlias"), "")
				txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")

				chkCanPurchase.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("CanPurchase"), False)
				chkCanSale.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("CanSale"), False)
				chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)


				' The default unit is set after the main unit, so a reset of the default unit
				' caused by a change of the main unit can't clear the loaded value.
				ucfCM_MeasureUnit_1.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_MeasureUnit_ID_Main"), -1))
				ucfCM_MeasureUnit_2.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_MeasureUnit_ID_Default"), -1))
				ucfCM_GoodCategory.ID = CDbl(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_GoodCategory_ID"), -1))

			End If

			' Reached even when no row matched, so an unknown RowID_ gives no message.
			_Result = True

		Catch ex As Exception
			ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

		End Try

		If Not _Result Then ERP_Common.PublicVariables.Err_.MsgErr()
	End Sub

End Class
