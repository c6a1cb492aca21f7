' Manages which roles are assigned to one user, whose ID must be placed in UserInfo_ID_ before the
' form loads. On load it shows the user's name and login, fills the left grid with roles the user
' does not yet hold and the right grid with the user's current role assignments. Add inserts the
' roles selected on the left and Delete removes the assignments selected on the right. Each of
' these runs in its own SQL transaction and, on commit, refreshes both grids so the changed roles
' move from one grid to the other.
Imports ERP_DatabaseLayer.Security
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class SC_FrmSelectUserInfoRoles
    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmSelectUserInfoRoles\"
    ''' <summary>
    ''' Stays -1 unless the caller sets it, in which case the queries below filter on a user ID of
    ''' -1.
    ''' </summary>
    Public UserInfo_ID_ As Int64 = -1
    ''' <summary>
    ''' Starts False and is set True in FormLoadEvents only after both grids have been filled for
    ''' the first time.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only during Load, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
#Region "" 'Form Closing Event

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            SaveSettings()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "" ' Form Load Event

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FormLoadEvents()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "" 'Handles Keystrokes And Clicks 

    ''' <summary>
    ''' Reaches this handler only when the form's KeyPreview is on; Escape closes the form, while
    ''' Insert, F2 and F3 are matched but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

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
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a role in the left grid assigns every selected row in that grid, not only
    ''' the clicked one.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Global.Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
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

    ''' <summary>
    ''' Double-clicking in the right grid removes every selected assignment.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Global.Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnDelete.PerformClick()
    End Sub


    ''' <summary>
    ''' The button stays disabled until Finally, so a second click cannot start an overlapping
    ''' transaction.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.Enabled = False
        Dim cn As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim OK As Boolean = True
        Dim Tr As System.Data.SqlClient.SqlTransaction
        Try
            cn.Open()
            Tr = cn.BeginTransaction
            ' Every check and insert in the loop goes through this one object, so all of them
            ' belong to the same transaction.
            Dim Sc_UserInfoRoles1 As New SC_UserInfoRoles(Tr, cn)
            For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                If OK = False Then
                    Exit For
                End If

                ' A row whose RowID is missing or not numeric gives -1, and that value is passed
                ' on as it is.
                Dim RowID As Int64 = CType(GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1), Int64)

                ' Roles the user already holds are skipped quietly, while a failed insert stops
                ' the loop and rolls back every insert made earlier in the loop.
                If Sc_UserInfoRoles1.IsUnique_UserInfo_ID(-1, RowID, UserInfo_ID_) Then

                    If Sc_UserInfoRoles1.Insert_(RowID, UserInfo_ID_) = False Then
                        OK = False
                        Exit For
                    End If
                End If
            Next
            ' Both grids are refreshed only after a commit; after a rollback they keep showing
            ' what they showed before.
            If OK = True Then
                Tr.Commit()
                Fill_Grid_2()
                Fill_Grid()
            Else
                Tr.Rollback()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            Tr = Nothing
            cn = Nothing
            btnAdd.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Works the same way as btnAdd_Click, but here RowID identifies the assignment row, and the
    ''' first failed delete rolls back the whole batch.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        btnDelete.Enabled = False
        Dim cn As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim OK As Boolean = True
        Dim Tr As System.Data.SqlClient.SqlTransaction
        Try
            cn.Open()
            Tr = cn.BeginTransaction
            Dim Sc_UserInfoRoles1 As New SC_UserInfoRoles(Tr, cn)
            For Each SelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX2.SelectedItems
                If OK = False Then
                    Exit For
                End If

                Dim RowID As Int64 = CType(GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1), Int64)

                If Sc_UserInfoRoles1.Delete_(RowID) = False Then
                    OK = False
                    Exit For
                End If
            Next
            If OK = True Then
                Tr.Commit()
                Fill_Grid_2()
                Fill_Grid()
            Else
                Tr.Rollback()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            Tr = Nothing
            cn = Nothing
            btnDelete.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Adds each row index from 0 to RowCount - 1 to the selection; an empty grid leaves the loop
    ''' without running.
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

#Region "" ' User Defined Procedures

    'Initialize Variables
    Private Sub FormLoadEvents()
        Try
            If IsShowMaximized_ = True Then
                Me.WindowState = Windows.Forms.FormWindowState.Maximized
            End If
            ' The user's details are loaded before the grids, and the styling in LoadSettings is
            ' applied after they are filled.
            SHOW_INFO_()
            Fill_Combo()
            Fill_Grid()
            Fill_Grid_2()
            Is_Fill_Grid_On_ComboBox_Selection_Change = True
            SetUserAccess()
            LoadSettings()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Sub Fill_Grid()
        Dim WhereStr As String = ""
        ' The filter is written as an extra AND clause; for UserInfo_ID_ = 5 it becomes "AND
        ' (RowID NOT IN(SELECT A.SC_Roles_ID FROM SC_UserInfoRoles A WHERE (A.SC_UserInfo_ID =
        ' 5)))", which hides roles already assigned to user 5.
        WhereStr &= " AND (RowID NOT IN(SELECT A.SC_Roles_ID FROM SC_UserInfoRoles A WHERE (A.SC_UserInfo_ID = " & UserInfo_ID_ & ")))" & vbCrLf
        Dim Sc_Core1 As New SC_Roles
        ' IsActive.All is passed, so inactive roles are listed as well.
        Dim dt1 As DataTable = Sc_Core1.Select_All(ERP_Common.Enums.IsActive.All, WhereStr)
        GridEX1.DataSource = dt1
    End Sub
    ''' <summary>
    ''' The grid shows the rows of SC_UserInfoRoles for this user, and their RowID values are the
    ''' ones btnDelete_Click passes to Delete_.
    ''' </summary>
    Sub Fill_Grid_2()
        Dim Sc_Core1 As New SC_UserInfoRoles
        Dim dt1 As DataTable = Sc_Core1.Select_All(UserInfo_ID_, "")
        GridEX2.DataSource = dt1
    End Sub

    Private Sub Fill_Combo()
    End Sub
    Private Sub SHOW_INFO_()
        Try
            Dim sc_UserInfo1 As New SC_UserInfo
            Dim dt As New DataTable
            dt = sc_UserInfo1.Select_By_RowID(UserInfo_ID_)
            ' If no user matches the ID, both text boxes keep whatever they held before, and any
            ' error in this method is swallowed.
            If dt.Rows.Count > 0 Then
                txtUserInfo_ID_N.Text = GetStringValue(dt.Rows(0).Item("RowName"), "")
                txtUserLoginName.Text = GetStringValue(dt.Rows(0).Item("UserLoginName"), "")
            End If
            dt.Dispose()
            sc_UserInfo1 = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Styles both grids after their data sources are set; a failure here is ignored and the form
    ''' still opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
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

    'Set User Access Level
    Private Sub SetUserAccess()
        Try
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
