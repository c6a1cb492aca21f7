' Saves and loads a warehouse output document header, and sets up the lookup controls and combos
' that edit it. FormLoadEvents configures the lookups, then branches on FormMode_: Insert starts a
' new header by clicking btnNewHeader, while Edit and View load the stored header through
' SHOW_INFO_, which also refills the detail grid through Fill_Grid. INSERT_ and UPDATE_ each open
' their own connection and transaction and write the header through WH_OutputDocH. In workflow
' mode they also record the outcome on the current process step before committing. RowID_ is the
' shared key: INSERT_ sets it after a successful commit, and SHOW_INFO_, Fill_Grid and each lookup
' filter read it.
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_DatabaseLayer.Workflow
Imports ERP_DatabaseLayer.Warehouse
Partial Public Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

#Region "Insert - Update - Show - Fill - Set Form Mode - Edit"
    ''' <summary>
    ''' Returns True only when the header row and, in workflow mode, both process-step updates were
    ''' committed. Every other path leaves the result False and reports Err_ once at the end.
    ''' </summary>
    Private Function INSERT_() As Boolean
        INSERT_ = False
        Err_.ClearErr()
        Dim _myConnection As New SqlClient.SqlConnection(CnString)
        Try
            _myConnection.Open()
            Dim _myTrans As SqlClient.SqlTransaction
            _myTrans = _myConnection.BeginTransaction

            ' A fresh identifier is stored with the new row so that the row's RowID can be found
            ' again once Insert_ has run.
            Dim _UniqueIdentifier As String = Get_UniqueIdentifier.ToString
            Dim _WH_OutputDocH As New WH_OutputDocH(_myTrans, _myConnection)
            ' Leaving here or at any later Exit Try skips Commit, so the header insert is not
            ' committed.
            If Not _WH_OutputDocH.Insert_(ucfWH_Fix_OutputDocHType.ReturnId _
                                        , ucfWH_Warehouse.ReturnId _
                                        , ucfWH_Warehouse_ID_To.ReturnId _
                                        , cboWH_StockClerk.SelectedValue _
                                        , ucfGN_Person.ReturnId _
                                        , cboWH_Fix_OutputDocHDestination.SelectedValue _
                                        , ucfHO_OrganizationChart.ReturnId _
                                        , GN_Person_GN_Fix_PersonType_ID_ _
                                        , False _
                                        , -1 _
                                        , txtDocNo.Text _
                                        , ucFDate.Value _
                                        , txtRowDesc.Text _
                                        , _UniqueIdentifier) Then Exit Try
            ' Insert_ returns only success or failure, so the new RowID is read back through the
            ' unique identifier written with the row. That RowID is then linked to the process
            ' step and later becomes RowID_.
            Dim _RowID As Int64 = Get_RowID_By_UniqueIdentifier("WH_OutputDocH", _UniqueIdentifier)
            '----------------------------------------------------------------------------------------------------------------
            If WorkflowMode = True Then
                Dim _WF_ProcessStep As New WF_ProcessStep(_myTrans, _myConnection)
                ' The process step is read to see whether a record was already saved for it.
                Dim _DT_WF_ProcessStep As DataTable = _WF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If _DT_WF_ProcessStep.Rows.Count > 0 Then
                    ' -1 is passed to GetNumericValue as the fallback and stands for "no record
                    ' saved for this step yet".
                    Dim _RecordRowID As Int64 = CType(GetNumericValue(_DT_WF_ProcessStep.Rows(0)("RecordRowID"), -1), Int64)
                    If Not _RecordRowID = -1 Then
                        ' A step that already points to a record stops the insert with a message,
                        ' so one workflow step never gets a second header.
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & _
                                "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If
                ' Links the step to the new header and then marks it Persisted, both inside the
                ' same transaction as the header insert.
                If Not _WF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, _RowID) Then Exit Try
                If Not _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Persisted) Then Exit Try
            End If
            '----------------------------------------------------------------------------------------------------------------

            _myTrans.Commit()
            ' RowID_ is assigned only after Commit, so a failed insert leaves the form's RowID_
            ' unchanged.
            RowID_ = _RowID
            INSERT_ = True
        Catch _Ex As Exception
            ' An exception's message replaces any earlier error text, and the uncommitted work is
            ' abandoned with the connection.
            Err_.ErrDesc = _Ex.Message

        End Try
        ' Runs on success, on Exit Try and after a caught exception alike, so the connection never
        ' stays open after the call.
        If _myConnection.State = ConnectionState.Open Then _myConnection.Close()
        ' Every failure path reaches this point with INSERT_ still False, so the error is shown
        ' exactly once.
        If INSERT_ = False Then Err_.MsgErr()
    End Function
    ''' <summary>
    ''' Overwrites the header identified by RowID_ with the current control values. Unlike INSERT_,
    ''' it passes no unique identifier and neither of the two fixed arguments, and it does not touch
    ''' RecordRowID.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        Err_.ClearErr()
        Dim _myConnection As New SqlClient.SqlConnection(CnString)
        Try
            _myConnection.Open()
            Dim _myTrans As SqlClient.SqlTransaction
            _myTrans = _myConnection.BeginTransaction

            Dim _WH_OutputDocH As New WH_OutputDocH(_myTrans, _myConnection)
            If Not _WH_OutputDocH.Update_(RowID_, ucfWH_Fix_OutputDocHType.ReturnId _
                                        , ucfWH_Warehouse.ReturnId _
                                        , ucfWH_Warehouse_ID_To.ReturnId _
                                        , cboWH_StockClerk.SelectedValue _
                                        , ucfGN_Person.ReturnId _
                                        , cboWH_Fix_OutputDocHDestination.SelectedValue _
                                        , ucfHO_OrganizationChart.ReturnId _
                                        , GN_Person_GN_Fix_PersonType_ID_ _
                                        , txtDocNo.Text _
                                        , ucFDate.Value _
                                        , txtRowDesc.Text) Then Exit Try

            If WorkflowMode = True Then
                Dim _WF_ProcessStep As New WF_ProcessStep(_myTrans, _myConnection)
                ' ErrorInExecution is the default, so any function type other than Accept is
                ' recorded as ErrorInExecution. This covers Reject and everything falling into the
                ' empty Case Else.
                Dim _Fix_ProcessStepResult_ID As WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.ErrorInExecution

                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Accept
                        _Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.Persisted
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Reject
                        _Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.ErrorInExecution
                    Case Else
                End Select
                ' The step result is written in the same transaction, so a failure here also
                ' leaves the header update uncommitted.
                If Not _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _Fix_ProcessStepResult_ID) Then Exit Try
            End If

            _myTrans.Commit()
            UPDATE_ = True
        Catch _Ex As Exception
            Err_.ErrDesc = _Ex.Message
        End Try
        If _myConnection.State = ConnectionState.Open Then _myConnection.Close()
        ' Like INSERT_, every failure path reaches this point with UPDATE_ False and shows the
        ' error once.
        If UPDATE_ = False Then Err_.MsgErr()
    End Function
    ''' <summary>
    ''' Copies the stored header for RowID_ into the controls. When no row exists, the controls keep
    ''' their current values, but the person-type text boxes and the detail grid are still
    ''' refreshed.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim _Result As Boolean = False
        Err_.ClearErr()
        Try
            Dim _WH_OutputDocH As New WH_OutputDocH
            Dim _DataTable As New DataTable
            ' A DataTable is used even for one row; only Rows(0) is read below.
            _DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
            If _DataTable.Rows.Count > 0 Then
                ' Each numeric column falls back to -1 when it has no value. For the ID-based
                ' lookups and combos, -1 is the same value CLEAR_DATA_ uses for an empty
                ' selection.
                ucfWH_Warehouse.ID = CType(GetNumericValue(_DataTable.Rows(0)("WH_Warehouse_ID"), -1), Double)
                cboWH_StockClerk.SelectedValue = GetNumericValue(_DataTable.Rows(0)("WH_StockClerk_ID"), -1)
                cboWH_Fix_OutputDocHDestination.SelectedValue = GetNumericValue(_DataTable.Rows(0)("WH_Fix_OutputDocHDestination_ID"), -1)
                ucfHO_OrganizationChart.ID = CType(GetNumericValue(_DataTable.Rows(0)("HO_OrganizationChart_ID"), -1), Double)
                ' The person-type link is held in a field rather than a control, so its code and
                ' name are fetched separately after this block.
                GN_Person_GN_Fix_PersonType_ID_ = CType(GetNumericValue(_DataTable.Rows(0)("GN_Person_GN_Fix_PersonType_ID"), -1), Int64)
                ucfWH_Fix_OutputDocHType.ID = CType(GetNumericValue(_DataTable.Rows(0)("WH_Fix_OutputDocHType_ID"), -1), Double)
                ucfGN_Person.ID = CType(GetNumericValue(_DataTable.Rows(0)("GN_Person_ID"), -1), Double)
                ucFDate.Value = GetStringValue(_DataTable.Rows(0)("FDate"), "")
                txtDocNo.Text = GetStringValue(_DataTable.Rows(0)("DocNo"), "")
                txtRowDesc.Text = GetStringValue(_DataTable.Rows(0)("RowDesc"), "")
                ' Show_AutoDocID_Info receives -1 when the header has no AutoDocID.
                Show_AutoDocID_Info(CType(GetNumericValue(_DataTable.Rows(0)("AutoDocID"), -1), Int64))
                ucfWH_Warehouse_ID_To.ID = CType(GetNumericValue(_DataTable.Rows(0)("WH_Warehouse_ID_To"), -1), Double)
            End If
            '------------------------------------------------------------------------------
            Dim _GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
            ' Both look-ups use GN_Person_GN_Fix_PersonType_ID_, which at this point is either the
            ' loaded value or whatever the field already held.
            txtGN_Person_GN_Fix_PersonType_RowCode.Text = _GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
            txtGN_Person_ID_N.Text = _GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)
            Fill_Grid()
            '------------------------------------------------------------------------------
            _Result = True
        Catch _Ex As Exception
            Err_.ErrDesc = _Ex.Message
        End Try
        If _Result = False Then Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' Reloads the detail rows of the current header and tries to keep the same row selected.
    ''' Set_current_RowID must run before DataSource is replaced, because rebinding discards the
    ''' grid's current row.
    ''' </summary>
    Sub Fill_Grid()
        Dim _DataTable As New DataTable
        Set_current_RowID()
        Dim _WH_OutputDocD As New WH_OutputDocD
        ' Detail rows are selected by the header's RowID_ with an empty extra filter.
        _DataTable = _WH_OutputDocD.Select_All(RowID_, "")
        GridEX1.DataSource = _DataTable
        ' Moves the grid back to the row whose RowID matches the one remembered before rebinding.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Remembers the RowID of the grid's current row in current_RowID. It stays -1 when there is no
    ''' current row, the row index is negative, or the cell is empty.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    ''' <summary>
    ''' Lookups and combos are configured before the mode branch because Edit and View then call
    ''' SHOW_INFO_, which writes IDs and SelectedValue into them. SetUserAccess, LoadSettings and
    ''' Set_WorkflowMode run after the branch, so they see the button states it set.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' Limits typed input to 500 characters for the description and 20 for the document number.
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20
        '---------------------------------------------------------------------------------------------------
        Fill_Combo_cboWH_Fix_OutputDocHDestination()
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        ' The stock clerk list is filtered by ucfWH_Warehouse.ReturnId, so it reflects the
        ' warehouse lookup at the moment of the call.
        Fill_Combo_cboWH_StockClerk()
        Set_ucf_Properties_ucfWH_Warehouse_ID_To()
        Set_ucf_Properties_ucfHO_OrganizationChart()
        '---------------------------------------------------------------------------------------------------
        Dim _Title As String = "حواله انبار"
        Select Case FormMode_
            Case FrmNewEditModes.Insert
                Me.Text = "افزودن " & _Title
                ' The detail panel stays disabled in Insert mode until a header exists to attach
                ' rows to.
                PanelDetail.Enabled = False

                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                ' The header starts read-only. The click below runs the new-header handler exactly
                ' as a user click would, which opens the header for entry.
                Set_FormMode_Header(FrmNewEditModes.View)

                btnNewHeader.PerformClick()
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش " & _Title
                btnSaveHeader.Enabled = False

                ' The header is loaded before the detail panel is enabled. The header inputs stay
                ' read-only until btnEditHeader is used.
                SHOW_INFO_()
                PanelDetail.Enabled = True

                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FrmNewEditModes.View)
            Case FrmNewEditModes.View
                Me.Text = "مشاهده " & _Title
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ' View mode locks the person and date buttons and the text boxes directly, in
                ' addition to the header View state set below.
                ucfGN_Person.ButtonEnabled = False

                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                SHOW_INFO_()
                PanelDetail.Enabled = True

                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False

                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False

                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FrmNewEditModes.View)

                ' View also disables every detail and auto-document action, so nothing on the form
                ' can change data.
                btnAdd.Enabled = False
                btnAdd_Batch.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                cboWH_StockClerk.Enabled = False
                btnSelectAutoDocID.Enabled = False
                btnRemoveAutoDocID.Enabled = False

        End Select
        ' The size reached after setup becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size
        '---------------------------------------------------------------------------------------------------
        SetUserAccess()
        LoadSettings()
        If WorkflowMode = True Then
            Set_WorkflowMode()
        End If
        '---------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Builds the SQL filter for the source-warehouse lookup: rows of the current company that are
    ''' active, plus the warehouse already stored on this document even if it is now inactive. For a
    ''' stored warehouse 12, the filter is "(GN_Company_ID = c) AND ((IsActive=1) OR (RowID = 12))".
    ''' For a new document, the id stays -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        '-------------------------------------------------------------------
        With ucfWH_Warehouse
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            '-------------------------- (Start)
            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '-------------------------- (End)
            '***  (Start)
            Dim _ParentID As Int64 = -1
            Dim _WH_OutputDocH As New WH_OutputDocH()
            Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
            If _DT_WH_OutputDocH.Rows.Count > 0 Then
                _ParentID = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("WH_Warehouse_ID"), -1), Int64)
            End If
            ' The OR branch keeps a stored but now inactive warehouse selectable, so loading an
            ' old document still shows its value.
            _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _ParentID.ToString & "))" & vbCrLf
            '***  (End)
            .WhereClause = _WhereClause
        End With
        '-------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Same filter pattern for the person lookup: company rows that are active, or the person
    ''' stored on this document.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        '-------------------------------------------------------------------
        With ucfGN_Person
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            '-------------------------- (Start)
            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '-------------------------- (End)
            '***  (Start)
            Dim _ParentID As Int64 = -1
            Dim _WH_OutputDocH As New WH_OutputDocH()
            Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
            If _DT_WH_OutputDocH.Rows.Count > 0 Then
                _ParentID = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("GN_Person_ID"), -1), Int64)
            End If
            _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _ParentID.ToString & "))" & vbCrLf
            '***  (End)
            .WhereClause = _WhereClause
        End With
        '-------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' The document-type lookup gets no filter, so it lists every row its data source returns.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        '-------------------------------------------------------------------
        With ucfWH_Fix_OutputDocHType
            .ConnectionString = CnString
            Dim _WhereClause As String = ""

            .WhereClause = _WhereClause
        End With
        '-------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Same filter pattern for the organization-chart lookup, keeping the stored chart node visible
    ''' even if inactive.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        '-------------------------------------------------------------------
        With ucfHO_OrganizationChart
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            '-------------------------- (Start)
            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '-------------------------- (End)
            '***  (Start)
            Dim _ParentID As Int64 = -1
            Dim _WH_OutputDocH As New WH_OutputDocH()
            Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
            If _DT_WH_OutputDocH.Rows.Count > 0 Then
                _ParentID = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("HO_OrganizationChart_ID"), -1), Int64)
            End If
            _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _ParentID.ToString & "))" & vbCrLf
            '***  (End)
            .WhereClause = _WhereClause
        End With
        '-------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Same filter pattern for the destination-warehouse lookup, using the stored
    ''' WH_Warehouse_ID_To.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse_ID_To()
        '-------------------------------------------------------------------
        With ucfWH_Warehouse_ID_To
            .ConnectionString = CnString
            Dim _WhereClause As String = ""
            '-------------------------- (Start)
            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            '-------------------------- (End)
            '***  (Start)
            Dim _ParentID As Int64 = -1
            Dim _WH_OutputDocH As New WH_OutputDocH()
            Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
            If _DT_WH_OutputDocH.Rows.Count > 0 Then
                _ParentID = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("WH_Warehouse_ID_To"), -1), Int64)
            End If
            _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _ParentID.ToString & "))" & vbCrLf
            '***  (End)
            .WhereClause = _WhereClause
        End With
        '-------------------------------------------------------------------
    End Sub
