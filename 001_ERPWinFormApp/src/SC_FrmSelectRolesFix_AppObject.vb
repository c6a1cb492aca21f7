' Lets the user link app objects to one role, identified by Roles_ID_, and unlink them. GridEX1
' lists objects of the chosen system and type that are not yet linked to the role, and GridEX2
' lists the role's current links under the same filters. Add and Delete each run over the selected
' grid rows inside one SQL transaction, then reload both grids so a row moves from one list to the
' other. Roles_ID_ must be set before the form loads, and grid refresh on type-combo changes stays
' off until loading has finished.
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Public Class SC_FrmSelectRolesFix_AppObject

#Region "Variables"

    Const ClassFullName_ As String = "ERP_WinFormApp\Public Class SC_FrmSelectRolesFix_AppObject\"
    ''' <summary>
    ''' Read by SHOW_INFO_, both grid fills and btnAdd; it is also concatenated as a number into
    ''' Fill_Grid's SQL filter, so it must hold the role's key before Load.
    ''' </summary>
    Public Roles_ID_ As Long = -1

    ''' <summary>
    ''' Stays False while FormLoadEvents binds the combos, so the SelectedIndexChanged that binding
    ''' raises on cboFix_AppObjectType does not reload the grids before loading is done.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Only read in FormLoadEvents, so it has to be set before the form is shown.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Errors from SaveSettings are swallowed so closing never stops.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the form; the other listed keys just leave the handler and do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Windows.Forms.Keys.Escape : Me.Close() : Exit Sub
                Case Windows.Forms.Keys.Insert : Exit Sub
                Case Windows.Forms.Keys.F2 : Exit Sub
                Case Windows.Forms.Keys.F3 : Exit Sub
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboFix_AppObjectType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFix_AppObjectType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change = True Then
            Call Fill_Grid()
            Call Fill_Grid_2()
        End If
    End Sub

    ''' <summary>
    ''' When "all" is checked the type combo is disabled and both fills pass -1 as the type. This
    ''' refresh is not guarded by the load flag.
    ''' </summary>
    Private Sub chkAllFix_AppObjectType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllFix_AppObjectType.CheckedChanged
        cboFix_AppObjectType.Enabled = Not chkAllFix_AppObjectType.Checked
        Call Fill_Grid()
        Call Fill_Grid_2()
    End Sub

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
    ''' Double-clicking an available object adds every selected row, not only the clicked one.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnAdd.PerformClick()
    End Sub

    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveFirst()
                End If
            Case Keys.End
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a linked row deletes every selected link in GridEX2.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnDelete.PerformClick()
    End Sub

    ''' <summary>
    ''' Rebinding the type combo raises its SelectedIndexChanged, so after load a change of system
    ''' also reloads both grids.
    ''' </summary>
    Private Sub cboSC_Fix_Systems_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSC_Fix_Systems.SelectedValueChanged
        Fill_Combo_Fix_AppObjectType()
    End Sub

#End Region

#Region "Buttons Events"


    ''' <summary>
    ''' The button is disabled so a second click cannot start another transaction, and it is
    ''' re-enabled after the Try because the Catch shows the error and does not rethrow.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.Enabled = False

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim result As Boolean = True
        Dim trn As SqlClient.SqlTransaction
        Try
            cn.Open()
            trn = cn.BeginTransaction
            Dim OBJ As New ERP_DatabaseLayer.Security.SC_RolesFix_AppObject(trn, cn)

            Dim Row As Janus.Windows.GridEX.GridEXSelectedItem
            For Each Row In GridEX1.SelectedItems
                If result = True Then
                    ' The RowID falls back to -1 when the cell value is not numeric.
                    Dim Fix_AppObject_ID As Long = CType(GetNumericValue(Row.GetRow.Cells("RowID").Value, -1), Long)
                    ' Objects already linked to the role are skipped without counting as a
                    ' failure, so duplicates in the selection are harmless.
                    If OBJ.IsUnique_Roles_ID(-1, Roles_ID_, CInt(Fix_AppObject_ID)) = True Then
                        If OBJ.Insert_(Roles_ID_, Fix_AppObject_ID, -1) = False Then result = False : Exit For
                    End If
                End If
            Next

            ' For example, with three rows selected, if the second Insert_ returns False the loop
            ' exits and Rollback also undoes the first insert; nothing is saved.
            If result = True Then
                trn.Commit()

                ' Grids reload only after Commit, so they show the stored state.
                Fill_Grid_2()
                Fill_Grid()

            Else
                trn.Rollback()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            trn = Nothing : cn = Nothing
        End Try

        btnAdd.Enabled = True

    End Sub

    ''' <summary>
    ''' Mirrors btnAdd, but GridEX2's RowID is the link row's own key, passed straight to Delete_.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        btnDelete.Enabled = False

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim result As Boolean = True
        Dim trn As SqlClient.SqlTransaction

        Try
            cn.Open()
            trn = cn.BeginTransaction
            Dim OBJ As New ERP_DatabaseLayer.Security.SC_RolesFix_AppObject(trn, cn)

            Dim Row As Janus.Windows.GridEX.GridEXSelectedItem
            For Each Row In GridEX2.SelectedItems
                If result = True Then
                    Dim RowID As Long = CType(GetNumericValue(Row.GetRow.Cells("RowID").Value, -1), Long)
                    If OBJ.Delete_(RowID) = False Then result = False : Exit For
                End If
            Next

            If result = True Then
                trn.Commit()

                Fill_Grid_2()
                Fill_Grid()

            Else
                trn.Rollback()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            trn = Nothing : cn = Nothing
        End Try
        btnDelete.Enabled = True
    End Sub


    ''' <summary>
    ''' Adds every row index from 0 to RowCount - 1; with zero rows the loop does not run.
    ''' </summary>
    Private Sub btnSelectAll1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll1.Click
        Try
            btnSelectAll1.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll1.Enabled = True
        End Try
    End Sub

    Private Sub btnSelectAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll2.Click
        Try
            btnSelectAll2.Enabled = False
            For i As Integer = 0 To GridEX2.RowCount - 1
                GridEX2.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll2.Enabled = True
        End Try
    End Sub

