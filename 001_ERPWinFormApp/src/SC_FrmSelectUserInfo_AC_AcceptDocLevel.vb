' Lets the user assign accept-document levels to the one user held in UserInfo_ID_. GridEX1 lists
' the levels that user does not have yet, and GridEX2 lists the levels already assigned. Add
' inserts the levels selected in GridEX1, and Delete removes the rows selected in GridEX2. Each of
' these runs all its changes in one SQL transaction. After a commit both grids are reloaded, so a
' level moves from one grid to the other. Every query reads UserInfo_ID_, so the caller must set
' it before the form loads.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation

Imports System.Data.SqlClient

Public Class SC_FrmSelectUserInfo_AC_AcceptDocLevel
    Private Const ClassFullName_ As String = "ERP_WinFormApp\" & "Public Class SC_FrmSelectUserInfo_AC_AcceptDocLevel\"
    ''' <summary>
    ''' Every query filters on this value, both at load and after each add or delete. With the
    ''' default of -1 the queries run against user -1.
    ''' </summary>
    Public UserInfo_ID_ As Long = -1

    ''' <summary>
    ''' Becomes True only after the first fill of both grids in FormLoadEvents has finished.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

#Region " Property "
    ''' <summary>
    ''' FormLoadEvents reads this once, so it must be set before the form is shown for it to take
    ''' effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
#End Region

#Region " Form Events "
    ''' <summary>
    ''' Any error while saving settings is ignored so that closing the form never fails.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Only Escape does something here: it closes the form. Insert, F2 and F3 are caught but do
    ''' nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Close()
                Case Keys.Insert
                Case Keys.F2
                Case Keys.F3
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The RowCount check keeps MoveFirst and MoveLast from running on an empty grid.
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
    ''' A double-click goes through the same transactional path as the Add button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnAdd.PerformClick()
    End Sub
    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then GridEX2.MoveFirst()
            Case Keys.End
                If GridEX2.RowCount > 0 Then GridEX2.MoveLast()
        End Select
    End Sub
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnDelete.PerformClick()
    End Sub

    ''' <summary>
    ''' The button stays disabled for the whole run and is enabled again in Finally, whether the add
    ''' succeeds, fails or throws.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Me.btnAdd.Enabled = False

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim IsValid As Boolean = True
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction()

            ' Upobj is given the open transaction and connection, so every insert in the loop
            ' commits or rolls back together.
            Dim Upobj As New ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel(Tr, Cn)

            For Each ROW As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                If IsValid Then
                    ' The row's RowID is read as a number, with -1 passed as the fallback value.
                    Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ROW.GetRow.Cells("RowID").Value, -1D)

                    ' Levels the user already has are skipped without any error. For example, if
                    ' three rows are selected and one is already assigned, only two are inserted.
                    If Upobj.IsUnique_UserInfo_ID(-1, RowID, Me.UserInfo_ID_) Then
                        ' The first insert that fails stops the loop, and the rollback below then
                        ' undoes any earlier inserts from this click.
                        If Not Upobj.Insert_(RowID, Me.UserInfo_ID_) Then
                            IsValid = False
                            Exit For
                        End If
                    End If
                End If
            Next
            ' The grids are reloaded only after a commit, so after a rollback they still show the
            ' state from before the click.
            If IsValid Then
                Tr.Commit()
                Call Fill_Grid_2()
                Call Fill_Grid()
            Else
                Tr.Rollback()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Me.btnAdd.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Works like btnAdd_Click but on GridEX2, with no uniqueness check before each delete.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.btnDelete.Enabled = False

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim IsValid As Boolean = True
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction()
            Dim Upobj As New ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel(Tr, Cn)

            For Each ROW As Janus.Windows.GridEX.GridEXSelectedItem In GridEX2.SelectedItems
                If IsValid Then
                    Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ROW.GetRow.Cells("RowID").Value, -1D)
                    ' A failed delete stops the loop, and the whole batch is rolled back.
                    If Not Upobj.Delete_(RowID) Then
                        IsValid = False
                        Exit For
                    End If
                End If
            Next
            If IsValid Then
                Tr.Commit()
                Call Fill_Grid_2()
                Call Fill_Grid()
            Else
                Tr.Rollback()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Tr = Nothing
            Cn = Nothing

            Me.btnDelete.Enabled = True
        End Try
    End Sub

    Private Sub btnSelectAll1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll1.Click
        Try
            Me.btnSelectAll1.Enabled = False
            ' Adds every row index from 0 to RowCount - 1 to the selection. On an empty grid the
            ' loop does not run.
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll1.Enabled = True
        End Try
    End Sub
    Private Sub btnSelectAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll2.Click
        Try
            Me.btnSelectAll2.Enabled = False
            For i As Integer = 0 To Me.GridEX2.RowCount - 1
                GridEX2.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll2.Enabled = True
        End Try
    End Sub
#End Region

#Region " Form Sub "
    ''' <summary>
    ''' The user details and both grids are loaded before the selection-change flag is set. Access
    ''' rules and grid styles are applied last, once the grids have data.
    ''' </summary>
    Private Sub FormLoadEvents()
        Try
            If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

            Call SHOW_INFO_()
            Call Fill_Combo()
            Call Fill_Grid()
            Call Fill_Grid_2()
            Is_Fill_Grid_On_ComboBox_Selection_Change = True
            Call SetUserAccess()
            Call LoadSettings()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub Fill_Grid()
        Dim CndStr As String = ""
        ' Leaves out every level whose RowID is already linked to this user in
        ' SC_UserInfo_AC_AcceptDocLevel, so each level shows in only one of the two grids. For
        ' example, if user 5 holds levels 1 and 3, GridEX1 lists every other level.
        CndStr &= " AND (RowID NOT IN(SELECT A.AC_AcceptDocLevel_ID FROM SC_UserInfo_AC_AcceptDocLevel A WHERE (A.SC_UserInfo_ID = " & Me.UserInfo_ID_ & ")))" & vbCrLf

        Dim Dobj As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel()
        Dim dt As DataTable = Dobj.Select_All(CndStr)
        Me.GridEX1.DataSource = dt
    End Sub

    Public Sub Fill_Grid_2()
        Dim Dobj As New ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel()
        ' Loads the levels already assigned to this user. The empty second argument adds no extra
        ' condition.
        Dim dt As DataTable = Dobj.Select_All(Me.UserInfo_ID_, "")
        Me.GridEX2.DataSource = dt
    End Sub


    Private Sub Fill_Combo()
    End Sub
    Private Sub SHOW_INFO_()
        Try
            Dim Dobj As New ERP_DatabaseLayer.Security.SC_UserInfo()
            Dim dt As New DataTable

            ' Only the first row returned is used. If no row comes back, both text boxes keep
            ' whatever text they had.
            dt = Dobj.Select_By_RowID(Me.UserInfo_ID_)

            If dt.Rows.Count > 0 Then
                Me.txtUserInfo_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                Me.txtUserLoginName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("UserLoginName"), "")
            End If
            dt.Dispose()
            Dobj = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' Styles are applied after FormLoadEvents has bound both grids to their data.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
            ClsGeneral.SetDatagridviewStyle(Me.GridEX2)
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
