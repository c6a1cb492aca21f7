#Region "Imports"

Imports ERP_Common.Procedures
Imports ERP_Common.Counters
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports ERP_Common.ReportFunctions
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation


#End Region

''' <summary>
''' Edits only the account links of an existing special-accounts row: FormMode_, RowID_ and
''' CalledForm_ must be set before the form is shown, because Load reads them once to set up the
''' title, the buttons and the account tree.
''' </summary>
Public Class GN_FrmNewFix_SpecialAccounts
#Region "Properties"

    ''' <summary>
    ''' In New mode Load leaves the title and buttons as designed, and SaveData writes nothing but
    ''' still clears and refreshes the caller.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.FrmNewEditMode_New
    ''' <summary>
    ''' The same key drives both the caption/description lookup in SHOW_INFO_ and the tree's
    ''' OtherParts_RowID, so the shown record and the saved links always refer to one row.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' The opener is refreshed after a save only when it is a visible
    ''' GN_FrmSelectFix_SpecialAccounts; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
#End Region


#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click

        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these shortcuts reach the form even while a text box has focus, and
    ''' they run the same handlers as the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                btnExit.PerformClick()
                Exit Select

            Case Keys.F2
                btnSaveAndNew.PerformClick()
                Exit Select


            Case Keys.F3
                btnSaveAndClose.PerformClick()
                Exit Select

            Case Else
                Exit Select
        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab here; suppressing the key press keeps it from also reaching the text
    ''' box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCaption.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode

            Case Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select

    End Sub


#End Region

#Region "PROC & FUNC"
    ''' <summary>
    ''' If UPDATE_ fails the method stops early, so the form stays open and the caller is not
    ''' refreshed; on success it closes or clears first and then refreshes the caller, which still
    ''' works after Close.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        'VALIDATION
        If Not Validating_() Then
            Exit Sub
        End If

        Select Case FormMode_
            Case FrmNewEditModes.FrmNewEditMode_New

            Case FrmNewEditModes.FrmNewEditMode_Edit
                If Not UPDATE_() Then
                    Exit Sub
                End If

        End Select


        If IsCloseAfterSave_ Then
            Me.Close()

        Else
            CLEAR_DATA_()
        End If


        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is GN_FrmSelectFix_SpecialAccounts Then

                Dim CalledForm_O As GN_FrmSelectFix_SpecialAccounts


                CalledForm_O = CalledForm_

                If CalledForm_O.Visible Then
                    CalledForm_O.Fill_Grid()

                    If FormMode_ = FrmNewEditModes.FrmNewEditMode_Edit Then
                        ' After Fill_Grid reloads the list, the grid searches the RowID column for
                        ' the edited row so the user returns to it.
                        CalledForm_O.GridEX1.Find(CalledForm_O.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

    End Sub
    Private Function Validating_() As Boolean
        Validating_ = True
    End Function

    ''' <summary>
    ''' Opens one connection and transaction and hands both to the tree control, so all of its link
    ''' writes are committed together or not at all.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim Result_ As Boolean = False

        Err_.ClearErr()

        Dim oleCn As New Data.SqlClient.SqlConnection(CnString)

        Try
            oleCn.Open()
            Dim T As SqlClient.SqlTransaction = oleCn.BeginTransaction




            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Not AC_ucAccountTreeForOtherParts1.Save_Data(oleCn, T) Then
                ' Skipping Commit leaves the transaction uncommitted; closing the connection at
                ' Jmp_Exit then discards those writes.
                GoTo Jmp_Exit
            End If

            T.Commit()
            Result_ = True
        Catch expEx As Exception
            Err_.ErrDesc = expEx.Message
        End Try

' Reached on success, on a failed Save_Data and after an exception; Result_ decides whether Err_
' reports an error.
Jmp_Exit:
        If oleCn.State = ConnectionState.Open Then
            oleCn.Close()
        End If
        If Not Result_ Then : Err_.MsgErr()
        End If
        Return Result_
    End Function
    ''' <summary>
    ''' An empty result leaves both text boxes blank and is still treated as success; only an
    ''' exception shows the error message.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim Result_ As Boolean = False

        Err_.ClearErr()

        Try


            Dim SaleProduct_DBL As New GN_Fix_SpecialAccounts
            Dim dt_SaleProduct_Temp As New DataTable

            dt_SaleProduct_Temp = SaleProduct_DBL.Select_By_RowID(RowID_)

            If dt_SaleProduct_Temp.Rows.Count > 0 Then

                txtCaption.Text = GetStringValue(dt_SaleProduct_Temp.Rows(0).Item("Caption"), "")
                txtRowDesc.Text = GetStringValue(dt_SaleProduct_Temp.Rows(0).Item("RowDesc"), "")
            End If

                Result_ = True
        Catch expEx As Exception
            Err_.ErrDesc = expEx.Message

        End Try


        If Not Result_ Then : Err_.MsgErr()
        End If

    End Sub

    Private Sub FormLoadEvents()

        Dim DisplayTithe As String = "ارتباط با حسابداری"

        Select Case FormMode_

            Case FrmNewEditModes.FrmNewEditMode_New

            Case FrmNewEditModes.FrmNewEditMode_Edit
                Me.Text = "ویرایش " & DisplayTithe
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
                ' Edit mode loads the row and opens the tree grid for editing, while View mode
                ' below disables both save buttons.
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case FrmNewEditModes.FrmNewEditMode_View
                Me.Text = "مشاهده " & DisplayTithe
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        With Me.AC_ucAccountTreeForOtherParts1
            ' The category and row must be set before UserControl_Load, since the designer default
            ' is the NONE category with row -1.
            .AC_Fix_AutoDocAccountTypeCategory_ID = AC_Fix_AutoDocAccountTypeCategory.GN_AC_Fix_AutoDocAccountTypeCategory_SpecialAccounts
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' Fixes the designed size as the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()

    End Sub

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

End Class
