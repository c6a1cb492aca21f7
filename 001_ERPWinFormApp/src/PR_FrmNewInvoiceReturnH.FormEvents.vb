' Handles the user events of the invoice return header form: the new, edit and cancel buttons, the
' vendor and supplier pickers, the discount and tax dialogs, and the buttons that open related
' forms. Three fields carry the form's state between handlers. RowID_ holds the header being shown
' and is -1 while it is unsaved. FormMode_ is switched through Set_FormMode_Header. CancelMode_
' decides whether the exit button closes the form or cancels the pending new or edit. Actions that
' change data first pass GN_Validation.CanEdit, then the data layer's CanEdit for RowID_. Only
' then do they open a dialog or write anything.
Imports ERP_Common.Enums
Imports ERP_Common.General.MiscFunctions
Imports ERP_WinFormApp.FormGeneral
Imports ERP_WinFormApp.General
Imports ERP_WinFormApp.General.MiscFunctions

Partial Public Class PR_FrmNewInvoiceReturnH

    Inherits System.Windows.Forms.Form


#Region " Controls Events "

    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click

        ' Clearing first and setting RowID_ to -1 before Fill_Grid reloads the grid against the -1
        ' id, not against the header shown before.
        CLEAR_DATA_()
        RowID_ = -1
        Fill_Grid()

        ' Detail rows and editing stay locked until the header is saved; only save and cancel
        ' remain usable.
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        ' With CancelMode_ True, btnExit_Click rolls the form back instead of closing it, and the
        ' caption is switched to match that role.
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.FormModeNew)

        Show_New_DocNo()


        ' Today's Farsi date is the default. TabStop False takes the date out of the Enter-as-Tab
        ' chain driven by TextBoxes_KeyDown.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False

        ' Starts a fixed entry sequence: the vendor picker moves focus to the supplier picker, and
        ' that one moves it to the document pattern field.
        btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()

    End Sub
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        ' Edit is refused outright when the data layer reports that this saved header cannot be
        ' changed; no control is touched in that case.
        If Not DB.CanEdit(RowID_, True) Then Exit Sub
        '###############################
        Set_ucf_Properties_ucfPR_AccDocPatternType_InvoiceReturnH()
        '###############################

        btnNewHeader.Enabled = False
        ' Same lock-down as a new header, but the mode is Edit, so a cancel reloads the stored
        ' values through SHOW_INFO_ instead of wiping the form.
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.FormModeEdit)

        ' The date keeps its stored value in edit mode; it is only skipped by Tab.
        ucFDate.TabStop = False


        txtRowDesc.Focus()
    End Sub


    ''' <summary>
    ''' The exit button has two roles. When CancelMode_ is False it closes the form, which also
    ''' triggers ThisForm_FormClosing and SaveSettings.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
            Exit Sub
        End If

        ' Cancel handling depends on the mode. Show mode, or any other value, leaves everything as
        ' it is.
        Select Case FormMode_
            Case FrmNewEditModes.FormModeNew

                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                ' RowID_ -1 means no header was ever stored, so every field is emptied and details
                ' stay locked. Any other id means a stored header exists, so its values are
                ' reloaded and detail editing is enabled again.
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
                Set_FormMode_Header(FrmNewEditModes.FormModeShow)

            ' Cancelling an edit discards unsaved changes by reloading the record, then returns to
            ' show mode.
            Case FrmNewEditModes.FormModeEdit

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                SHOW_INFO_()
                Set_FormMode_Header(FrmNewEditModes.FormModeShow)
        End Select
    End Sub


    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        ' Saving is done entirely by SaveData; this handler adds no checks of its own.
        SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including a close reached through Escape or the exit button.
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape goes through btnExit, so it cancels a pending new or edit exactly as the
            ' button would, and closes the form otherwise.
            Case Keys.Escape
                btnExit.PerformClick()
                Exit Select

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                ' Insert adds a detail row only while btnAdd is visible, so it does nothing where
                ' adding is hidden.
                If btnAdd.Visible Then btnAdd.PerformClick()
        End Select

    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtDocNo.KeyDown, _
        txtRowDesc.KeyDown, _
        txtConditions.KeyDown
        ' Enter works like Tab in these three boxes. Handled and SuppressKeyPress keep the key
        ' from reaching the text box before a Tab is sent to move focus.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

#End Region

#Region " GridEX1 Events "


    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                GridEX1.CurrentCellChanged
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End jump to the first or last row only when the grid has rows; an empty
            ' grid is left alone.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click reuses btnEdit's handler, so it follows exactly the same rules as the
        ' edit button.
        btnEdit.PerformClick()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Leaves when there are no rows, no current row, or a negative row index, so the cell
        ' reads below always hit a data row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID__ As Int64
        Dim DefValue As Decimal
        Dim FrmName As PR_FrmViewInvoiceReturnD_Components

        ' Column keys are compared in upper case, so a difference in letter case does not stop the
        ' match; only the Count_DocD button acts.
        Select Case e.Column.Key.ToUpper
            Case "Count_DocD".ToUpper
                ' Missing or non-numeric cells fall back to -1 for the id and 0 for the count. A
                ' row showing a count of 0 therefore opens nothing.
                RowID__ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                DefValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)

                If DefValue <= 0 Then Exit Sub

                ' The components form is shown modally for the row's id and disposed as soon as it
                ' closes.
                FrmName = New PR_FrmViewInvoiceReturnD_Components
                With FrmName
                    .RowID_ = RowID__
                    .CalledForm_ = Me
                    .ShowDialog()
                    .Dispose()
                End With

        End Select
    End Sub

#End Region

#Region " GN_Person "
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) Handles _
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try


            ' The picker is limited to the Vendor person type. Leaving with no selection exits
            ' before any field changes, and Using still disposes the picker on that path.
            Using FrmName As New GN_FrmReturnPerson_PersonType
            With FrmName
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If Not .IsSelected Then Exit Sub

                Dim DB As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                ' Code and name are read from the data layer for the chosen id, not taken from the
                ' picker. An exception here lands in the Catch and leaves the old vendor in place.
                Dim RowCode_ As String = DB.Get_RowCode(.ReturnRowID)
                Dim PersonName_ As String = DB.Get_GN_Person_ID_N(.ReturnRowID)

                ' The id is stored only after both lookups succeed, so the id and the two text
                ' boxes change together.
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = RowCode_
                txtGN_Person_ID_N_Vendor.Text = PersonName_
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()

            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) Handles _
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' -1 is the no-vendor value. The id and both text boxes are cleared together so they
        ' cannot disagree.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, _
                                                                      ByVal e As System.EventArgs) Handles _
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try


            ' Same flow as the vendor picker, but limited to the Supplier type; focus then moves
            ' on to the document pattern field.
            Using FrmName As New GN_FrmReturnPerson_PersonType
            With FrmName
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If Not .IsSelected Then Exit Sub

                Dim DB As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                Dim RowCode_ As String = DB.Get_RowCode(.ReturnRowID)
                Dim PersonName_ As String = DB.Get_GN_Person_ID_N(.ReturnRowID)

                GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID

                txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = _
                        RowCode_
                txtGN_Person_ID_N_Supplier.Text = PersonName_
                ucfPR_AccDocPatternType_InvoiceReturnH.Focus()

            End With
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) Handles _
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        ' -1 is the no-supplier value; the id and its two text boxes are cleared together.
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

    Private Sub btnDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscount.Click
        ' Two gates apply: the general edit permission, then the data layer's check for this saved
        ' header.
        If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub

        Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        If Not DB.CanEdit(RowID_, True) Then Exit Sub

        Using FrmName As New GN_FrmReturnPercentOrTot

        With FrmName
            ' The dialog gets the current item total as its base, read from txtSumItemTot and
            ' taken as 0 when the text is not numeric.
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)

            .ShowDialog()
            If .IsSelected Then
                ' Both the percent and the amount go to UPDATE_Discount, and the summary is
                ' refreshed only when that update returns True.
                If UPDATE_Discount(.PercentValue, .TotValue) Then SHOW_INFO_Summurize()
            End If

        End With
        End Using
    End Sub
    Private Sub btnTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTax.Click
        If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub

        Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
        If Not DB.CanEdit(RowID_, True) Then Exit Sub

        Using FrmName As New GN_FrmReturnPercentOrTot

        With FrmName
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)

            .ShowDialog()
            If .IsSelected Then
                ' Same flow as the discount, written through UPDATE_Tax, with the summary
                ' refreshed only on success.
                If UPDATE_Tax(.PercentValue, .TotValue) Then SHOW_INFO_Summurize()
            End If

        End With
        End Using
    End Sub


    Private Sub btnSumInvoiceIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceIncrease.Click
        ' Increases are kept per stored header, so nothing opens before the header has an id.
        If RowID_ = -1 Then Exit Sub

        Using NewForm As New PR_FrmNewInvoiceReturnIncrease
        With NewForm
            .PR_InvoiceReturnH_ID_ = RowID_
            .CalledForm_ = Me

            ' In new or edit mode the header must pass the record check, and the child form opens
            ' in its own new mode so entries can be added. In show mode it opens read-only. Exit
            ' Sub inside Using still disposes the form.
            Select Case FormMode_
                Case FrmNewEditModes.FormModeEdit, FrmNewEditModes.FormModeNew
                    Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
                    If Not DB.CanEdit(RowID_, True) Then Exit Sub
                    .FormMode_ = FrmNewEditModes.FormModeNew

                Case FrmNewEditModes.FormModeShow
                    .FormMode_ = FrmNewEditModes.FormModeShow

            End Select
            .ShowDialog()
        End With
        End Using
    End Sub
    Private Sub btnSumInvoiceDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSumInvoiceDecrease.Click
        ' Same rules as the increase button, applied to the decrease form.
        If RowID_ = -1 Then Exit Sub

        Using NewForm As New PR_FrmNewInvoiceReturnDecrease
        With NewForm
            .PR_InvoiceReturnH_ID_ = RowID_
            .CalledForm_ = Me

            Select Case FormMode_
                Case FrmNewEditModes.FormModeEdit, FrmNewEditModes.FormModeNew
                    Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
                    If Not DB.CanEdit(RowID_, True) Then Exit Sub
                    .FormMode_ = FrmNewEditModes.FormModeNew
                Case FrmNewEditModes.FormModeShow
                    .FormMode_ = FrmNewEditModes.FormModeShow

            End Select
            .ShowDialog()
        End With
        End Using
    End Sub

#End Region

#Region " PR_PurchaseOrderH "

    Private Sub btnSelectPR_PurchaseOrderH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPR_InvoiceH.Click
        Try

            ' The general and record-level checks both run before the source invoice picker opens.
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub

            Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            If Not DB.CanEdit(RowID_, True) Then Exit Sub

            Using FrmName As New PR_FrmReturnInvoiceH_ForInvoiceReturnH
            With FrmName
                ' The picker receives this return's id.
                .PR_InvoiceReturnH_ID_ = RowID_
                .ShowDialog()
                If Not .IsSelected Then Exit Sub


                ' The chosen invoice id is written first. The info text and the grid are refreshed
                ' only if that write succeeds, and the grid then moves to its last row.
                If Not UPDATE_PR_InvoiceH_ID(.ReturnRowID) Then Exit Sub

                Show_PR_InvoiceH_Info(.ReturnRowID)
                Fill_Grid()
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

            End With
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnRemovePR_InvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemovePR_InvoiceH.Click
        Try

            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub


            Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            If Not DB.CanEdit(RowID_, True) Then Exit Sub

            ' Unlinking writes -1 as the invoice id, and the info text is cleared only after that
            ' write succeeds.
            If Not UPDATE_PR_InvoiceH_ID(-1) Then Exit Sub

            txtPR_InvoiceH_Info.Text = ""


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnViewPR_InvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewPR_InvoiceH.Click
        Try

            Dim PR_InvoiceH_ID_ As Int64 = -1
            Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            ' The linked invoice id is read from the data layer, not from the form, and -1 means
            ' none is linked. The invoice opens non-modally in show mode.
            PR_InvoiceH_ID_ = DB.Get_PR_InvoiceH_ID(RowID_)
            If PR_InvoiceH_ID_ = -1 Then Exit Sub

            Dim NewForm As New PR_FrmNewInvoiceH
            With NewForm
                .RowID_ = PR_InvoiceH_ID_
                .FormMode_ = FrmNewEditModes.FormModeShow
                .Show()
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " TR_RecPayH "

    Private Sub btnTR_RecPayH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_RecPayH.Click
        Try

            ' The general edit permission is needed even just to view the receipt, because this
            ' check comes before the mode test.
            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub
            Dim RowID_TR_RecPayH_ As Int64 = -1

            Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
            ' The linked receipt id is fetched once and used by both branches below.
            RowID_TR_RecPayH_ = DB.Get_TR_RecPayH_ID(RowID_)

            Select Case FormMode_
                Case FrmNewEditModes.FormModeNew, FrmNewEditModes.FormModeEdit
                    Dim DB_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
                    If Not DB_.CanEdit(RowID_, True) Then Exit Sub

                    ' -1 means no receipt is linked yet, so a new Rec_Pay receipt is opened for
                    ' this return. Otherwise the existing receipt opens in edit mode.
                    If RowID_TR_RecPayH_ = -1 Then
                        ' Add_Mode
                        Dim NewForm As New TR_FrmNewRecPayH
                        With NewForm
                            .TR_Fix_RecPayType_ID_ = ERP_Common.Enums.TR_Fix_RecPayType.Rec_Pay
                            .PR_InvoiceReturnH_ID_ = RowID_
                            .CalledForm_ = Me
                            .Show()
                            .Focus()
                        End With
                    Else
                        ' Edit_Mode
                        Dim NewForm As New TR_FrmNewRecPayH
                        With NewForm
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormModeEdit
                            .CalledForm_ = Me
                            .RowID_ = RowID_TR_RecPayH_
                            .Show()
                            .Focus()
                        End With
                    End If


                ' In show mode, only an existing receipt can be opened, and only read-only. With
                ' no receipt linked, nothing happens.
                Case FrmNewEditModes.FormModeShow
                    If RowID_TR_RecPayH_ <> -1 Then
                        Dim NewForm As New TR_FrmNewRecPayH
                        With NewForm
                            .CalledForm_ = Me
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormModeShow
                            .CalledForm_ = Me
                            .RowID_ = RowID_TR_RecPayH_
                            .Show()
                            .Focus()
                        End With
                    End If
                    Exit Sub
            End Select


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

#Region " AC_Doc "

    Private Sub btnAC_Doc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_Doc.Click
        Try

            If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Exit Sub

            ' The record-level check runs only in edit mode; new and show modes need only the
            ' general permission.
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.FormModeEdit Then

                Dim DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH()
                If Not DB.CanEdit(RowID_, True) Then Exit Sub
            End If

            ' Opens the automatic accounting document editor for this return type, keyed by
            ' RowID_. It is non-modal and gets the form's current mode, so it matches read-only or
            ' editable.
            Dim NewForm As New AC_FrmEditDocH_AutoDoc
            With NewForm
                .AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.PRD_InvoiceReturnH_ItemCreator
                .AutoDocID = RowID_
                .FormMode_ = FormMode_
                .Show()
                .Focus()
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region " Appendix "
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click

        ' The id and document number are captured before the form opens. Later edits to txtDocNo
        ' do not change the caption sent as DocumentInfo_.
        Dim DocumentID_ As Int64 = RowID_
        Dim DocNo_ As String = txtDocNo.Text

        Dim NewForm As New GN_FrmSelectAppendix
        With NewForm
            .IsShowMaximized = False
            ' Attachments are keyed by the appendix type plus RowID_. The appendix form opens
            ' non-modally in the same mode as this form.
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PRD_InvoiceReturnH_Appendix_
            .DocumentID_ = DocumentID_
            .DocumentInfo_ = "ضمائم مربوط به فاکتور برگشت از خرید به شماره : " & DocNo_
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With

    End Sub
#End Region


End Class
