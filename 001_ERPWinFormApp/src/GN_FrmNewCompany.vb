Imports ERP_Common
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

''' <summary>
''' Adds, edits or shows one company row. FormLoadEvents sets the title, button states and fields
''' from FormMode_. SaveData validates, then inserts or updates inside a transaction of its own.
''' After that it either closes the form or clears it, and refreshes the calling list form.
''' </summary>
Public Class GN_FrmNewCompany

    ' **************************************************************************** Variables 
    Public FormMode_ As Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the company row. SHOW_INFO_ reads by it and UPDATE_ writes by it. It is also passed
    ''' to the uniqueness check and used to find the row again in the caller's grid after an edit.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' SaveData compares this with "GN_FrmCompanySelect". Any other value, Nothing included, means
    ''' no list is refreshed after saving.
    ''' </summary>
    Public CalledFormName_ As String

#Region " Locations "

    ''' <summary>
    ''' Right-side positions, which ApplyLanguage applies for the right-to-left layouts (Persian and
    ''' Arabic).
    ''' </summary>
    Dim lblRowName_Right_Location As Point
    Dim lblRowNameStar_Right_Location As Point

    Dim txtRowName_Right_Location As Point


    Dim lblRowDesc_Right_Location As Point

    Dim txtRowDesc_Right_Location As Point

    Dim chkIsActive_Right_Location As Point


    Dim btnSaveAndNew_Right_Location As Point
    Dim btnSaveAndClose_Right_Location As Point
    Dim btnExit_Right_Location As Point

    ''' <summary>
    ''' Left-side positions, which ApplyLanguage applies only when the current language is English.
    ''' </summary>
    Dim lblRowName_Left_Location As Point
    Dim lblRowNameStar_Left_Location As Point

    Dim txtRowName_Left_Location As Point


    Dim lblRowDesc_Left_Location As Point

    Dim txtRowDesc_Left_Location As Point

    Dim chkIsActive_Left_Location As Point


    Dim btnSaveAndNew_Left_Location As Point
    Dim btnSaveAndClose_Left_Location As Point
    Dim btnExit_Left_Location As Point

#End Region


    ''' <summary>
    ''' Closes without saving. The Esc key also lands here through ThisForm_KeyDown.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves, then keeps the form open with emptied text boxes for the next entry. F2 reaches this
    ''' through ThisForm_KeyDown.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub

    ''' <summary>
    ''' Saves, then closes the form. F3 reaches this through ThisForm_KeyDown.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Call SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Call SaveSettings()
    End Sub

    ''' <summary>
    ''' Maps shortcut keys onto buttons with PerformClick, so the keyboard goes through the same
    ''' click handlers and checks as the mouse. KeyPreview is set in the designer, so these keys
    ''' reach the form even while a text box has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in either text box moves focus to the next control in tab order, so the form can be
    ''' filled from the keyboard alone.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        ' *********************************************************************************************
        ' Next Line : Changing Enter To Tab is not work in 64 bit operating system So...
        ' *********************************************************************************************
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key as handled and suppressing the key press stops the Enter from
                ' reaching the text box before the Tab is sent.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#Region " Class Functions "

    ''' <summary>
    ''' The order is fixed: validation, then the database write, then close or clear, then the
    ''' caller's list refresh. A failed validation or write returns early and leaves the form open
    ''' with its text intact. With FormMode_ set to View, neither case below matches, so nothing is
    ''' written but the close or clear and the refresh still run.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' *************************************************************************** Validating
        If Not Validating_() Then Exit Sub
        ' ****************************************************************************** Insert
        Select Case FormMode_

            Case Enums.FrmNewEditModes.AddNew

                ' INSERT_ returns False after a rollback or any exception. Execution stops here
                ' without closing or clearing the form.
                If Not INSERT_() Then Exit Sub

            Case Enums.FrmNewEditModes.EDit

                If Not UPDATE_() Then Exit Sub

        End Select

        ' *********************************************************************** Close Or CLear
        If IsCloseAfterSave_ Then
            ' Me.Close does not end this method, so the list refresh below still runs after the
            ' form has closed.
            Me.Close()
        Else
            ' Only the two text boxes are emptied and focus returns to the name. RowID_ and
            ' FormMode_ keep their values.
            Call CLEAR_DATA_()
        End If

        ' ************************************************************************** Update List
        Select Case CalledFormName_

            Case "GN_FrmCompanySelect"

                ' The grid is refreshed only while the caller's list is on screen.
                ' GN_FrmCompanySelect is reached through its default form instance.
                If GN_FrmCompanySelect.Visible Then
                    GN_FrmCompanySelect.Fill_Grid()

                    ' After an edit, the refilled grid is searched for a RowID value equal to
                    ' RowID_ so the edited row can be found again. After an insert, no row is
                    ' searched for.
                    If FormMode_ = Enums.FrmNewEditModes.EDit Then
                        GN_FrmCompanySelect.GridEX1.Find(GN_FrmCompanySelect.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Normalises both text boxes in place, then rejects an empty name and any name that
    ''' IsUnique_RowName reports as taken. On either failure it shows a message in the current
    ''' language, focuses the name box and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim objGN_Company As New ERP_DatabaseLayer.General.GN_Company()

        ' Writing the cleaned text back means INSERT_ and UPDATE_ save exactly the values that
        ' were checked here.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' *************************************************************************** RowName
        If txtRowName.Text.Trim = "" Then
            ' Only the three listed languages get a message. For any other CurrentLanguage value
            ' the check still fails, with focus on the name box and no message.
            Select Case PublicVariables.CurrentLanguage

                Case Enums.Language.Persian
                    Msg.Err("نام شرکت را وارد کنید", "خطا")

                Case Enums.Language.English
                    Msg.Err("Enter Company Name", "Error")

                Case Enums.Language.Arabic
                    Msg.Err("ادخل اسم الشركة", "خطأ")
            End Select

            txtRowName.Focus()
            Return False
        End If

        ' ********************************************************************** IsUnique_RowName
        If Not objGN_Company.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Select Case PublicVariables.CurrentLanguage

                Case Enums.Language.Persian
                    Msg.Err("نام تکراری می باشد", "خطا")

                Case Enums.Language.English
                    Msg.Err("The name is a duplicate", "Error")

                Case Enums.Language.Arabic
                    Msg.Err("الاسم هو نسخة مكررة", "خطأ")
            End Select

            txtRowName.Focus()
            Return False
        End If

        ' ****************************************************************************************
        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction, so the insert either commits as a whole or rolls
    ''' back. The result becomes True only after Commit.
    ''' </summary>
    Private Function INSERT_() As Boolean

        ' ****************************************************************************************
        Dim Result As Boolean = False
        Dim CN As New SqlConnection(PublicVariables.CnString)
        Dim TR As SqlTransaction

        ' ***************************************************************************************
        Try
            CN.Open()
            ' The company object receives both the transaction and its connection, so its insert
            ' runs inside this transaction.
            TR = CN.BeginTransaction()
            Dim Obj As New ERP_DatabaseLayer.General.GN_Company(TR, CN)

            ' Only the name and description are sent, not the active flag, which fits chkIsActive
            ' being hidden in AddNew mode.
            If Obj.Insert_(txtRowName.Text.Trim, txtRowDesc.Text.Trim) Then
                TR.Commit()
                Result = True
            Else
                TR.Rollback()
                Result = False
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            ' The connection is closed on every path. After an exception, Result stays False and
            ' the caller stops its save sequence.
            CN.Close()
            TR = Nothing
            CN = Nothing
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Follows the same connection and transaction pattern as INSERT_. It writes the row identified
    ''' by RowID_ and includes the active flag.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        ' ****************************************************************************************
        Dim Result As Boolean = False
        Dim CN As New SqlConnection(PublicVariables.CnString)
        Dim TR As SqlTransaction

        ' ***************************************************************************************
        Try
            CN.Open()
            TR = CN.BeginTransaction()
            Dim Obj As New ERP_DatabaseLayer.General.GN_Company(TR, CN)

            ' Update_ returning False rolls the transaction back, and SaveData then leaves the
            ' form open.
            If Obj.Update_(RowID_, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked) Then
                TR.Commit()
                Result = True
            Else
                TR.Rollback()
                Result = False
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "Error")
        Finally
            CN.Close()
            TR = Nothing
            CN = Nothing
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Loads the row for RowID_ and copies its name, description and active flag into the controls.
    ''' When no row comes back, the controls keep their current values.
    ''' </summary>
    Private Sub SHOW_INFO_()

        ' ****************************************************************************************
        Dim Obj As New ERP_DatabaseLayer.General.GN_Company()
        Dim DT As New DataTable

        ' ****************************************************************************************
        DT = Obj.Select_By_RowID(RowID_)

        If DT.Rows.Count > 0 Then
            ' Only the first returned row is read. GetStringValue and GetBooleanValue are each
            ' given a default for their field.
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("IsActive"), False)
        End If

        ' ****************************************************************************************
        DT = Nothing
        Obj = Nothing
    End Sub

    ''' <summary>
    ''' ApplyLanguage runs first to set texts, reading direction and layout. The mode block then
    ''' sets the title and control states, and SHOW_INFO_ fills the fields for Edit and View. The
    ''' minimum size is taken last, from the form's size at that point, so the form cannot be shrunk
    ''' below it.
    ''' </summary>
    Private Sub FormLoadEvents()
        Call ApplyLanguage()

        ' *********************************************************************** MaxLength Of TxtRowName 
        txtRowName.MaxLength = 100
        ' These limits stop typing beyond 100 and 500 characters, so longer text never reaches
        ' validation or the database call.
        txtRowDesc.MaxLength = 500

        ' ***********************************************************************************************
        Call LoadSettings()

        ' **************************************************************************************** Mode
        Select Case FormMode_

            Case Enums.FrmNewEditModes.AddNew

                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "افزودن شرکت جدید"

                    Case Enums.Language.English
                        Me.Text = "Add new company"

                    Case Enums.Language.Arabic
                        Me.Text = "إضافة شركة جديدة"
                End Select

                ' Hidden for new rows, since INSERT_ never sends the active flag.
                chkIsActive.Visible = False


            Case Enums.FrmNewEditModes.EDit

                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "ویرایش شرکت"

                    Case Enums.Language.English
                        Me.Text = "Edit company"

                    Case Enums.Language.Arabic
                        Me.Text = "تحرير الشركة"
                End Select

                ' In Edit mode only Save and Close can store the change; Save and New is disabled.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                Call SHOW_INFO_()


            Case Enums.FrmNewEditModes.View
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Persian
                        Me.Text = "مشاهده"

                    Case Enums.Language.English
                        Me.Text = "View"

                    Case Enums.Language.Arabic
                        Me.Text = "رأي"
                End Select

                ' View mode disables both save buttons and leaves only Exit. The text boxes stay
                ' editable, but no button can save them.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                Call SHOW_INFO_()

        End Select

        ' ************************************************************************************* Min-Size
        Me.MinimumSize = Me.Size

        ' ***************************************************************************************
        Call SetUserAccess()

    End Sub

    ''' <summary>
    ''' Empties only the text boxes; chkIsActive keeps its current state.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowName.Focus()
    End Sub

#End Region

#Region " Load\Save  Form Settings "

    Private Sub LoadSettings()
        Try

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

#End Region

#Region " Language "

    ''' <summary>
    ''' Sets reading direction, captions, positions and anchors for the current language. Persian
    ''' and Arabic share the Right positions and right-side anchors; English uses the Left set with
    ''' left-side anchors. Any other language value leaves the controls as the designer laid them
    ''' out.
    ''' </summary>
    Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try
            Select Case PublicVariables.CurrentLanguage


                Case Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    ' ************************************************************************************************ Text Of Label\Button\... 
                    lblRowName.Text = "نام شرکت"
                    lblRowDesc.Text = "توضیحات"

                    chkIsActive.Text = "فعال"

                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"

                    ' ********************************************************************************************************************** Location
                    lblRowName.Location = lblRowName_Right_Location
                    lblRowNameStar.Location = lblRowNameStar_Right_Location

                    txtRowName.Location = txtRowName_Right_Location


                    lblRowDesc.Location = lblRowDesc_Right_Location

                    txtRowDesc.Location = txtRowDesc_Right_Location

                    chkIsActive.Location = chkIsActive_Right_Location


                    btnSaveAndNew.Location = btnSaveAndNew_Right_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Right_Location
                    btnExit.Location = btnExit_Right_Location

                    ' ************************************************************************************************************************* Anchor
                    lblRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblRowNameStar.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    txtRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ' The description box is anchored on both sides in every language, so it
                    ' widens and narrows with the form.
                    txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                    btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    ' The check box is anchored to the side opposite the labels and buttons, so it
                    ' stays at the far edge when the form is resized.
                    chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Left


                Case Enums.Language.English
                    ' English switches the form to left-to-right before moving the controls to
                    ' their Left positions.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    ' ************************************************************************************************ Text Of Label\Button\... 
                    lblRowName.Text = "Company Name"
                    lblRowDesc.Text = "Description"

                    chkIsActive.Text = "Active"

                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"

                    ' ********************************************************************************************************************* Location
                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location

                    txtRowName.Location = txtRowName_Left_Location


                    lblRowDesc.Location = lblRowDesc_Left_Location

                    txtRowDesc.Location = txtRowDesc_Left_Location

                    chkIsActive.Location = chkIsActive_Left_Location


                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    ' ******************************************************************************************************************** Anchor
                    lblRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblRowNameStar.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    lblRowDesc.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    txtRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                    btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Left

                    ' This mirrors the right-to-left case: the check box holds to the right edge
                    ' while everything else holds to the left.
                    chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                Case Enums.Language.Arabic
                    ' Arabic uses the same right-to-left positions and anchors as Persian; only
                    ' the texts differ.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    lblRowName.Text = "اسم الشركة"
                    lblRowDesc.Text = "وصف"

                    chkIsActive.Text = "فعال"

                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"

                    ' ********************************************************************************************************************** Location
                    lblRowName.Location = lblRowName_Right_Location
                    lblRowNameStar.Location = lblRowNameStar_Right_Location

                    txtRowName.Location = txtRowName_Right_Location


                    lblRowDesc.Location = lblRowDesc_Right_Location

                    txtRowDesc.Location = txtRowDesc_Right_Location

                    chkIsActive.Location = chkIsActive_Right_Location


                    btnSaveAndNew.Location = btnSaveAndNew_Right_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Right_Location
                    btnExit.Location = btnExit_Right_Location

                    ' ************************************************************************************************************************* Anchor
                    lblRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblRowNameStar.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    txtRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                    btnSaveAndNew.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnSaveAndClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnExit.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    chkIsActive.Anchor = AnchorStyles.Top Or AnchorStyles.Left

            End Select

        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
