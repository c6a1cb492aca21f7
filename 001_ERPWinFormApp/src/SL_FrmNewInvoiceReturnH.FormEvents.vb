' Handles the user events of a sales-return invoice form. These cover creating, editing, saving
' and cancelling the header, choosing a customer and a marketer, and linking a sale invoice. They
' also open child forms for discount, tax, extra charges, deductions, receipts or payments,
' accounting documents and appendices. The handlers share form state: RowID_ holds the current
' header's id with -1 meaning none, FormMode_ steers what the exit button and child forms do, and
' CancelMode_ decides whether the exit button closes the form or cancels the current entry. Most
' actions that change a stored return first call SL_InvoiceReturnH.CanEdit on RowID_ and stop when
' it returns False. Modal dialogs are wrapped in Using so they are disposed once closed, while
' forms opened with Show are left undisposed because disposing a form shown modelessly would close
' it.
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports ERP_Common.CommonClass

Partial Public Class SL_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

#Region "Set GUI events"

#End Region

#Region "New Header"
    ''' <summary>
    ''' Starts a new header entry; RowID_ is reset before Fill_Grid runs, and the control states set
    ''' below stay until btnExit_Click in cancel mode restores them.
    ''' </summary>
    Private Sub btnNewHeader_Click(sender As Object, e As EventArgs) Handles btnNewHeader.Click
        '================
        Call CLEAR_DATA_()
        ' -1 marks that no header is stored yet; btnExit_Click tests it to choose between clearing
        ' the form and re-showing a saved header, and the increase and decrease buttons refuse to
        ' open while it holds.
        RowID_ = -1
        Call Fill_Grid()
        '================
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        ' btnExit_Click treats FormMode_ = NewUsingPrevShow as an unfinished new entry and uses
        ' RowID_ to decide how to undo it.
        Call Set_FormMode_Header(Enums.FrmNewEditModes.NewUsingPrevShow)
        '================
        Call Show_New_DocNo()

        ' The date box is prefilled from WelmeviaLibrary.FarsiDate.strFarsiDate and dropped from
        ' the tab order, so keyboard entry starts at the customer picker that receives focus next.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False
        btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
    End Sub
#End Region

#Region "Edit Header"
    ''' <summary>
    ''' Puts the loaded header into Edit mode only when CanEdit approves RowID_; when it refuses, no
    ''' control state changes at all.
    ''' </summary>
    Private Sub btnEditHeader_Click(sender As Object, e As EventArgs) Handles btnEditHeader.Click
        '====================================================
        Dim total_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If total_.CanEdit(RowID_, True) = False Then Exit Sub
        ' The three lookup setups run only after the CanEdit check passes and before the form
        ' switches to Edit mode.
        Call Set_ucf_Properties_ucfSL_SaleCenter()
        Call Set_ucf_Properties_ucfSL_DeliveryPlace()
        Call Set_ucf_Properties_ucfSL_AccDocPatternType_InvoiceReturnH()
        '====================================================
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Call Set_FormMode_Header(Enums.FrmNewEditModes.Edit)
        '===============
        ucFDate.TabStop = False
        txtRowDesc.Focus()
    End Sub
#End Region


#Region "Save Header"
    Private Sub btnSaveHeader_Click(sender As Object, e As EventArgs) Handles btnSaveHeader.Click
        '=================
        Call SaveData()
        '=================
    End Sub
#End Region

#Region "Exit and Cancel"
    ''' <summary>
    ''' Serves as both Exit and Cancel: with CancelMode_ False the form closes, which also runs
    ''' SaveSettings through FormClosing; otherwise the new or edit session is undone according to
    ''' FormMode_.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
            Exit Sub
        End If
        '===============
        Select Case FormMode_
            ' For any FormMode_ other than NewUsingPrevShow or Edit, no case runs and CancelMode_
            ' stays True, so the button keeps acting as cancel.
            Case Enums.FrmNewEditModes.NewUsingPrevShow
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                ' RowID_ still -1 means the new header was never saved, so the form is emptied,
                ' including the date and document number, with Edit and the detail panel disabled;
                ' otherwise the saved header is shown again and left editable.
                If RowID_ = -1 Then
                    PanelDetail.Enabled = False
                    btnEditHeader.Enabled = False
                    Call CLEAR_DATA_()
                    ucFDate.Value = ""
                    txtDocNo.Text = ""
                Else
                    If RowID_ <> -1 Then
                        PanelDetail.Enabled = True
                        btnEditHeader.Enabled = True
                        '=========================
                        Call SHOW_INFO_()
                        '=========================
                    End If
                End If
                '==================
                Call Set_FormMode_Header(Enums.FrmNewEditModes.View)
                '==================

            Case Enums.FrmNewEditModes.Edit
                '=============
                'نمایش اطلاعات
                '=============
                btnSaveHeader.Enabled = False
                ' Cancelling an edit re-enables Edit and the detail panel and reloads the header
                ' through SHOW_INFO_ before returning to View mode.
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                '=========================
                Call SHOW_INFO_()
                '=========================
                '==================
                Call Set_FormMode_Header(Enums.FrmNewEditModes.View)
                '==================
        End Select
    End Sub