#Region " << Fill_Combo_cboWH_StockClerk >> "
    ''' <summary>
    ''' Fills the stock clerk combo for the selected source warehouse. In Insert and Edit it lists
    ''' active clerks plus the clerk stored on the document. In View it lists only the stored clerk,
    ''' or none when the id is -1.
    ''' </summary>
    Private Sub Fill_Combo_cboWH_StockClerk()
        ' The old list is detached before the new table is bound.
        cboWH_StockClerk.DataSource = Nothing
        Dim _DataTable As DataTable
        Dim _WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk
        '---------------------------------------------------
        Dim _WhereClause As String = ""
        Select Case FormMode_
            Case FrmNewEditModes.Insert, FrmNewEditModes.Edit
                '***  (Start)
                Dim _FN_WH_StockClerk As Int64 = -1
                Dim _WH_OutputDocH As New WH_OutputDocH()
                Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
                If _DT_WH_OutputDocH.Rows.Count > 0 Then
                    _FN_WH_StockClerk = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("WH_StockClerk_ID"), -1), Int64)
                End If
                _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _FN_WH_StockClerk.ToString & "))" & vbCrLf
                '***  (End)
            Case FrmNewEditModes.View
                Dim _ParentID As Int64 = -1
                Dim _WH_OutputDocH As New WH_OutputDocH()
                Dim _DT_WH_OutputDocH As DataTable = _WH_OutputDocH.Select_By_RowID(RowID_)
                If _DT_WH_OutputDocH.Rows.Count > 0 Then
                    _ParentID = CType(GetNumericValue(_DT_WH_OutputDocH.Rows(0)("WH_StockClerk_ID"), -1), Int64)
                End If
                _WhereClause &= "AND (RowID = " & _ParentID.ToString & ")" & vbCrLf
        End Select
        '---------------------------------------------------
        _DataTable = _WH_StockClerk.Select_All_2(ucfWH_Warehouse.ReturnId, _WhereClause)
        With cboWH_StockClerk
            .ValueMember = "RowID"
            .DisplayMember = "GN_Person_ID_N"
            ' DataSource is assigned after ValueMember and DisplayMember, so the combo binds once
            ' with both members already known.
            .DataSource = _DataTable
        End With
    End Sub
#End Region
#Region " << Fill_Combo_cboWH_Fix_OutputDocHDestination >> "
    ''' <summary>
    ''' Fills the destination combo with all rows, unfiltered, showing Caption and storing RowID.
    ''' </summary>
    Private Sub Fill_Combo_cboWH_Fix_OutputDocHDestination()
        Dim _WH_Fix_OutputDocHDestination As New ERP_DatabaseLayer.Warehouse.WH_Fix_OutputDocHDestination
        Dim _DataTable As DataTable = _WH_Fix_OutputDocHDestination.Select_All("")
        With Me.cboWH_Fix_OutputDocHDestination
            .ValueMember = "RowID"
            .DisplayMember = "Caption"
            .DataSource = _DataTable
        End With
    End Sub
