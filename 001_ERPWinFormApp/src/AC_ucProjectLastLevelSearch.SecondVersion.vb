' Provides a drop-down project picker. Text typed into a host-supplied search box is sent to the
' database layer, the matching rows fill GridEX1, and the control shows itself only while there
' are results and the box or grid has focus. Enter in either control, or a row double-click,
' copies the current row's ID, full code and full name into shared fields, mirrors them into two
' read-only host text boxes and raises SelectedProject_Changed. The host must assign
' TextBoxSearch, TextFullRowCode and TextFullRowName before use, because the handlers write to all
' three.
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_ucProjectLastLevelSearch
    Inherits System.Windows.Forms.UserControl

#Region "Methods & Functions"

    ''' <summary>
    ''' Has no Handles clause, so the grid style is applied only when the host calls this itself.
    ''' </summary>
    Public Sub UserControl_Load()
        Call ClsGeneral.SetDatagridviewStyle(GridEX1)
    End Sub

    ''' <summary>
    ''' Commits a selection; called from Enter in the search box, Enter in the grid and a row
    ''' double-click.
    ''' </summary>
    Private Sub Set_ReturnValues()
        Dim IsValid As Boolean = True

        ' Resetting first means an empty grid or missing current row yields ID -1 and empty
        ' strings, not a previous selection, and the event below still fires.
        AC_Project_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""

        If GridEX1.RowCount = 0 Then
            IsValid = False
        ElseIf IsNothing(GridEX1.CurrentRow) Then
            IsValid = False
        ElseIf GridEX1.CurrentRow.RowIndex < 0 Then
            IsValid = False
        End If


        If IsValid = True Then
            ' The Validating helpers supply defaults, so a null ID cell gives -1 and null text
            ' cells give empty strings.
            AC_Project_ID_ = Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            FullRowCode_ = Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
            FullRowName_ = Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        End If

        TextFullRowCode_.Text = FullRowCode_
        TextFullRowName_.Text = FullRowName_

        RaiseEvent SelectedProject_Changed()
    End Sub

#End Region

#Region "General Variables & Constants"

    ''' <summary>
    ''' -1 means no project is selected.
    ''' </summary>
    Private AC_Project_ID_ As Long = -1
    ''' <summary>
    ''' WithEvents lets the handlers below attach to whatever box the host assigns through the
    ''' property.
    ''' </summary>
    Private WithEvents TextBoxSearch_ As DevComponents.DotNetBar.Controls.TextBoxX
    Private WithEvents TextFullRowCode_ As DevComponents.DotNetBar.Controls.TextBoxX
    Private TextFullRowName_ As DevComponents.DotNetBar.Controls.TextBoxX
    Private FullRowCode_ As String = ""
    Private FullRowName_ As String = ""
    ''' <summary>
    ''' Both filters are read only in TextBoxSearch__TextChanged, so changing them has no effect
    ''' until the search text changes.
    ''' </summary>
    Private OnlyShowLastNodes_ As Boolean = True
    Private IsActive_ As ERP_Common.Enums.IsActive = ERP_Common.Enums.IsActive.All

#End Region