#End Region

#Region "Save And Exit Form"
    ''' <summary>
    ''' Runs on every close, including the one btnExit_Click triggers outside cancel mode, so
    ''' SaveSettings is reached however the form is closed.
    ''' </summary>
    Private Sub ThisForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
#End Region

#Region "Define Local Shortcut Key"
    ''' <summary>
    ''' Escape goes through btnExit's click path, so it closes or cancels exactly as the button
    ''' would; Insert clicks btnAdd only while that button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Escape button
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                If btnAdd.Visible = True Then btnAdd.PerformClick()
        End Select

    End Sub
#End Region

#Region "Form Load"
    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub
#End Region

#Region "OnKeyDown form textboxes"
    ''' <summary>
    ''' Enter in these text boxes is swallowed through Handled and SuppressKeyPress and replaced by
    ''' a Tab keystroke, so focus moves to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtConditions.KeyDown, _
        txtDocNo.KeyDown, txtRowDesc.KeyDown
        '=============================
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
        '=============================
    End Sub
#End Region

#Region "GridEx Events"
    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last grid row; the RowCount check keeps an empty grid from
    ''' being moved.
    ''' </summary>
    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click is routed through btnEdit so it follows the same rules as pressing that
    ''' button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) _
        Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) _
        Handles GridEX1.ColumnButtonClick
        '=============================
        If GridEX1.RowCount = 0 Then Exit Sub
        ' A grid with no rows, no current row or a negative row index ends the handler before any
        ' cell is read.
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '=============================
        Dim ColumnKey As String = e.Column.Key.ToUpper
        ' This local RowID_ shadows the form's RowID_ field, so inside this handler it holds the
        ' grid row's RowID, not the header id.
        Dim RowID_ As Int64
        Dim SL_CountD As Decimal

        ' Both sides are upper-cased, so the column key matches Count_DocD regardless of case.
        If ColumnKey = "Count_DocD".ToUpper Then
            '=============================
            RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
            ' Each cell goes through GetNumericValue, with -1 as the second argument for the id
            ' and 0 for the count; a row whose count comes out as 0 or less opens nothing.
            SL_CountD = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("Count_DocD").Value, 0)
            '=============================
            If SL_CountD <= 0 Then Exit Sub
            '=============================
            Using FormView As New SL_FrmViewInvoiceReturnD_Components
            ' The component viewer is modal and receives the detail row's id and this form as its
            ' caller; Using disposes it after it closes.
            With FormView
                .RowID_ = RowID_
                .CalledForm_ = Me
                .ShowDialog()
            End With
            End Using
            '=============================
        End If
        '=============================

    End Sub

#End Region

#Region "Select GN_Person_GN_Fix_PersonType_Customer"
    ''' <summary>
    ''' The selection dialog is limited to the Customer person type; a confirmed pick stores the
    ''' returned row id in GN_Person_GN_Fix_PersonType_ID_Customer_ and shows its looked-up code and
    ''' ID_N.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) _
        Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        '===================================
        Try
            '=====================================
            Using frmSelect As New GN_FrmReturnPerson_PersonType
            With frmSelect
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                ' Nothing changes if the dialog closes without a selection; after a pick, focus
                ' advances to the marketer picker, continuing the entry order begun by
                ' btnNewHeader_Click.
                If .IsSelected = True Then
                    Dim PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode_ As String = PersonType.Get_RowCode(.ReturnRowID)
                    Dim ID_N_ As String = PersonType.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = RowCode_
                    txtGN_Person_ID_N_Customer.Text = ID_N_
                    '================================
                    btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Focus()
                End If
            End With
            End Using
            '=====================================
        Catch ex As Exception
            ' Both lookups run before any field is assigned, so if either throws, the message box
            ' appears and the customer fields keep their previous values.
            MsgBox(ex.Message)
        End Try
        '===========================

    End Sub
#End Region

#Region "Remove GN_Person_GN_Fix_PersonType_Customer"
    ''' <summary>
    ''' -1 marks that no customer is chosen, the same no-row value RowID_ uses.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(sender As Object, e As EventArgs) _
        Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        '=================================
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
        '=================================
    End Sub
#End Region

#Region "Select GN_Person_GN_Fix_PersonType_Marketer"
    ''' <summary>
    ''' Same flow as the customer picker, but with the Marketer person type and its own id field;
    ''' after a pick, focus moves on to the sale center lookup.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(sender As Object, e As EventArgs) _
        Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        '===================================
        Try
            '=====================================
            Using frmSelect As New GN_FrmReturnPerson_PersonType
            With frmSelect
                .GN_Fix_PersonType_ID_ = ERP_Common.Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected = True Then
                    Dim PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Dim RowCode_ As String = PersonType.Get_RowCode(.ReturnRowID)
                    Dim ID_N_ As String = PersonType.Get_GN_Person_ID_N(.ReturnRowID)
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = RowCode_
                    txtGN_Person_ID_N_Marketer.Text = ID_N_
                    '================================
                    ucfSL_SaleCenter.Focus()
                End If
            End With
            End Using
            '=====================================
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        '===========================

    End Sub
