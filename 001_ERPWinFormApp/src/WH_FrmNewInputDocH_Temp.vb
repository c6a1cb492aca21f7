' Edits a warehouse input document header as a dialog that works on the Return_INFO object rather
' than writing the header to the database itself. The caller sets FormMode_, RowID_ and
' Return_INFO before showing it. On load, the lookups and the stock clerk combo get mode-dependent
' filters, and SHOW_INFO_ copies Return_INFO into the controls; new mode then overrides the date
' and document number. Saving runs Validating_, copies the controls back into Return_INFO, sets
' IsSelected and closes, so the caller reads both after the form closes. The only database calls
' are reads: the stored row, the next document number and a uniqueness check.
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.FarsiDate
Imports ERP_Common
Imports ERP_DatabaseLayer.Warehouse


Public Class WH_FrmNewInputDocH_Temp

    ''' <summary>
    ''' Picks the lookup filters and the load-time setup; read once in FormLoadEvents and again on
    ''' each warehouse change.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Key of the stored document header; -1 when there is none, which makes the edit-mode lookups
    ''' find no row and fall back to active-only filters.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Serves as both input, shown by SHOW_INFO_, and output, filled by SaveData.
    ''' </summary>
    Private Return_INFO_ As ERP_DatabaseLayer.Warehouse.WH_InputDocH.WH_InputDocH_INFO
    ''' <summary>
    ''' Becomes True only on a successful save, so closing through Exit or Escape leaves it False
    ''' for the caller.
    ''' </summary>
    Private IsSelected_ As Boolean = False

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(sender As Object, e As EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Public Property Return_INFO() As ERP_DatabaseLayer.Warehouse.WH_InputDocH.WH_InputDocH_INFO
        Get
            Return Return_INFO_
        End Get
        Set(ByVal value As ERP_DatabaseLayer.Warehouse.WH_InputDocH.WH_InputDocH_INFO)
            Return_INFO_ = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal value As Boolean)
            IsSelected_ = value
        End Set
    End Property

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through the Exit button so both paths close the form the same way.
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtRowDesc.KeyDown, _
            txtDocNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key press keeps Enter from reaching the text box, and the sent
                ' TAB moves focus to the next control in tab order.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub cboWH_StockClerk_KeyDown(sender As Object, e As KeyEventArgs) Handles cboWH_StockClerk.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter jumps straight to the delivery-type lookup instead of following tab order.
                ucfWH_Fix_InputDocHType_2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The stock clerk list depends on the warehouse, so it is rebuilt on every change before the
    ''' document number is decided.
    ''' </summary>
    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed
        Try
            Fill_Combo_cboWH_StockClerk()

            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
                Show_New_DocNo()
            ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then
                Dim WAREHOUSE_ As New WH_InputDocH
                Dim Tbl_ As DataTable = WAREHOUSE_.Select_By_RowID(RowID_)
                If Tbl_.Rows.Count > 0 Then
                    ' In edit mode a different warehouse gets a fresh number, while switching back
                    ' to the stored warehouse restores the stored DocNo rather than issuing a new
                    ' one.
                    If (ucfWH_Warehouse.ReturnId <> GetNumericValue(Tbl_.Rows(0).Item("WH_Warehouse_ID"), -1)) Then
                        Show_New_DocNo()
                    Else
                        txtDocNo.Text = GetStringValue(Tbl_.Rows(0).Item("DocNo"), "")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveData()
        If Me.Validating_() = False Then
            Exit Sub
        End If

        'save
        Return_INFO_.WH_Warehouse_ID = CLng(ucfWH_Warehouse.ReturnId)
        Return_INFO_.DocNo = txtDocNo.Text
        Return_INFO_.FDate = ucFDate.Value
        Return_INFO_.GN_Person_ID = ucfGN_Person.ReturnId
        Return_INFO_.WH_Fix_InputDocHType_2_ID = CInt(ucfWH_Fix_InputDocHType_2.ReturnId)
        Return_INFO_.WH_StockClerk_ID = cboWH_StockClerk.SelectedValue
        Return_INFO_.RowDesc = txtRowDesc.Text

        IsSelected_ = True
        Me.Close()
    End Sub

    Private Function Validating_() As Boolean
        Dim ObjH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        Dim ObjD As New ERP_DatabaseLayer.Warehouse.WH_InputDocD

        ' Text is normalised before any check, so the checks and the saved values see the cleaned
        ' text that is written back into the boxes.
        txtDocNo.Text = GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtDocNo.Text = GetFarsi(txtDocNo.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)
        '---------------------------------------------------
        If ucfWH_Warehouse.ReturnId = -1 Then
            Err("انبار را انتخاب کنید", "خطا")
            ucfWH_Warehouse.Focus()
            Return False
        End If
        '---------------------------------------------------
        If cboWH_StockClerk.SelectedIndex = -1 Then
            Err("انباردار را انتخاب کنید", "خطا")
            cboWH_StockClerk.Focus()
            Return False
        End If
        '---------------------------------------------------
        If ucfWH_Fix_InputDocHType_2.ReturnId = -1 Then
            Err("نحوه تحویل را انتخاب کنید", "خطا")
            ucfWH_Fix_InputDocHType_2.Focus()
            Return False
        End If
        '---------------------------------------------------
        If txtDocNo.Text.Trim = "" Then
            Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '---------------------------------------------------
        If Not IsNumeric(txtDocNo.Text) OrElse Math.Abs(CDbl(txtDocNo.Text)) >= CDbl(Decimal.MaxValue) Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' This range keeps the later CLng conversion from overflowing; for example "0" and "-5"
        ' are rejected here.
        If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' A value such as "12.0" passes the numeric and range checks, so a decimal point is
        ' rejected separately to keep the number whole.
        If txtDocNo.Text.Contains(".") Then
            Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        '---------------------------------------------------
        If Test_Date(ucFDate.Value) <> "" Then
            Err(Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        '---------------------------------------------------
        If ObjH.IsUnique_DocNo(CLng(txtDocNo.Text), _
                               CLng(ucfWH_Warehouse.ReturnId), _
                               RowID_) = False Then
            Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub SHOW_INFO_()
        Dim All_Is_OK As Boolean = False
        ' The shared error holder is cleared first so MsgErr below reports only a failure from
        ' this copy.
        ERP_Common.PublicVariables.Err_.ClearErr()
        '--------------------------------------------
        Try

            ucfWH_Warehouse.ID = Return_INFO_.WH_Warehouse_ID
            txtDocNo.Text = Return_INFO_.DocNo.ToString
            ucFDate.Value = Return_INFO_.FDate
            ucfGN_Person.ID = Return_INFO_.GN_Person_ID
            ucfWH_Fix_InputDocHType_2.ID = Return_INFO_.WH_Fix_InputDocHType_2_ID
            cboWH_StockClerk.SelectedValue = Return_INFO_.WH_StockClerk_ID
            txtRowDesc.Text = Return_INFO_.RowDesc


            ' Reached only if every assignment succeeded; otherwise the exception message is
            ' stored and shown once after the Try.
            All_Is_OK = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not All_Is_OK Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

    End Sub

    Private Sub FormLoadEvents()
        Me.txtRowDesc.MaxLength = 500
        Me.txtDocNo.MaxLength = 20
        '-----------------------------------------------
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        '-----------------------------------------------
        Fill_Combo_cboWH_StockClerk()
        '-----------------------------------------------
        Dim _FormCaption_ As String = "رسید انبار"
        ' Runs before the mode branch, so in new mode today's date and a freshly issued number
        ' replace whatever Return_INFO held.
        SHOW_INFO_()

        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            Me.Text = "افزودن " & _FormCaption_
            ucFDate.Value = strFarsiDate
            Show_New_DocNo()


        ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then

            Me.Text = "ویرایش " & _FormCaption_
            btnSaveHeader.Enabled = True

        ElseIf FormMode_ = Enums.FrmNewEditModes.ReadOnlyMode Then
            Me.Text = "مشاهده " & _FormCaption_

            btnSaveHeader.Enabled = False
            ucfGN_Person.ButtonEnabled = False
            ucFDate.ButtonEnabled = False

            txtRowDesc.ReadOnly = True
            txtRowDesc.TabStop = False
            txtRowDesc.BackColor = SystemColors.Info

            txtDocNo.ReadOnly = True
            txtDocNo.TabStop = False
            txtDocNo.BackColor = SystemColors.Info

            ucfWH_Warehouse.ButtonEnabled = False

            ucfWH_Fix_InputDocHType_2.ButtonEnabled = False

            cboWH_StockClerk.Enabled = False

        End If

        ' The designer size becomes the minimum, so the user cannot shrink the form below its
        ' layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

#Region " Set_ucf_Properties_... "

    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            Dim WhereString As String = ""
            'فیلتر بر اساس شرکت جاری
            WhereString = WhereString & _
                        "(GN_Company_ID = " & _
                            PublicVariables.CurrentCompanyInfo_.RowID.ToString & _
                        ") " & vbCrLf
            'محاسبه فیلد شرط و ارسال به کنترل
            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
                'شرط حالت افزودن
                WhereString = WhereString & _
                            "AND (IsActive=1)" & vbCrLf

            ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then
                'شرط حالت ویرایش
                Dim _RowID_ As Long = -1
                Dim WAREHOUSE_ As New WH_InputDocH
                Dim Tbl_ As DataTable = WAREHOUSE_.Select_By_RowID(RowID_)
                If Tbl_.Rows.Count > 0 Then
                    _RowID_ = CLng(GetNumericValue(Tbl_.Rows(0).Item("WH_Warehouse_ID"), -1))
                End If

                WhereString = WhereString & _
                            "AND ((IsActive=1) OR (RowID = " & _RowID_ & "))" & vbCrLf

            ElseIf FormMode_ = Enums.FrmNewEditModes.ReadOnlyMode Then
                'شرط حالت مشاهده

            End If
            .WhereClause = WhereString
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString

            Dim WhereString As String = ""
            'فیلتر بر اساس شرکت جاری
            WhereString = WhereString & _
                        "(GN_Company_ID = " & _
                        PublicVariables.CurrentCompanyInfo_.RowID.ToString & _
                        ") " & vbCrLf
            'محاسبه فیلد شرط و ارسال به کنترل
            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
                'شرط حالت افزودن
                WhereString = WhereString & _
                            "AND (IsActive=1)" & vbCrLf

            ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then
                'شرط حالت ویرایش
                Dim _RowID_ As Long = -1
                Dim WAREHOUSE_ As New WH_InputDocH
                Dim Tbl_ As DataTable = WAREHOUSE_.Select_By_RowID(RowID_)
                If Tbl_.Rows.Count > 0 Then
                    _RowID_ = CLng(GetNumericValue(Tbl_.Rows(0).Item("GN_Person_ID"), -1))
                End If

                WhereString = WhereString & _
                            "AND ((IsActive=1) OR (RowID = " & _RowID_ & "))" & vbCrLf

            ElseIf FormMode_ = Enums.FrmNewEditModes.ReadOnlyMode Then
                'شرط حالت مشاهده

            End If
            .WhereClause = WhereString

        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        With ucfWH_Fix_InputDocHType_2
            .ConnectionString = PublicVariables.CnString
            Dim WhereString As String = ""
            .WhereClause = WhereString
        End With
    End Sub

#End Region

    Private Sub Fill_Combo_cboWH_StockClerk()
        ' Clearing the data source first resets the list and selection before the rebind below.
        cboWH_StockClerk.DataSource = Nothing

        Dim AInfo_ As New ERP_DatabaseLayer.Warehouse.WH_StockClerk

        ' تکمیل کردن شرط
        Dim WhereClause As String = ""
        ' Unlike the lookup filters, this clause starts with AND and is passed to Select_All_2
        ' with the selected warehouse ID.
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            WhereClause = "AND (IsActive=1) "
        ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then

            Dim _RowID_ As Long = -1
            Dim WAREHOUSE_ As New WH_InputDocH
            Dim Tbl_ As DataTable = WAREHOUSE_.Select_By_RowID(RowID_)
            If Tbl_.Rows.Count > 0 Then
                _RowID_ = CLng(GetNumericValue(Tbl_.Rows(0).Item("WH_StockClerk_ID"), -1))
            End If

            WhereClause = WhereClause & _
                        "AND ((IsActive=1) OR (RowID = " & _RowID_ & "))" & vbCrLf
        ElseIf FormMode_ = Enums.FrmNewEditModes.ReadOnlyMode Then
            ' Read-only mode lists only the stored clerk, so the disabled combo can still show it.
            Dim _RowID_ As Long = -1
            Dim _WAREHOUSE_ As New WH_InputDocH
            Dim _Tbl_ As DataTable = _WAREHOUSE_.Select_By_RowID(RowID_)
            If _Tbl_.Rows.Count > 0 Then
                _RowID_ = CLng(GetNumericValue(_Tbl_.Rows(0).Item("WH_StockClerk_ID"), -1))
            End If

            WhereClause = WhereClause & _
                        "AND (RowID = " & _RowID_ & ")" & vbCrLf
        End If

        Dim Tbl = AInfo_.Select_All_2(CType(ucfWH_Warehouse.ReturnId, Long), WhereClause)

        With cboWH_StockClerk
            ' Value and display members are set before the data source so the binding uses them.
            .ValueMember = "RowID"
            .DisplayMember = "GN_Person_ID_N"
            .DataSource = Tbl
        End With
    End Sub

    ''' <summary>
    ''' Resets each control to its empty state, with -1 as the lookups' nothing-selected ID.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfGN_Person.ID = -1
        ucfWH_Fix_InputDocHType_2.ID = -1
        ucfWH_Warehouse.ID = -1

        cboWH_StockClerk.DataSource = Nothing

        txtDocNo.Text = ""
    End Sub

    ''' <summary>
    ''' Asks for the next number for the currently selected warehouse; if the call fails, the box
    ''' keeps its previous text.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim WAREHOUSE_INVOICE_ As New WH_InputDocH
            txtDocNo.Text = _
            WAREHOUSE_INVOICE_.Get_New_DocNo(ucfWH_Warehouse.ReturnId).ToString

        Catch ex As Exception

        End Try
    End Sub

#Region " Load / Save Settings "

    ''' <summary>
    ''' Called last in FormLoadEvents; SaveSettings is its counterpart, called from FormClosing.
    ''' </summary>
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

#End Region

#Region " SetUserAccess "

    ''' <summary>
    ''' Called from FormLoadEvents after the mode-specific enabling, so any access rule here would
    ''' take precedence over it.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
