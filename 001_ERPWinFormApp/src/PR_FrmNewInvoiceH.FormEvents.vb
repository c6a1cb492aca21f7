' Drives a purchase-invoice header form that moves between three modes kept in FormMode_: initial
' (read-only browsing), add-new and edit. RowID_ holds the saved header's ID, with -1 meaning no
' saved header, and CancelMode_ decides whether the exit button closes the form or cancels the
' pending add or edit. Actions that change the stored header first check PR_InvoiceH.CanEdit for
' RowID_, and most of them also check GN_Validation.CanEdit. Picker dialogs return IDs that are
' kept in fields and shown in text boxes. Related documents such as order-to-buy, payment,
' accounting and appendix forms are opened with RowID_ as their link back to this invoice.
Partial Public Class PR_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts a new header: clears the inputs, resets the record ID and locks the new and edit
    ''' buttons and the detail panel until a save or cancel. It then proposes a document number and
    ''' today's date and puts focus on the vendor picker, the first step of data entry.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click

        CLEAR_DATA_()
        ' The -1 sentinel marks the header as unsaved; btnExit_Click uses it to choose between
        ' wiping the form and redisplaying a stored header, and the increase/decrease buttons
        ' refuse to open while it holds.
        RowID_ = -1

        ' The grid is refilled after the ID reset so it stops showing the rows of the previously
        ' displayed header.
        Fill_Grid()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        ' With CancelMode_ set, btnExit (and Escape) undo the pending add instead of closing the
        ' form, and the exit caption switches to match.
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.AddNewMode)

        Show_New_DocNo()
        ' The date defaults to the library's current Farsi date string; TabStop is turned off so
        ' Enter/Tab navigation skips the date control.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False
        btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()

    End Sub

    ''' <summary>
    ''' Editing is refused when CanEdit reports that the stored header RowID_ cannot be changed.
    ''' Otherwise the buttons are locked the same way as for a new header, and the form enters
    ''' EditMode.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click

        Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH

        If PR_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If


        Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceH()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"

        Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.EditMode)

        ucFDate.TabStop = False
        txtRowDesc.Focus()

    End Sub

    ''' <summary>
    ''' The exit button has two roles. When CancelMode_ is False it closes the form. Otherwise it
    ''' abandons the pending add or edit without saving, restores the button states and returns the
    ''' form to FormInitialMode.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        If CancelMode_ = False Then
            Me.Close()
            Return
        End If

        Select Case FormMode_

            Case ERP_Common.Enums.FrmNewEditModes.AddNewMode

                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                ' A cancelled add with no saved header wipes everything, including the number and
                ' date proposed by btnNewHeader. If a header was stored while in add mode, that
                ' record is reloaded, and the details and edit button are enabled again.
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

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.FormInitialMode)


            Case ERP_Common.Enums.FrmNewEditModes.EditMode

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                ' Reloading the stored header discards whatever was typed during the edit.
                SHOW_INFO_()

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.FormInitialMode)


            ' CancelMode_ is only set together with the add and edit modes in this form, so there
            ' is nothing to undo here.
            Case ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                'Do Nothing


        End Select


    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved on every close path, both Me.Close from btnExit and closing the
        ' window directly.
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape goes through btnExit, so it cancels in add/edit mode and closes otherwise. F2 and
        ' F3 are caught but do nothing, and Insert clicks btnAdd only while that button is
        ' visible.
        Select Case e.KeyCode

            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                If btnAdd.Visible = True Then
                    btnAdd.PerformClick()
                End If

        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' Enter acts like Tab in these boxes. Handled and SuppressKeyPress keep the key from reaching
    ''' the text box before SendKeys queues a Tab to move focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtConditions.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select

    End Sub
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' The RowCount checks stop MoveFirst/MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click on a row is forwarded to btnEdit's click handler.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()

    End Sub
    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        ' All three guards are needed before reading cells: the grid may be empty, have no current
        ' row, or be positioned on a row with a negative index.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        ' Both sides are upper-cased, so the column key matches "Count_DocD" whatever its letter
        ' case.
        Dim ColumnKey As String = e.Column.Key.ToUpper

        Select Case ColumnKey

            Case "Count_DocD".ToUpper

                ' A missing or non-numeric RowID becomes -1 and a missing count becomes 0. A count
                ' of zero or less means there is nothing to show, so no dialog opens; for example
                ' a row with Count_DocD 3 and RowID 57 opens the components viewer for detail 57.
                Dim PR_InvoiceD_ID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
                Dim Count_DocD As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0D)

                If Count_DocD <= 0 Then Exit Sub

                ' Using disposes the modal viewer once ShowDialog returns.
                Using Frm As New PR_FrmViewInvoiceD_Components
                With Frm

                    .RowID_ = PR_InvoiceD_ID
                    .CalledForm_ = Me
                    .ShowDialog()

                End With
                End Using

        End Select


    End Sub
    ''' <summary>
    ''' Opens a modal person picker restricted to the vendor type. On a selection it stores the
    ''' returned ID and shows the code and national ID looked up for that ID, then moves focus to
    ''' the supplier picker. Errors are shown in a message box.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click

        Try
            Dim Frm As Form

            Frm = New GN_FrmReturnPerson_PersonType
            With CType(Frm, GN_FrmReturnPerson_PersonType)
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.SanadFroshande_Kharid
                .ShowDialog()

                If .IsSelected = True Then
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode_Vendor As String = GN_Person_GN_Fix_PersonType.Get_RowCode(.ReturnRowID)
                    Dim Person_ID_N_Vendor As String = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(.ReturnRowID)

                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = RowCode_Vendor
                    txtGN_Person_ID_N_Vendor.Text = Person_ID_N_Vendor

                    btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
                End If

                .Dispose()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Clearing writes back the -1 "nothing selected" sentinel and empties both display boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub
    ''' <summary>
    ''' Same flow as the vendor picker but restricted to the supplier type. After a selection, focus
    ''' moves on to the accounting document pattern selector.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click

        Try
            Dim Frm As Form

            Frm = New GN_FrmReturnPerson_PersonType
            With CType(Frm, GN_FrmReturnPerson_PersonType)
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Tamin_Konande_Kala_Khadamat
                .ShowDialog()

                If .IsSelected = True Then
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode_Supplier As String = GN_Person_GN_Fix_PersonType.Get_RowCode(.ReturnRowID)
                    Dim Person_ID_N_Supplier As String = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(.ReturnRowID)

                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = RowCode_Supplier
                    txtGN_Person_ID_N_Supplier.Text = Person_ID_N_Supplier

                    ucfPR_AccDocPatternType_InvoiceH.Focus()


                End If

                .Dispose()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the supplier to the -1 sentinel and clears its display boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click

        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""

    End Sub

    ''' <summary>
    ''' A discount needs both the general edit permission and an editable stored header. The dialog
    ''' receives the items total parsed from txtSumItemTot, or 0 when that text is not numeric. The
    ''' summary is refreshed only when UPDATE_Discount reports success.
    ''' </summary>
    Private Sub btnDiscount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiscount.Click

        If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
            Exit Sub
        End If

        Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH

        If PR_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        Dim Frm As Form

        Frm = New GN_FrmReturnPercentOrTot
        With CType(Frm, GN_FrmReturnPercentOrTot)

            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0D)
            .ShowDialog()

            If .IsSelected = True Then

                If UPDATE_Discount(.PercentValue, .TotValue) = True Then
                    Me.SHOW_INFO_Summurize()
                End If

            End If

            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Mirrors the discount flow, but the returned percent and amount go to UPDATE_Tax.
    ''' </summary>
    Private Sub btnTax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTax.Click

        If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
            Exit Sub
        End If

        Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH

        If PR_InvoiceH.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        Dim Frm As Form

        Frm = New GN_FrmReturnPercentOrTot
        With CType(Frm, GN_FrmReturnPercentOrTot)

            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0D)
            .ShowDialog()

            If .IsSelected = True Then

                If UPDATE_Tax(.PercentValue, .TotValue) = True Then
                    Me.SHOW_INFO_Summurize()
                End If

            End If

            .Dispose()
        End With


    End Sub
    ''' <summary>
    ''' Only a saved header can have increases. In add or edit mode the header's lock is checked and
    ''' the child form opens in AddNewMode. In initial mode it opens read-only. Exiting inside the
    ''' Using block still disposes the form.
    ''' </summary>
    Private Sub btnSumInvoiceIncrease_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSumInvoiceIncrease.Click

        If RowID_ = -1 Then Exit Sub

        Using Frm As New PR_FrmNewInvoiceIncrease
        With Frm
            .PR_InvoiceH_ID_ = RowID_
            .CalledForm_ = Me

            Select Case FormMode_

                Case ERP_Common.Enums.FrmNewEditModes.AddNewMode, ERP_Common.Enums.FrmNewEditModes.EditMode
                    Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
                    If PR_InvoiceH.CanEdit(RowID_, True) = False Then
                        Exit Sub
                    End If
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.AddNewMode

                Case ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormInitialMode
            End Select

            .ShowDialog()
        End With
        End Using

    End Sub

    ''' <summary>
    ''' Mirrors the increase button for decrease rows, with the same mode mapping and lock check.
    ''' </summary>
    Private Sub btnSumInvoiceDecrease_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSumInvoiceDecrease.Click

        If RowID_ = -1 Then Exit Sub

        Using Frm As New PR_FrmNewInvoiceDecrease
        With Frm
            .PR_InvoiceH_ID_ = RowID_
            .CalledForm_ = Me

            Select Case FormMode_

                Case ERP_Common.Enums.FrmNewEditModes.AddNewMode, ERP_Common.Enums.FrmNewEditModes.EditMode
                    Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
                    If PR_InvoiceH.CanEdit(RowID_, True) = False Then
                        Exit Sub
                    End If
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.AddNewMode

                Case ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormInitialMode
            End Select

            .ShowDialog()
        End With
        End Using

    End Sub
    ''' <summary>
    ''' Links the invoice to an order-to-buy header chosen in a picker that is told the current
    ''' invoice ID. Only when UPDATE_PR_OrderToBuyH_ID succeeds are the order info shown, the grid
    ''' refilled and the last row selected.
    ''' </summary>
    Private Sub btnSelectPR_PurchaseOrderH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectPR_OrderToBuyH.Click

        Try
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
                Exit Sub
            End If

            Dim InvoceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            If InvoceH.CanEdit(RowID_, True) = False Then
                Exit Sub
            End If

            Dim Frm As Form
            Frm = New PR_FrmReturnOrderToBuyH_ForInvoiceH
            With CType(Frm, PR_FrmReturnOrderToBuyH_ForInvoiceH)

                .PR_InvoiceH_ID_ = RowID_

                .ShowDialog()

                If .IsSelected = True Then
                    If UPDATE_PR_OrderToBuyH_ID(.ReturnRowID) = True Then
                        Me.Show_PR_OrderToBuyH_Info(.ReturnRowID)
                        Fill_Grid()
                        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                    End If
                End If

                .Dispose()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Unlinks the order by storing the -1 sentinel, and clears the info box only if that update
    ''' succeeds. Errors here are swallowed without a message.
    ''' </summary>
    Private Sub btnRemovePR_PurchaseOrderH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemovePR_OrderToBuyH.Click

        Try
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
                Exit Sub
            End If

            Dim PR_InvoceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            If PR_InvoceH.CanEdit(RowID_, True) = False Then
                Exit Sub
            End If

            If UPDATE_PR_OrderToBuyH_ID(-1) = True Then
                txtPR_OrderToBuyH_Info.Text = ""
            End If

        Catch ex As Exception
            'Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The linked order ID is read from the database, not from the form, and -1 means nothing is
    ''' linked. The order form opens non-modally in read-only initial mode.
    ''' </summary>
    Private Sub btnViewPR_PurchaseOrderH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewPR_OrderToBuyH.Click
        Try
            Dim PR_OrderToBuyH_ID As Long = -1
            Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            PR_OrderToBuyH_ID = PR_InvoiceH.Get_PR_OrderToBuyH_ID(RowID_)

            If PR_OrderToBuyH_ID = -1 Then
                Exit Sub
            End If

            Dim Frm As New PR_FrmNewOrderToBuyH
            With Frm
                .RowID_ = PR_OrderToBuyH_ID
                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                .Show()
            End With

        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The linked payment ID is looked up first. In add or edit mode, after the lock check, a new
    ''' payment form of the Pardakht type tied to this invoice is opened when no payment exists,
    ''' otherwise the existing one is opened for editing. In initial mode an existing payment is
    ''' only viewed, and nothing opens when there is none.
    ''' </summary>
    Private Sub btnTR_RecPayH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTR_RecPayH.Click

        Try
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
                Exit Sub
            End If

            Dim TR_RecPayH_ID As Long = -1
            Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            TR_RecPayH_ID = PR_InvoiceH.Get_TR_RecPayH_ID(RowID_)

            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.AddNewMode, ERP_Common.Enums.FrmNewEditModes.EditMode
                    Dim Doc_PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
                    If Doc_PR_InvoiceH.CanEdit(RowID_, True) = False Then
                        Exit Sub
                    End If

                    If TR_RecPayH_ID = -1 Then
                        'Frm New
                        Dim Frm As New TR_FrmNewRecPayH
                        With Frm

                            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Pardakht
                            .PR_InvoiceH_ID_ = RowID_
                            .CalledForm_ = Me
                            .Show()
                            .Focus()

                        End With

                    Else
                        'Frm Edit
                        Dim Frm As New TR_FrmNewRecPayH
                        With Frm
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
                            .CalledForm_ = Me
                            .RowID_ = TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                    End If

                Case ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                    If TR_RecPayH_ID = -1 Then
                        'Do Nothing
                    Else
                        'Frm View Only
                        Dim Frm As New TR_FrmNewRecPayH
                        With Frm
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormInitialMode
                            .CalledForm_ = Me
                            .RowID_ = TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                    End If

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the accounting auto-document form for this invoice, passing RowID_ as AutoDocID and
    ''' this form's mode. The header-lock check runs only in EditMode; AddNewMode and initial mode
    ''' skip it.
    ''' </summary>
    Private Sub btnAC_Doc_Click(sender As System.Object, e As System.EventArgs) Handles btnAC_Doc.Click
        Try
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then
                Exit Sub
            End If

            'If this is EditMode Then CheckEdit MasterID in Form_PR_InvoiceH
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                Dim Doc_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
                If Doc_InvoiceH.CanEdit(RowID_, True) = False Then
                    Exit Sub
                End If
            End If

            Dim Frm As New AC_FrmEditDocH_AutoDoc
            With Frm
                .AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.Doc_Form_PR_InvoiceH
                .AutoDocID = RowID_
                .FormMode_ = Me.FormMode_
                .Show()
                .Focus()
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the appendix selector non-modally for this invoice's ID. The caption uses the document
    ''' number currently typed in txtDocNo, and the selector gets this form's mode. No permission
    ''' check is made here.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(sender As System.Object, e As System.EventArgs) Handles btnGN_Appendix.Click

        Dim Doc_ID As Long = Me.RowID_
        Dim DocNo As String = txtDocNo.Text

        Dim Frm As New GN_FrmSelectAppendix
        With Frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.Sanad_Kharid
            .DocumentID_ = Doc_ID
            .DocumentInfo_ = "ضمائم مربوط به فاکتور خرید به شماره : " & DocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With

    End Sub

End Class
