' Drives a treasury receive/pay header form through its New, Edit, Cancel and Save states and
' keeps the from/to lookup controls matched to the selected document type. The New and Edit clicks
' lock the header buttons and the detail panel, enable Save, and set CancelMode_ so that btnExit
' acts as cancel instead of close. btnExit then uses FormMode_ and RowID_ to restore the idle
' state. Changing the type combo resets and rearranges the five lookup controls, and Escape, Enter
' and the grid keys are routed to the matching buttons.
Imports DevComponents.DotNetBar
Imports ERP_Common.Enums
Imports ERP_Common.General_Library
Imports Janus.Windows.GridEX
Imports System.Windows.Forms
Imports WelmeviaLibrary
Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form

#Region "NewEditButton"

    ''' <summary>
    ''' Starts a blank header. CLEAR_DATA_ runs before RowID_ is set to -1. The -1 value is what
    ''' btnExit checks on cancel to tell an unsaved header from a stored one.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        CLEAR_DATA_()
        RowID_ = -1

        Fill_Grid()

        ' While a header is being entered, only Save and Cancel stay usable. Setting CancelMode_
        ' to True is what makes the next btnExit click undo this state instead of closing the
        ' form.
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.NewMode)
        Show_New_DocNo()
        ' The date field is prefilled with the current Farsi date after Show_New_DocNo has run,
        ' and focus moves to the source cash-box lookup.
        Me.ucFDate.Value = FarsiDate.strFarsiDate
        Me.ucfTR_Coffer_ID_From.Focus()
    End Sub

    ''' <summary>
    ''' Puts the loaded header into edit mode. The five Set_ucf_Properties calls run before the mode
    ''' switch, so the lookups are prepared before they become editable.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click

        Set_ucf_Properties_ucfGN_Person_ID_To()
        Set_ucf_Properties_ucfTR_Coffer_ID_From()
        Set_ucf_Properties_ucfTR_Coffer_ID_To()
        Set_ucf_Properties_ucfTR_BankAccount_ID_From()
        Set_ucf_Properties_ucfTR_BankAccount_ID_To()


        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.EditMode)
        Me.txtDocNo.Focus()


        ' When Get_Count_RowID reports more than zero for RowID_, the document type is frozen. The
        ' lookup buttons for the current type's from/to pair are also disabled, so the source and
        ' target can't be swapped under existing rows. For example, BankAccount_To_Coffer locks
        ' the bank-account source and the cash-box target. A type not listed here still gets its
        ' combo disabled, but no lookup is locked.
        Dim TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD
        If TR_RecPayD.Get_Count_RowID(RowID_) > 0 Then
            cboTR_Fix_RecPayHType.Enabled = False
            Select Case (Me.cboTR_Fix_RecPayHType.SelectedValue)
                Case TR_Fix_RecPayHType.Coffer_To_Others
                    ucfTR_Coffer_ID_From.ButtonEnabled = False
                    ucfGN_Person_ID_To.ButtonEnabled = False
                Case TR_Fix_RecPayHType.ExchangeSameBankAccount
                    ucfTR_BankAccount_ID_From.ButtonEnabled = False
                    ucfTR_BankAccount_ID_To.ButtonEnabled = False
                Case TR_Fix_RecPayHType.BankAccount_To_Coffer
                    ucfTR_BankAccount_ID_From.ButtonEnabled = False
                    ucfTR_Coffer_ID_To.ButtonEnabled = False
                Case TR_Fix_RecPayHType.Coffer_To_BankAccount
                    ucfTR_Coffer_ID_From.ButtonEnabled = False
                    ucfTR_BankAccount_ID_To.ButtonEnabled = False
                Case TR_Fix_RecPayHType.Coffer_To_Coffer
                    ucfTR_Coffer_ID_From.ButtonEnabled = False
                    ucfTR_Coffer_ID_To.ButtonEnabled = False
                Case TR_Fix_RecPayHType.Others_To_Coffer
                    ucfTR_Coffer_ID_From.ButtonEnabled = False
                    ucfGN_Person_ID_To.ButtonEnabled = False
            End Select
        End If


    End Sub


    ''' <summary>
    ''' The button's meaning depends on CancelMode_. When it is False, the form closes. When it is
    ''' True, the current New or Edit action is rolled back. If FormMode_ is neither New nor Edit
    ''' while CancelMode_ is True, nothing happens.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        If CancelMode_ = False Then  'When Pressing Close Button on The Toolbar or Pressing ESC or Alt+F4
            Me.Close()
        Else  '------------------- Pressing CANCEL Button in any mode-----------------
            Select Case FormMode_
                Case FrmNewEditModes.NewMode
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    Set_FormMode_Header(FrmNewEditModes.None)


                    ' RowID_ still at -1 means the new header was never stored, so every header
                    ' field is blanked and the detail panel stays locked. Otherwise the header has
                    ' a row, so SHOW_INFO_ reloads it and detail editing is reopened.
                    If RowID_ = -1 Then
                        PanelDetail.Enabled = False
                        btnEditHeader.Enabled = False
                        CLEAR_DATA_()
                        Me.ucfTR_Coffer_ID_From.ID = -1
                        Me.ucFDate.Value = ""
                        Me.txtDocNo.Text = ""
                    Else
                        PanelDetail.Enabled = True
                        btnEditHeader.Enabled = True
                        SHOW_INFO_()
                    End If
                ' Cancelling an edit always discards the typed changes by reloading the header
                ' through SHOW_INFO_.
                Case FrmNewEditModes.EditMode
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True
                    PanelDetail.Enabled = True
                    CancelMode_ = False
                    btnExit.Text = "خروج"
                    Set_FormMode_Header(FrmNewEditModes.None)
                    SHOW_INFO_()

            End Select
        End If


    End Sub