#End Region

#Region "Remove GN_Person_GN_Fix_PersonType_Marketer"
    ''' <summary>
    ''' Clears the marketer selection with the same -1 value the customer remove button uses.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(sender As Object, e As EventArgs) _
        Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        '=================================
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
        '=================================
    End Sub
#End Region

#Region "تخفیف"
    ''' <summary>
    ''' Only a header that CanEdit approves gets a discount. The dialog receives the item total read
    ''' from txtSumItemTot, with 0 as the second argument to GetNumericValue, and returns a percent
    ''' and an amount. UPDATE_Discount stores these, and the summary is refreshed only when it
    ''' returns True.
    ''' </summary>
    Private Sub btnDiscount_Click(sender As Object, e As EventArgs) Handles btnDiscount.Click
        '++++++++++++++++++++++++++++++
        Dim _CanEdit As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If _CanEdit.CanEdit(RowID_, True) = False Then Exit Sub
        '===========================
        Using frm As New GN_FrmReturnPercentOrTot
        With frm
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                Dim b As Boolean = UPDATE_Discount(.PercentValue, .TotValue)
                If b = False Then Exit Sub
                '=================== Show Summurize
                SHOW_INFO_Summurize()
            End If
        End With
        End Using
        '===========================

    End Sub
#End Region