#End Region
#Region " << Set_FormAbility >>"
    ''' <summary>
    ''' Switches the header inputs between editable (Insert, Edit) and read-only (View). Only Insert
    ''' hides the destination-warehouse label and lookup. Edit and View leave visibility as it was,
    ''' and neither Insert nor Edit sets txtDocNo.TabStop, so it stays False once View has set it.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        '------------------------------------
        Select Case _FormModeHeader
            Case FrmNewEditModes.Insert
                '------------------------------------------------------------------------
                ucFDate.ButtonEnabled = True
                ucfGN_Person.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                ucfWH_Warehouse_ID_To.ButtonEnabled = True
                ucfWH_Fix_OutputDocHType.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = SystemColors.Window
                cboWH_StockClerk.Enabled = True
                ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                cboWH_Fix_OutputDocHDestination.Enabled = True
                ' Insert hides the destination-warehouse controls; no branch here shows them
                ' again.
                lblWH_Warehouse_ID_To.Visible = False
                lblStartWH_Warehouse_ID_To.Visible = False
                ucfWH_Warehouse_ID_To.Visible = False
            Case FrmNewEditModes.Edit
                '------------------------------------------------------------------------
                ucFDate.ButtonEnabled = True
                ucfGN_Person.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                ucfWH_Warehouse_ID_To.ButtonEnabled = True
                ucfWH_Fix_OutputDocHType.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = SystemColors.Window
                cboWH_StockClerk.Enabled = True
                ucfHO_OrganizationChart.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = True
                cboWH_Fix_OutputDocHDestination.Enabled = True
            Case FrmNewEditModes.View
                '------------------------------------------------------------------------
                ucFDate.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                ucfWH_Warehouse.ButtonEnabled = False
                ucfWH_Warehouse_ID_To.ButtonEnabled = False
                ucfWH_Fix_OutputDocHType.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info
                cboWH_StockClerk.Enabled = False
                ucfHO_OrganizationChart.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False
                cboWH_Fix_OutputDocHDestination.Enabled = False
        End Select
        '------------------------------------
    End Sub
    ''' <summary>
    ''' Blanks the header inputs, using -1 as the empty id for lookups and the person-type field.
    ''' The stock clerk combo is emptied rather than deselected because its list depends on the
    ''' warehouse. The date, destination warehouse and destination combo are not reset here.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfGN_Person.ID = -1
        ucfWH_Fix_OutputDocHType.ID = -1
        ucfWH_Warehouse.ID = -1
        cboWH_StockClerk.DataSource = Nothing
        txtDocNo.Text = ""
        ucfHO_OrganizationChart.ID = -1
        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""
    End Sub
    ''' <summary>
    ''' Asks WH_OutputDocH for the next document number of the selected source warehouse. Any
    ''' exception is swallowed, leaving txtDocNo unchanged.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim _WH_OutputDocH As New WH_OutputDocH
            txtDocNo.Text = _WH_OutputDocH.Get_New_DocNo(ucfWH_Warehouse.ReturnId).ToString
        Catch _Ex As Exception
        End Try
    End Sub
#End Region
#End Region
End Class
