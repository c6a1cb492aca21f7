' Loads one payment cheque detail row by RowID_ and follows its related records to fill the
' display fields and prefill the editable print fields. The related records are the header, cheque
' type, guaranty types, cheque book page, cheque book, bank account, coffer and person. On load,
' the pattern picker is limited to active patterns of the current company before any data is read.
' Printing passes the chosen pattern's id and the print fields to TR_FrmChequePrintPreview, and a
' second button opens TR_FrmEditChequePrintPattern for the same pattern. The caller must set
' RowID_ before showing the form, because the Load event reads it.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.Utility


Public Class TR_FrmPrintChequePay

    ''' <summary>
    ''' Id of the cheque detail row to display. It is read once, in SHOW_INFO_ during Load, so
    ''' setting it after Show has no effect on the fields.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Header id copied from the detail row in SHOW_INFO_ and then used there to look up the
    ''' header. It stays -1 when no detail row comes back.
    ''' </summary>
    Private _TR_ChequePayH_ID As Long = -1

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Print_Cheque()
    End Sub

    ''' <summary>
    ''' Every way of closing passes through here, whether by Escape, the Exit button or the window's
    ''' own close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The shortcuts call PerformClick, so Escape and F2 run exactly the same code as clicking Exit
    ''' and Print.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnPrint.PerformClick()
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in the print description box acts like Tab. Handled and SuppressKeyPress stop the
    ''' keystroke itself from being processed, then SendKeys queues a Tab so focus moves to the next
    ''' control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc_Print.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

    Private Sub btnEditPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPattern.Click
        ' A ReturnId of -1 means no pattern is selected in the picker. This is the same guard
        ' Print_Cheque uses: show an error, focus the picker, and stop.
        If Me.ucfTR_ChequePrintPattern.ReturnId = -1 Then
            Msg.Err("الگویی انتخاب نشده است", "خطا")
            Me.ucfTR_ChequePrintPattern.Focus()
            Return
        End If
        ' The editor is opened modeless with Show, so this form stays usable while the pattern is
        ' edited. The editor receives the pattern id as its RowID_.
        Dim Frm As TR_FrmEditChequePrintPattern = New TR_FrmEditChequePrintPattern()
        With Frm
            .CalledForm_ = Me
            .RowID_ = CLng(ucfTR_ChequePrintPattern.ReturnId)
            .Show()
        End With


    End Sub

    ''' <summary>
    ''' Runs a chain of lookups in which each id comes from an earlier row: detail to header, header
    ''' to book page, book page to cheque book, cheque book to bank account. The coffer id comes
    ''' from the header and the person id from the detail. Every id defaults to -1 when the earlier
    ''' row is missing, and each block writes controls only when its own table has a row. Reordering
    ''' the blocks would query with ids that are still -1.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Try

            Dim DT_TR_ChequePayD As DataTable
            Dim DT_TR_Fix_ChequeType As DataTable
            Dim DT_TR_GuarantyType As DataTable
            Dim DT_TR_GuarantyTypeObverse As DataTable

            Dim TR_ChequePayD_ As ERP_DatabaseLayer.Treasury.TR_ChequePayD = New ERP_DatabaseLayer.Treasury.TR_ChequePayD

            DT_TR_ChequePayD = TR_ChequePayD_.Select_By_RowID(RowID_)

            Dim TR_Fix_ChequeType_ID_ As Long = -1
            Dim TR_GuarantyType_ID_ As Long = -1
            Dim TR_GuarantyTypeObverse_ID_ As Long = -1
            Dim GN_Person_ID_ As Long = -1

            If DT_TR_ChequePayD.Rows.Count > 0 Then
                ' This first value is replaced further down by the header's RowDesc whenever a
                ' header row is found.
                Me.txtRowDesc_Print.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequePayD.Rows(0)("RowDesc"), "")
                ' Null or missing numeric columns fall back to -1 through GetNumericValue, so the
                ' later lookups receive -1 instead of failing on DBNull.
                _TR_ChequePayH_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("TR_ChequePayH_ID"), -1))
                TR_Fix_ChequeType_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("TR_Fix_ChequeType_ID"), -1))
                TR_GuarantyType_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("TR_GuarantyTypeObverse_ID"), -1))
                ' The total is shown with group separators and no decimals, using the current
                ' culture. For example, 1234567 shows as "1,234,567" under en-US. Print_Cheque
                ' later sends this formatted text on as the price.
                Me.txtTot.Text = WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("Tot"), 0).ToString("#,##0")

                GN_Person_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayD.Rows(0)("GN_Person_ID"), -1))
                Me.txtFDate2.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequePayD.Rows(0)("FDate2"), "")

            End If

            Dim TR_Fix_ChequeType_ As ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType = New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
            DT_TR_Fix_ChequeType = TR_Fix_ChequeType_.Select_By_RowID(TR_Fix_ChequeType_ID_)
            If DT_TR_Fix_ChequeType.Rows.Count > 0 Then
                Me.txtTR_Fix_ChequeType_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_Fix_ChequeType.Rows(0)("RowName"), "")
            End If

            Dim TR_GuarantyType_ As ERP_DatabaseLayer.Treasury.TR_GuarantyType = New ERP_DatabaseLayer.Treasury.TR_GuarantyType
            DT_TR_GuarantyType = TR_GuarantyType_.Select_By_RowID(TR_GuarantyType_ID_)
            If DT_TR_GuarantyType.Rows.Count > 0 Then
                Me.txtTR_GuarantyType_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_GuarantyType.Rows(0)("RowName"), "")
            End If

            Dim TR_GuarantyTypeObverse_ As ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse = New ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse
            DT_TR_GuarantyTypeObverse = TR_GuarantyTypeObverse_.Select_By_RowID(TR_GuarantyTypeObverse_ID_)
            If DT_TR_GuarantyTypeObverse.Rows.Count > 0 Then
                Me.txtTR_GuarantyTypeObverse_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_GuarantyTypeObverse.Rows(0)("RowName"), "")
            End If

            Dim TR_ChequePayH_ As ERP_DatabaseLayer.Treasury.TR_ChequePayH = New ERP_DatabaseLayer.Treasury.TR_ChequePayH
            Dim TR_ChequeBookPage_ID As Long = -1
            Dim TR_Coffer_ID_ As Long = -1
            Dim DT_TR_ChequePayH As New DataTable
            ' This lookup depends on _TR_ChequePayH_ID having been filled from the detail row
            ' above.
            DT_TR_ChequePayH = TR_ChequePayH_.Select_By_RowID(_TR_ChequePayH_ID)
            If DT_TR_ChequePayH.Rows.Count > 0 Then
                Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequePayH.Rows(0)("RowDesc"), "")
                Me.txtBabat.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequePayH.Rows(0)("Babat"), "")
                TR_ChequeBookPage_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayH.Rows(0)("TR_ChequeBookPage_ID"), -1))
                TR_Coffer_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequePayH.Rows(0)("TR_Coffer_ID"), -1))
                Me.txtFDate1.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequePayH.Rows(0)("FDate1"), "")
                Me.chkIsTodayCheque.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT_TR_ChequePayH.Rows(0)("IsTodayCheque"), False)
                ' The print fields start as copies of the header's Babat and RowDesc. The user may
                ' edit them, and Print_Cheque reads only these print copies.
                Me.txtBabt_Print.Text = Me.txtBabat.Text
                Me.txtRowDesc_Print.Text = Me.txtRowDesc.Text
            End If
            DT_TR_ChequePayH = Nothing

            ' The book page supplies the serial and the cheque book id. The cheque book then
            ' supplies the bank account id used for the code and name below.
            Dim TR_ChequeBook_ID As Long = -1
            Dim TR_ChequeBookPage_ As ERP_DatabaseLayer.Treasury.TR_ChequeBookPage = New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage
            Dim DT_TR_ChequeBookPage As New DataTable
            DT_TR_ChequeBookPage = TR_ChequeBookPage_.Select_By_RowID(TR_ChequeBookPage_ID)
            If DT_TR_ChequeBookPage.Rows.Count > 0 Then

                TR_ChequeBook_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequeBookPage.Rows(0)("TR_ChequeBook_ID"), -1))
                Me.txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_ChequeBookPage.Rows(0)("Serial"), "")

            End If
            DT_TR_ChequeBookPage = Nothing

            Dim TR_BankAccount_ID As Long = -1
            Dim TR_ChequeBook_ As ERP_DatabaseLayer.Treasury.TR_ChequeBook = New ERP_DatabaseLayer.Treasury.TR_ChequeBook
            Dim DT_TR_ChequeBook As New DataTable
            DT_TR_ChequeBook = TR_ChequeBook_.Select_By_RowID(TR_ChequeBook_ID)
            If DT_TR_ChequeBook.Rows.Count > 0 Then

                TR_BankAccount_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(DT_TR_ChequeBook.Rows(0)("TR_BankAccount_ID"), -1))
            End If
            DT_TR_ChequeBook = Nothing

            Dim TR_BankAccount_ As ERP_DatabaseLayer.Treasury.TR_BankAccount = New ERP_DatabaseLayer.Treasury.TR_BankAccount
            Dim DT_TR_BankAccount As New DataTable
            DT_TR_BankAccount = TR_BankAccount_.Select_By_RowID(TR_BankAccount_ID)
            If DT_TR_BankAccount.Rows.Count > 0 Then
                Me.txtTR_BankAccount_C.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_BankAccount.Rows(0)("RowCode"), "")
                Me.txtTR_BankAccount_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_BankAccount.Rows(0)("RowName"), "")

            End If
            DT_TR_BankAccount = Nothing

            Dim TR_Coffer_ As ERP_DatabaseLayer.Treasury.TR_Coffer = New ERP_DatabaseLayer.Treasury.TR_Coffer
            Dim DT_TR_Coffer As New DataTable
            DT_TR_Coffer = TR_Coffer_.Select_By_RowID(TR_Coffer_ID_)
            If DT_TR_Coffer.Rows.Count > 0 Then
                Me.txtTR_Coffer_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_TR_Coffer.Rows(0)("RowName"), "")

            End If
            DT_TR_Coffer = Nothing

            Dim GN_Person_ As ERP_DatabaseLayer.General.GN_Person = New ERP_DatabaseLayer.General.GN_Person
            Dim DT_GN_Person As New DataTable
            DT_GN_Person = GN_Person_.Select_By_RowID(GN_Person_ID_)
            If DT_GN_Person.Rows.Count > 0 Then
                Me.txtGN_Person_C.Text = WelmeviaValidation.Validating.GetStringValue(DT_GN_Person.Rows(0)("RowCode"), "")
                Me.txtGN_Person_N.Text = WelmeviaValidation.Validating.GetStringValue(DT_GN_Person.Rows(0)("RowName"), "")
                ' The payee print field is prefilled with the person's name and stays editable
                ' before printing.
                Me.txtDarVajh_Print.Text = Me.txtGN_Person_N.Text

            End If
            DT_GN_Person = Nothing


        Catch ex As Exception
            ' Any failure in the chain disables Print and shows the exception message. Fields
            ' filled before the failure keep their values.
            Me.btnPrint.Enabled = False
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    ''' <summary>
    ''' The picker is configured before SHOW_INFO_ reads the data. MinimumSize is taken after that,
    ''' from the form's size at load time.
    ''' </summary>
    Private Sub FormLoadEvents()
        Me.txtRowDesc_Print.MaxLength = 500

        Set_ucf_Properties_ucfTR_ChequePrintPattern()
        SHOW_INFO_()

        ' Fixes the current size as the smallest the user can resize the form to.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub


    ''' <summary>
    ''' Builds the picker's filter text from the current company's RowID. For example, company 5
    ''' gives "(GN_Company_ID = 5) AND (IsActive=1)", with a line break before AND.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_ChequePrintPattern()
        With Me.ucfTR_ChequePrintPattern
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim Str1 As String = ""
            Str1 = Str1 & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Str1 = Str1 & "AND (IsActive=1)" & vbCrLf
            .WhereClause = Str1
        End With
    End Sub

    Private Sub Print_Cheque()

        ' Printing requires a selected pattern; without one, it shows an error and focuses the
        ' picker.
        If Me.ucfTR_ChequePrintPattern.ReturnId = -1 Then
            Msg.Err("الگویی انتخاب نشده است", "خطا")
            Me.ucfTR_ChequePrintPattern.Focus()
            Return
        End If

        ' The preview opens modeless and receives the pattern id plus plain text values taken from
        ' this form's controls.
        Dim Frm As TR_FrmChequePrintPreview = New TR_FrmChequePrintPreview()
        With Frm
            .CalledForm_ = Me
            .RowID_ = CLng(ucfTR_ChequePrintPattern.ReturnId)
            ' Price is passed as the display text with separators, for example "1,234,567", not as
            ' a number.
            .Price = Me.txtTot.Text
            .RowDesc = Me.txtRowDesc_Print.Text
            .FDate = Me.txtFDate2.Text
            ' DarVajh joins the combo text, the payee name and Babat with single spaces. For
            ' example, "A", "B" and "C" give "A B C". An empty part still leaves its separating
            ' spaces, so a blank name gives "A  C".
            .DarVajh = Me.cboDarVajh_Print.Text & " " & txtDarVajh_Print.Text & " " & txtBabt_Print.Text
            .Show()
        End With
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

End Class