#Region "مالیات و عوارض ارزش افزوده"
    ''' <summary>
    ''' Same flow as the discount button, except the dialog's percent and amount go to UPDATE_Tax.
    ''' </summary>
    Private Sub btnTax_Click(sender As Object, e As EventArgs) Handles btnTax.Click
        '++++++++++++++++++++++++++++++
        Dim _CanEdit As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If _CanEdit.CanEdit(RowID_, True) = False Then Exit Sub
        '===========================
        Using frm As New GN_FrmReturnPercentOrTot
        With frm
            .TotalTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            .ShowDialog()
            If .IsSelected = True Then
                Dim b As Boolean = UPDATE_Tax(.PercentValue, .TotValue)
                If b = False Then Exit Sub
                '=================== Show Summurize
                SHOW_INFO_Summurize()
            End If
        End With
        End Using
        '===========================
    End Sub
#End Region

#Region "هزینه اضافی فاکتور"
    ''' <summary>
    ''' Opens the extra-charges form only for a saved header; with RowID_ = -1 the handler exits
    ''' before the child is even created.
    ''' </summary>
    Private Sub btnSumInvoiceIncrease_Click(sender As Object, e As EventArgs) _
        Handles btnSumInvoiceIncrease.Click
        '=========================================
        If RowID_ = -1 Then Exit Sub
        '=========================================
        Using frm As New SL_FrmNewInvoiceReturnIncrease
        With frm
            .SL_InvoiceReturnH_ID_ = RowID_
            .CalledForm_ = Me
            ' In NewUsingPrevShow or Edit, the child opens as NewUsingPrevShow once CanEdit
            ' passes; in View it opens as View; for other modes its FormMode_ is not set here.
            ' Exit Sub inside Using still disposes the unshown child.
            Select Case FormMode_
                Case Enums.FrmNewEditModes.NewUsingPrevShow, Enums.FrmNewEditModes.Edit
                    Dim total_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                    If total_.CanEdit(RowID_, True) = False Then Exit Sub
                    .FormMode_ = Enums.FrmNewEditModes.NewUsingPrevShow
                Case Enums.FrmNewEditModes.View
                    .FormMode_ = Enums.FrmNewEditModes.View
            End Select

            .ShowDialog()
        End With
        End Using
        '+++++++++++++++++++++++++++++++++++++++++++++
    End Sub
#End Region

#Region "کسورات فاکتور"
    ''' <summary>
    ''' Mirrors the extra-charges handler for deductions, with the same saved-header guard and the
    ''' same mode mapping for the child form.
    ''' </summary>
    Private Sub btnSumInvoiceDecrease_Click(sender As Object, e As EventArgs) _
        Handles btnSumInvoiceDecrease.Click
        '=========================================
        If RowID_ = -1 Then Exit Sub
        '=========================================
        Using frm As New SL_FrmNewInvoiceReturnDecrease
        With frm
            .SL_InvoiceReturnH_ID_ = RowID_
            .CalledForm_ = Me
            Select Case FormMode_
                Case Enums.FrmNewEditModes.NewUsingPrevShow, Enums.FrmNewEditModes.Edit
                    Dim total_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                    If total_.CanEdit(RowID_, True) = False Then Exit Sub
                    .FormMode_ = Enums.FrmNewEditModes.NewUsingPrevShow
                Case Enums.FrmNewEditModes.View
                    .FormMode_ = Enums.FrmNewEditModes.View
            End Select

            .ShowDialog()
        End With
        End Using
        '+++++++++++++++++++++++++++++++++++++++++++++
    End Sub
#End Region

#Region "View TR_RecPayH"
    ''' <summary>
    ''' A -1 from Get_TR_RecPayH_ID means no linked receipt or payment. In NewUsingPrevShow or Edit,
    ''' after CanEdit, a missing link opens a new form of type TR_Fix_RecPayType.RecCash and an
    ''' existing one opens in Edit. In View, only an existing link is opened, and in View mode.
    ''' </summary>
    Private Sub btnTR_RecPayH_Click(sender As Object, e As EventArgs) Handles btnTR_RecPayH.Click
        Try
            '===================================
            Dim TR_RecPayH_ID As Long = -1
            Dim sl_invoicereturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            TR_RecPayH_ID = sl_invoicereturnH.Get_TR_RecPayH_ID(RowID_)
            '===================================
            Select Case FormMode_
                Case Enums.FrmNewEditModes.NewUsingPrevShow, Enums.FrmNewEditModes.Edit
                    Dim total_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                    If total_.CanEdit(RowID_, True) = False Then Exit Sub

                    If TR_RecPayH_ID = -1 Then
                        ' With no linked document, a new cash payment is opened already tied to
                        ' this return through SL_InvoiceReturnH_ID_.
                        Dim frm As New TR_FrmNewRecPayH
                        With frm
                            .TR_Fix_RecPayType_ID_ = Enums.TR_Fix_RecPayType.RecCash
                            .SL_InvoiceReturnH_ID_ = RowID_
                            .CalledForm_ = Me
                            .Show()
                            .Focus()
                        End With
                        Exit Sub
                    Else
                        ' These forms are shown modeless with Show rather than inside Using, so
                        ' they stay open after this handler returns, each holding this form as
                        ' CalledForm_.
                        Dim frm As New TR_FrmNewRecPayH
                        With frm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.Edit
                            .CalledForm_ = Me
                            .RowID_ = TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                        Exit Sub
                    End If

                Case Enums.FrmNewEditModes.View
                    If Not TR_RecPayH_ID = -1 Then
                        Dim frm As New TR_FrmNewRecPayH
                        With frm
                            .CalledForm_ = Me
                            .FormMode_ = Enums.FrmNewEditModes.View
                            .CalledForm_ = Me
                            .RowID_ = TR_RecPayH_ID
                            .Show()
                            .Focus()
                        End With
                    End If
                    Exit Sub

            End Select
            '+++++++++++++++++++++++++++++++++++++++++++++

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region