#End Region

#Region "SaveData_Header"

    ''' <summary>
    ''' All save logic, including any state changes after saving, is in SaveData.
    ''' </summary>
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

#End Region

#Region "EndOfForm"
    ''' <summary>
    ''' SaveSettings runs on every close path, including btnExit when it is not in cancel mode.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it cancels pending work first and closes only when nothing
    ''' is pending. F2 and F3 are caught but trigger no action.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub


#End Region
#Region "Fkh"
    ''' <summary>
    ''' Enter moves focus to the next control like Tab. SuppressKeyPress stops the Enter from also
    ''' reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBabat.KeyDown, txtDocNo.KeyDown, txtRowDesc.KeyDown, txtPersonName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub


#End Region

    Private Sub txtDocNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocNo.TextChanged

    End Sub


    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click

    End Sub

    ''' <summary>
    ''' Every type change first clears all five lookup IDs to -1 and hides them. Any previously
    ''' chosen source or target is therefore discarded, even when the new type shows the same
    ''' control.
    ''' </summary>
    Private Sub cboTR_Fix_RecPayHType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_RecPayHType.SelectedIndexChanged

        lblFrom.Text = ""
        lblTo.Text = ""
        Me.ucfTR_Coffer_ID_From.ID = -1
        Me.ucfTR_BankAccount_ID_From.ID = -1
        Me.ucfTR_Coffer_ID_To.ID = -1
        Me.ucfTR_BankAccount_ID_To.ID = -1
        Me.ucfGN_Person_ID_To.ID = -1
        Me.ucfTR_Coffer_ID_From.Visible = False
        Me.ucfTR_BankAccount_ID_From.Visible = False
        Me.ucfTR_Coffer_ID_To.Visible = False
        Me.ucfTR_BankAccount_ID_To.Visible = False
        Me.ucfGN_Person_ID_To.Visible = False


        ' Only the pair for the chosen type is shown. A bank-account lookup takes the screen slot
        ' of ucfTR_Coffer_ID_From when it is the source, and the slot of ucfGN_Person_ID_To when
        ' it is the target. For example, Coffer_To_Coffer keeps ucfTR_Coffer_ID_From in place and
        ' moves ucfTR_Coffer_ID_To into the person lookup's size and position. A value with no
        ' case leaves every lookup hidden and both labels empty.
        Select Case (Me.cboTR_Fix_RecPayHType.SelectedValue)

            Case TR_Fix_RecPayHType.Coffer_To_Others

                Me.ucfTR_Coffer_ID_From.Visible = True
                Me.ucfGN_Person_ID_To.Visible = True
                lblFrom.Text = "محل پرداخت(صندوق)"
                lblTo.Text = "دریافت کننده"


            Case TR_Fix_RecPayHType.ExchangeSameBankAccount

                Me.ucfTR_BankAccount_ID_From.Visible = True
                Me.ucfTR_BankAccount_ID_To.Visible = True
                lblFrom.Text = "از بانک"
                lblTo.Text = "به بانک"
                ucfTR_BankAccount_ID_From.Size = ucfTR_Coffer_ID_From.Size
                ucfTR_BankAccount_ID_From.Location = ucfTR_Coffer_ID_From.Location

                ucfTR_BankAccount_ID_To.Size = ucfGN_Person_ID_To.Size
                ucfTR_BankAccount_ID_To.Location = ucfGN_Person_ID_To.Location

            Case TR_Fix_RecPayHType.BankAccount_To_Coffer

                Me.ucfTR_BankAccount_ID_From.Visible = True
                Me.ucfTR_Coffer_ID_To.Visible = True
                lblFrom.Text = "از بانک"
                lblTo.Text = "به صندوق"

                ucfTR_BankAccount_ID_From.Size = ucfTR_Coffer_ID_From.Size
                ucfTR_BankAccount_ID_From.Location = ucfTR_Coffer_ID_From.Location

                ucfTR_Coffer_ID_To.Size = ucfGN_Person_ID_To.Size
                ucfTR_Coffer_ID_To.Location = ucfGN_Person_ID_To.Location

            Case TR_Fix_RecPayHType.Coffer_To_BankAccount

                Me.ucfTR_Coffer_ID_From.Visible = True
                Me.ucfTR_BankAccount_ID_To.Visible = True
                lblFrom.Text = "از صندوق"
                lblTo.Text = "به بانک"

                ucfTR_BankAccount_ID_To.Size = ucfGN_Person_ID_To.Size
                ucfTR_BankAccount_ID_To.Location = ucfGN_Person_ID_To.Location

            Case TR_Fix_RecPayHType.Coffer_To_Coffer

                Me.ucfTR_Coffer_ID_From.Visible = True
                Me.ucfTR_Coffer_ID_To.Visible = True
                lblFrom.Text = "از صندوق"
                lblTo.Text = "به صندوق"

                ucfTR_Coffer_ID_To.Size = ucfGN_Person_ID_To.Size
                ucfTR_Coffer_ID_To.Location = ucfGN_Person_ID_To.Location

            Case TR_Fix_RecPayHType.Others_To_Coffer

                Me.ucfTR_Coffer_ID_From.Visible = True
                Me.ucfGN_Person_ID_To.Visible = True
                lblFrom.Text = "محل دریافت(صندوق)"
                lblTo.Text = "پرداخت کننده"

        End Select
        ' The detail-type combo is refilled only after the header type and its lookups are
        ' settled.
        Fill_Combo_TR_Fix_RecPayDType()
    End Sub


    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last grid row. The RowCount check skips the move on an
    ''' empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A double-click on a grid row runs whatever btnEdit's Click handler does, the same as
    ''' pressing that button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

End Class
