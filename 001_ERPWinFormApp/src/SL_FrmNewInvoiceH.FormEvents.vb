' Event handlers for the invoice header form. They run a header mode cycle. New and Edit put the
' form into add or edit mode, disable the header buttons and the detail panel, and set CancelMode_
' so the exit button becomes a cancel button ("انصراف"). Exit then either closes the form or
' restores browse mode, depending on FormMode_ and RowID_. RowID_ is the shared key, with -1
' meaning no header row. The linked actions (discount, tax, increase/decrease, receipt,
' before-invoice, accounting document, appendix) pass RowID_ to child forms, and most first check
' it with the database layer's CanEdit. Modal child forms are disposed after ShowDialog returns.
' Modeless ones are opened with Show and left to close themselves.
Option Explicit On
Option Strict On

Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaMessageBox
Imports ERP_DatabaseLayer.Sale
Imports ERP_Common

Partial Public Class SL_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

#Region "ButtonControls Buttonsی"


    ''' <summary>
    ''' Starts a new header. The fields are cleared and the grid is refilled first, and only then do
    ''' the buttons and mode switch to add. The detail panel stays disabled because there is no
    ''' saved header yet for detail rows to belong to.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click

        CLEAR_DATA_()
        '------------------------
        RowID_ = -1
        Fill_Grid()
        '------------------------
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        '-------------
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(Enums.FrmNewEditModes.AddNewMode)

        '----------------------------------------------------***------------------

        Show_New_DocNo()
        ' The date defaults to today's Persian date and is taken out of the tab order, so keyboard
        ' focus flows from the customer selector onward instead of stopping on the date.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False

        '----------------------------------------------------***------------------

        btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
    End Sub

    ''' <summary>
    ''' CanEdit on the database layer gates the whole edit. If it returns False, nothing on the form
    ''' changes. The three lookup fields (sale center, delivery place, accounting document pattern
    ''' type) are reconfigured before the mode switches to edit.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click

        Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
        If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub
        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceH()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        '-------------
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(Enums.FrmNewEditModes.EditMode)


        ucFDate.TabStop = False
        txtRowDesc.Focus()
    End Sub

    ''' <summary>
    ''' When CancelMode_ is False, the button is a plain exit and closes the form. Otherwise the
    ''' cancel path depends on FormMode_, and both cases end in BrowseMode with the caption back to
    ''' "خروج" (exit). Cancelling an edit always reloads the stored values through SHOW_INFO_,
    ''' discarding whatever was typed on screen.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
        Else
            Select Case FormMode_
                Case Enums.FrmNewEditModes.AddNewMode
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"

                    ' For example, pressing New and then Cancel without saving leaves RowID_ at
                    ' -1, so the form is emptied, including the date and document number that
                    ' btnNewHeader_Click filled in. If RowID_ holds a row, that header is
                    ' redisplayed and its details become editable again.
                    If RowID_ = -1 Then
                        PanelDetail.Enabled = False
                        btnEditHeader.Enabled = False
                        CLEAR_DATA_()
                        ucFDate.Value = ""
                        txtDocNo.Text = ""
                    ElseIf RowID_ <> -1 Then
                        PanelDetail.Enabled = True
                        btnEditHeader.Enabled = True
                        SHOW_INFO_()
                    End If
                    Set_FormMode_Header(Enums.FrmNewEditModes.BrowseMode)
                Case Enums.FrmNewEditModes.EditMode
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True
                    PanelDetail.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    SHOW_INFO_()
                    Set_FormMode_Header(Enums.FrmNewEditModes.BrowseMode)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Saving is delegated entirely to SaveData. This handler does not itself change buttons or
    ''' mode.
    ''' </summary>
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

#End Region

#Region "This Forms Events Methods"

    ''' <summary>
    ''' FormClosing fires for every close, whether from btnExit, Escape or the window's close box,
    ''' so settings are saved on every path.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it cancels while in cancel mode and closes the form
    ''' otherwise. F2 and F3 have empty cases and do nothing. Insert clicks btnAdd only while that
    ''' button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2

            Case Windows.Forms.Keys.F3

            Case Windows.Forms.Keys.Insert
                If btnAdd.Visible Then btnAdd.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is marked handled and its key press suppressed, so the text box receives no Enter. A
    ''' Tab keystroke is sent instead, moving focus to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDocNo.KeyDown, txtConditions.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "تجهیزات مربوط به جدول"

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub
    ''' <summary>
    ''' Home and End jump to the first and last grid rows. The RowCount check skips the move on an
    ''' empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row is routed through btnEdit, so it behaves exactly like pressing that
    ''' button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub
    ''' <summary>
    ''' Three guards come before anything else: the grid has rows, a current row exists, and its
    ''' RowIndex is not negative. Only the Count_DocD column's button is handled, compared in upper
    ''' case so the key's casing doesn't matter. Non-numeric cells fall back to -1 for RowID and 0
    ''' for the count. For example, a row showing Count_DocD 3 opens SL_FrmViewInvoiceD_Components
    ''' modally for that row, while a row showing 0 returns without opening anything.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Select Case e.Column.Key.ToUpper
            Case "Count_DocD".ToUpper
                Dim RowID As Long = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
                Dim Count_DocD As Decimal = GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)
                If Count_DocD <= 0 Then Exit Sub
                With New SL_FrmViewInvoiceD_Components
                    .RowID_ = RowID
                    .CalledForm_ = Me
                    .ShowDialog()
                    .Dispose()
                End With
        End Select

    End Sub

#End Region

#Region "Event Methods For Button Events from Buttons Panels"

    ''' <summary>
    ''' Opens the person picker restricted to the Customer person type. Only when a person is
    ''' selected are the returned id stored and the code and name text boxes filled from two
    ''' database lookups; focus then moves to the marketer selector. If the picker is closed without
    ''' a selection, the previous customer is kept.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            With New GN_FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType_DB As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType_DB.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType_DB.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Focus()
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' -1 is the "no customer" id, the same sentinel RowID_ uses for "no header".
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the customer selector but for the Marketer person type; after a selection,
    ''' focus moves on to the sale center field.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            With New GN_FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType_DB As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_Fix_PersonType_DB.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_Fix_PersonType_DB.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    Me.ucfSL_SaleCenter.Focus()
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

    ''' <summary>
    ''' Applies a header discount. CanEdit gates it first. The dialog receives the item total from
    ''' txtSumItemTot (0 if that text is not numeric) and returns both a percent and an amount. The
    ''' summary is refreshed only when UPDATE_Discount reports success.
    ''' </summary>
    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click
        Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
        If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub

        With New GN_FrmReturnPercentOrTot
            .TotalTot = GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected Then
                If UPDATE_Discount(.PercentValue, .TotValue) Then
                    SHOW_INFO_Summurize()
                End If
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same flow as the discount button, but the values returned from the dialog go to UPDATE_Tax.
    ''' </summary>
    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click
        Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
        If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub

        With New GN_FrmReturnPercentOrTot
            .TotalTot = GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected Then
                If UPDATE_Tax(.PercentValue, .TotValue) Then
                    SHOW_INFO_Summurize()
                End If
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Requires a saved header, since RowID_ = -1 returns at once. The child form's mode follows
    ''' this form: browse opens it as ViewInfo (read-only), while add or edit opens it as AddNewMode
    ''' after a CanEdit check. An Exit Sub inside the Using block still disposes frm. Other modes
    ''' leave the child's FormMode_ unset here.
    ''' </summary>
    Private Sub btnSumInvoiceIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceIncrease.Click
        If RowID_ = -1 Then Exit Sub

        Using frm As New SL_FrmNewInvoiceIncrease
        With frm
            .SL_InvoiceH_ID_ = RowID_
            .CalledForm_ = Me
            Select Case FormMode_
                Case Enums.FrmNewEditModes.BrowseMode
                    .FormMode_ = Enums.FrmNewEditModes.ViewInfo
                Case Enums.FrmNewEditModes.AddNewMode, Enums.FrmNewEditModes.EditMode
                    Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                    If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub
                    .FormMode_ = Enums.FrmNewEditModes.AddNewMode
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Mirrors the increase button, using SL_FrmNewInvoiceDecrease.
    ''' </summary>
    Private Sub btnSumInvoiceDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceDecrease.Click
        If RowID_ = -1 Then Exit Sub

        Using frm As New SL_FrmNewInvoiceDecrease
        With frm
            .SL_InvoiceH_ID_ = RowID_
            .CalledForm_ = Me
            Select Case FormMode_
                Case Enums.FrmNewEditModes.BrowseMode
                    .FormMode_ = Enums.FrmNewEditModes.ViewInfo
                Case Enums.FrmNewEditModes.AddNewMode, Enums.FrmNewEditModes.EditMode
                    Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                    If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub
                    .FormMode_ = Enums.FrmNewEditModes.AddNewMode
            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Looks up the receipt linked to this invoice, with -1 meaning none. In add or edit mode,
    ''' after CanEdit, a missing receipt opens a new receipt form of the "from customer, direct
    ''' input" type tied to RowID_, and an existing one opens in edit mode. In browse mode, only an
    ''' existing receipt is opened, read-only; with none, nothing happens. The receipt forms are
    ''' modeless.
    ''' </summary>
    Private Sub btnTR_RecPayH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_RecPayH.Click
        Try
            Dim To_TR_RecPayH_ID As Long = -1
            Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            To_TR_RecPayH_ID = SL_InvoiceH_DB.Get_TR_RecPayH_ID(RowID_)
            Select Case FormMode_
                Case Enums.FrmNewEditModes.AddNewMode, Enums.FrmNewEditModes.EditMode
                    Dim SL_InvoiceH_EditCheck As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                    If Not SL_InvoiceH_EditCheck.CanEdit(RowID_, True) Then Exit Sub
                    If To_TR_RecPayH_ID = -1 Then
                        With New TR_FrmNewRecPayH
                            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.RecFromCustomer01_DirectInput '   از مشتری - ورود مستقیم
                            .SL_InvoiceH_ID_ = RowID_
                            .CalledForm_ = Me
                            .Show()
                            .Focus()
                        End With
                    Else
                        With New TR_FrmNewRecPayH
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.EditMode
                            .CalledForm_ = Me
                            .RowID_ = To_TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                    End If
                Case Enums.FrmNewEditModes.BrowseMode
                    If To_TR_RecPayH_ID <> -1 Then
                        With New TR_FrmNewRecPayH
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.ViewInfo
                            .CalledForm_ = Me
                            .RowID_ = To_TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Links a before-invoice to this header. After CanEdit, the picker is given the current header
    ''' id. When a before-invoice is chosen and UPDATE_SL_BeforeInvoiceH_ID returns True, its info
    ''' is shown, the grid is refilled and the cursor moves to the last row.
    ''' </summary>
    Private Sub btnSelectSL_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectSL_BeforeInvoiceH.Click
        Try
            Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub

            With New SL_FrmReturnBeforeInvoiceH_ForInvoiceH
                .SL_InvoiceH_ID_ = RowID_
                .ShowDialog()
                If .IsSelected = True Then
                    If UPDATE_SL_BeforeInvoiceH_ID(.ReturnRowID) Then
                        Show_SL_BeforeInvoiceH_Info(.ReturnRowID)
                        Fill_Grid()
                        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                    End If
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the linked before-invoice read-only and modeless. Returns without opening anything
    ''' when no link exists (-1).
    ''' </summary>
    Private Sub btnViewSL_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewSL_BeforeInvoiceH.Click
        Try
            Dim To_SL_BeforeInvoiceH_ID As Long = -1
            Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            To_SL_BeforeInvoiceH_ID = SL_InvoiceH_DB.Get_SL_BeforeInvoiceH_ID(RowID_)

            If To_SL_BeforeInvoiceH_ID = -1 Then Exit Sub

            With New SL_FrmNewBeforeInvoiceH
                .RowID_ = To_SL_BeforeInvoiceH_ID
                .FormMode_ = Enums.FrmNewEditModes.ViewInfo
                .Show()
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Passing -1 to UPDATE_SL_BeforeInvoiceH_ID clears the link. The info box is emptied only when
    ''' that update succeeds.
    ''' </summary>
    Private Sub btnRemoveSL_BeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveSL_BeforeInvoiceH.Click
        Try
            Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub

            If UPDATE_SL_BeforeInvoiceH_ID(-1) Then
                txtSL_BeforeInvoiceH_Info.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' CanEdit is checked only in EditMode; in other modes the accounting document form opens
    ''' directly. The auto-document type tells that form the source is an invoice header identified
    ''' by RowID_, and this form's FormMode_ is passed through unchanged.
    ''' </summary>
    Private Sub btnAC_Doc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_Doc.Click
        Try
            If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                Dim SL_InvoiceH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                If Not SL_InvoiceH_DB.CanEdit(RowID_, True) Then Exit Sub
            End If
            With New AC_FrmEditDocH_AutoDoc
                .AC_Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.AC_DocH__SL_InvoiceH_ID_
                .AutoDocID = RowID_
                .FormMode_ = FormMode_
                .Show()
                .Focus()
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' RowID_ and the document number are copied into locals before the attachments form is built.
    ''' The caption reads "attachments of sales invoice number:" followed by that number, and
    ''' FormMode_ is passed on so the attachments form follows this form's mode.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        Dim RowID As Long = RowID_
        Dim DocNo As String = txtDocNo.Text
        With New GN_FrmSelectAppendix
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.SL_InvoiceH_ExternalSources '  ضمائم مربوط به فاکتور فروش
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به فاکتور فروش به شماره : " & DocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub

#End Region

End Class