#Region "Properties"

    Public Property TextBoxSearch() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return Me.TextBoxSearch_
        End Get
        Set(ByVal Value As DevComponents.DotNetBar.Controls.TextBoxX)
            ' The setter styles the new box at once, so assigning Nothing throws a
            ' NullReferenceException.
            Me.TextBoxSearch_ = Value

            TextBoxSearch_.WatermarkText = "جستجوی کد یا نام پروژه"
            TextBoxSearch_.WatermarkColor = Color.LightGray
            TextBoxSearch_.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(178, Byte))
        End Set
    End Property

    Public Property TextFullRowCode() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return Me.TextFullRowCode_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            Me.TextFullRowCode_ = value

            ' Only Set_ReturnValues and the ID setter write these boxes, so users cannot edit them
            ' or tab into them.
            TextFullRowCode_.ReadOnly = True
            TextFullRowCode_.BackColor = System.Drawing.SystemColors.Info
            TextFullRowCode_.TabStop = False
        End Set
    End Property

    Public Property TextFullRowName() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return Me.TextFullRowName_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            Me.TextFullRowName_ = value

            TextFullRowName_.ReadOnly = True
            TextFullRowName_.BackColor = System.Drawing.SystemColors.Info
            TextFullRowName_.TabStop = False
        End Set
    End Property

    ''' <summary>
    ''' Setting this changes only the stored ID; the code, the name and the text boxes keep their
    ''' old values.
    ''' </summary>
    Public Property AC_Project_ID() As Long
        Get
            Return AC_Project_ID_
        End Get
        Set(ByVal Value As Long)
            AC_Project_ID_ = Value
        End Set
    End Property
    Public Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal Value As String)
            FullRowCode_ = Value
        End Set
    End Property
    Public Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal Value As String)
            FullRowName_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads a known project. The ID is stored before the lookup, so an ID with no matching row
    ''' keeps that ID but empties the code and name. SelectedProject_Changed is not raised here.
    ''' </summary>
    Public WriteOnly Property ID() As Long
        Set(ByVal Value As Long)
            AC_Project_ID_ = Value
            Dim dt As DataTable
            Dim dbo As New ERP_DatabaseLayer.Accounting.AC_Project

            ' This call is outside the Try, so a database exception reaches the caller after the
            ' ID has already changed.
            dt = dbo.Get_FullPathInfo(Value)
            ' An exception inside this block is ignored, and the fields keep whatever values were
            ' assigned before it.
            Try
                Dim Code As String = ""
                Dim Name As String = ""
                FullRowCode_ = ""
                FullRowName_ = ""

                If dt.Rows.Count > 0 Then
                    Code = Validating.GetStringValue(dt.Rows(0).Item("FullRowCode"), "")
                    Name = Validating.GetStringValue(dt.Rows(0).Item("FullRowName"), "")
                End If
                FullRowCode_ = Code
                FullRowName_ = Name

                ' Assigning the search text runs TextBoxSearch__TextChanged, which reloads the
                ' grid for this code; the list stays hidden unless the search box has focus.
                TextBoxSearch_.Text = Code
                TextFullRowCode_.Text = Code
                TextFullRowName_.Text = Name
            Catch ex As Exception
            Finally
                dt = Nothing
                dbo = Nothing
            End Try
        End Set
    End Property
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal Value As Boolean)
            OnlyShowLastNodes_ = Value
        End Set
    End Property
    Public Property IsActive() As ERP_Common.Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal Value As ERP_Common.Enums.IsActive)
            IsActive_ = Value
        End Set
    End Property

#End Region

#Region "Controls Events"

    ''' <summary>
    ''' Re-entering the box reopens the list only if the last search returned rows.
    ''' </summary>
    Private Sub TextBoxSearch__GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        If GridEX1.RowCount > 0 Then
            Me.Visible = True
        End If
        Me.BringToFront()
    End Sub

    Private Sub TextBoxSearch__KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key press stops the Enter from reaching the text box as input.
                e.Handled = True
                e.SuppressKeyPress = True
                Call Set_ReturnValues()
            ' With no rows, focus stays in the box.
            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                End If
        End Select
    End Sub

    Private Sub TextBoxSearch__LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        ' Hiding is skipped when focus moved into the grid, so moving from box to list keeps it
        ' open; GridEX1_LostFocus does the reverse check.
        If GridEX1.Focused = False Then
            Me.Visible = False
        End If
    End Sub

    Private Sub TextBoxSearch__TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxSearch_.TextChanged
        Dim dt As DataTable
        Dim dbo As ERP_DatabaseLayer.Accounting.AC_Project

        ' A blank box passes these fixed strings as both filters. Otherwise the trimmed text is
        ' used for both, e.g. " 12 " searches code and name for "12".
        Dim strCode As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim strName As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        If TextBoxSearch_.Text.Trim.Length > 0 Then
            strCode = TextBoxSearch_.Text.Trim
            strName = TextBoxSearch_.Text.Trim
        End If


        dt = New DataTable
        dbo = New ERP_DatabaseLayer.Accounting.AC_Project
        ' Re-queried on every text change.
        dt = dbo.Select_All_LastNode(IsActive_, strCode, strName, OnlyShowLastNodes_)

        GridEX1.DataSource = dt
        ' The focus test keeps programmatic text changes, such as the ID setter, from opening the
        ' list.
        If GridEX1.RowCount > 0 And TextBoxSearch_.Focused = True Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If GridEX1.RowCount > 0 Then
                    If Not IsNothing(GridEX1.CurrentRow) Then
                        ' Up on the first row returns focus to the search box, the reverse of Down
                        ' there.
                        If GridEX1.CurrentRow.RowIndex = 0 Then
                            TextBoxSearch_.Focus()
                        End If
                    End If
                End If

            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

            ' Unlike the search box handler, this does not mark Enter as handled.
            Case Keys.Enter
                Call Set_ReturnValues()
        End Select
    End Sub

    Private Sub GridEX1_LostFocus(sender As Object, e As System.EventArgs) Handles GridEX1.LostFocus
        If TextBoxSearch_.Focused = False Then
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Set_ReturnValues reads GridEX1.CurrentRow, not the row in e.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Call Set_ReturnValues()

    End Sub

    ''' <summary>
    ''' Raised on every commit attempt, including ones with no valid row.
    ''' </summary>
    Public Event SelectedProject_Changed()


#End Region

End Class