#Region "انتخاب فاکتور فروش"
    ''' <summary>
    ''' Links a sale invoice once CanEdit approves: the picker gets this return's id, and only if
    ''' UPDATE_SL_InvoiceH_ID succeeds does the form show the invoice info, refill the grid and move
    ''' to its last row.
    ''' </summary>
    Private Sub btnSelectSL_InvoiceH_Click(sender As Object, e As EventArgs) _
        Handles btnSelectSL_InvoiceH.Click
        '=========================
        Try
            '++++++++++++++++++++++++++++++++++++++++++
            Dim fSL_invoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            If fSL_invoiceReturnH.CanEdit(RowID_, True) = False Then Exit Sub
            '=========================
            Using frmSelect As New SL_FrmReturnInvoiceH_ForInvoiceReturnH
            With frmSelect
                .SL_InvoiceReturnH_ID_ = RowID_
                .ShowDialog()
                If .IsSelected = True Then
                    '========================
                    Dim insert_ As Boolean = UPDATE_SL_InvoiceH_ID(.ReturnRowID)
                    If insert_ = True Then
                        Call Show_SL_InvoiceH_Info(.ReturnRowID)
                        '================================
                        Call Fill_Grid()
                        If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                        '================================
                    End If

                End If
            End With
            End Using
            '+++++++++++++++++++++++++++++++++++++++++++++
        Catch ex As Exception

        End Try
        '=========================
    End Sub
#End Region

#Region "View SL_InvoiceH"
    ''' <summary>
    ''' Opens the linked sale invoice modeless in View mode without a CanEdit check; a -1 from
    ''' Get_SL_InvoiceH_ID means no link, and nothing opens.
    ''' </summary>
    Private Sub btnViewSL_InvoiceH_Click(sender As Object, e As EventArgs) Handles btnViewSL_InvoiceH.Click
        Try
            '===================================
            Dim SL_InvoiceH_ID As Long = -1
            Dim sl_invoicereturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            SL_InvoiceH_ID = sl_invoicereturnH.Get_SL_InvoiceH_ID(RowID_)
            '===================================
            If SL_InvoiceH_ID = -1 Then Exit Sub
            Dim frm As New SL_FrmNewInvoiceH
            With frm
                .RowID_ = SL_InvoiceH_ID
                .FormMode_ = Enums.FrmNewEditModes.View
                .Show()
            End With
            '===================================
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "حذف انتخاب فاکتور فروش"
    ''' <summary>
    ''' Unlinks the sale invoice by passing -1 to UPDATE_SL_InvoiceH_ID; the info box is cleared
    ''' only when that call returns True.
    ''' </summary>
    Private Sub btnRemoveSL_InvoiceH_Click(sender As Object, e As EventArgs) Handles btnRemoveSL_InvoiceH.Click
        Try
            '++++++++++++++++++++++++++++++++++++++++++
            Dim _CanEdit As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            If _CanEdit.CanEdit(RowID_, True) = False Then Exit Sub
            '++++++++++++++++++++++++++++++++++++++++++

            '==============================================
            Dim delete_ As Boolean = UPDATE_SL_InvoiceH_ID(-1)
            If delete_ = True Then txtSL_InvoiceH_Info.Text = ""
            '==============================================
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "btnAC_Doc"
    ''' <summary>
    ''' CanEdit is checked only in Edit mode. In any other mode the accounting document form opens
    ''' without the check, receiving RowID_ as AutoDocID and the current FormMode_ unchanged.
    ''' </summary>
    Private Sub btnAC_Doc_Click(sender As Object, e As EventArgs) Handles btnAC_Doc.Click
        Try
            '==============================
            If FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim AC_DocH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                If AC_DocH.CanEdit(RowID_, True) = False Then Exit Sub
            End If
            '================================================
            Dim frm As New AC_FrmEditDocH_AutoDoc
            With frm
                .AC_Fix_AutoDoc_ID = Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH
                .AutoDocID = RowID_
                .FormMode_ = FormMode_
                .Show()
                .Focus()
            End With
            '================================================
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "btnGN_Appendix"

    ''' <summary>
    ''' Opens the appendix list modeless for this return, passing RowID_ as the document id,
    ''' FormMode_ unchanged, and a caption that joins a fixed label with the current text of
    ''' txtDocNo.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(sender As Object, e As EventArgs) Handles btnGN_Appendix.Click
        '================================================
        Dim _StrDocNo As String

        Dim DocumentID_ As Long = RowID_
        _StrDocNo = txtDocNo.Text
        '================================================

        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.SL_InvoiceReturn
            .DocumentID_ = DocumentID_
            .DocumentInfo_ = "ضمائم مربوط به فاکتور برگشت از فروش به شماره : " & _StrDocNo
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
        '================================
    End Sub
#End Region

End Class