#End Region

#Region "Functions and Subs"

    ''' <summary>
    ''' Order matters: Fill_Combo binds the systems combo, which cascades into the type combo,
    ''' before the grids read both combos, and the refresh flag is set only after the first fill.
    ''' </summary>
    Private Sub FormLoadEvents()
        Try

            If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

            SHOW_INFO_()

            Fill_Combo()
            Fill_Grid()
            Fill_Grid_2()
            Is_Fill_Grid_On_ComboBox_Selection_Change = True

            SetUserAccess()
            LoadSettings()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds an extra SQL condition that leaves out objects already linked to this role. For
    ''' example, Roles_ID_ = 5 yields "AND (RowID NOT IN(SELECT ... WHERE (A.SC_Roles_ID = 5)
    ''' ...))". Type -1 is passed when "all" is checked.
    ''' </summary>
    Sub Fill_Grid()
        Dim AppObjectIDs As String = ""
        AppObjectIDs += "AND (RowID NOT IN(SELECT A.SC_Fix_AppObject_ID FROM SC_RolesFix_AppObject A WHERE (A.SC_Roles_ID = " & Roles_ID_ & ") AND (A.SC_Fix_AppObject_ID IS NOT NULL) ))" & ControlChars.NewLine

        Dim OBJ As New ERP_DatabaseLayer.Security.SC_Fix_AppObject

        Dim Fix_AppObjectType As Integer = -1
        If chkAllFix_AppObjectType.Checked = False Then Fix_AppObjectType = CInt(cboFix_AppObjectType.SelectedValue)

        Dim dt As DataTable = OBJ.Select_All(CInt(cboSC_Fix_Systems.SelectedValue), Fix_AppObjectType, AppObjectIDs)
        GridEX1.DataSource = dt
    End Sub

    ''' <summary>
    ''' Same system and type filters as Fill_Grid, but restricted to Roles_ID_ and with no extra
    ''' condition.
    ''' </summary>
    Sub Fill_Grid_2()
        Dim OBJ As New ERP_DatabaseLayer.Security.SC_RolesFix_AppObject

        Dim Fix_AppObjectType As Integer = -1
        If chkAllFix_AppObjectType.Checked = False Then Fix_AppObjectType = CInt(cboFix_AppObjectType.SelectedValue)

        Dim dt As DataTable = OBJ.Select_All(CInt(cboSC_Fix_Systems.SelectedValue), Roles_ID_, Fix_AppObjectType, "")
        GridEX2.DataSource = dt
    End Sub

    Private Sub DeleteRecord()
    End Sub

    ''' <summary>
    ''' Called whenever the systems combo changes value, including while Fill_Combo binds it during
    ''' load.
    ''' </summary>
    Private Sub Fill_Combo_Fix_AppObjectType()
        Dim OBJ As New ERP_DatabaseLayer.Security.SC_Fix_AppObjectType
        Dim dt As DataTable = OBJ.Select_All(CInt(cboSC_Fix_Systems.SelectedValue), "")
        With cboFix_AppObjectType
            .DataSource = dt
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
        End With
    End Sub

    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so when binding raises
    ''' SelectedValueChanged, SelectedValue is already the RowID that Fill_Combo_Fix_AppObjectType
    ''' converts with CInt.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim OBJ As New ERP_DatabaseLayer.Security.SC_Fix_Systems
        Dim WhereClause As String = " " & ControlChars.NewLine
        Dim dt As DataTable = OBJ.Select_All(WhereClause)
        With cboSC_Fix_Systems
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With
    End Sub

    ''' <summary>
    ''' Shows the role's name in txtRoles_ID_N. If no row is found the text box is left as it was,
    ''' and errors are ignored.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim OBJ As New ERP_DatabaseLayer.Security.SC_Roles
            Dim dt As New DataTable
            dt = OBJ.Select_By_RowID(Roles_ID_)
            If dt.Rows.Count > 0 Then
                txtRoles_ID_N.Text = GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
            dt.Dispose()
            OBJ = Nothing

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to both grids after their data is loaded.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
        Try

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
