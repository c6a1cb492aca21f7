' A drop-down search popup for picking an expense center: the host assigns its own search, code
' and name text boxes through the properties, and typing in the search box queries
' Select_All_LastNode and binds the result to GridEX1. The control shows itself only while the
' search box or grid has focus and rows exist. Enter or a double-click runs Set_ReturnValues,
' which copies the current row into the fields and display boxes and raises
' SelectedExpenseCenter_Changed. The three text box properties must be set before any typing, ID
' assignment or selection, because every handler dereferences them.
Imports ERP_Common.Enums
Imports System.Windows.Forms
Imports DevComponents.DotNetBar.Controls
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Accounting
Public Class AC_ucExpenseCenterLastLevelSearch

    ''' <summary>
    ''' Raised by Set_ReturnValues after every pick, including one that finds no row and leaves
    ''' AC_ExpenseCenter_ID at -1, so handlers must check the ID.
    ''' </summary>
    Public Event SelectedExpenseCenter_Changed()


    ''' <summary>
    ''' Declared WithEvents, so assigning a host text box through the property attaches the
    ''' GotFocus, KeyDown, LostFocus and TextChanged handlers below to it.
    ''' </summary>
    Private WithEvents TextBoxSearch_ As TextBoxX
    Public Property TextBoxSearch() As TextBoxX
        Get
            Return TextBoxSearch_
        End Get
        Set(ByVal value As TextBoxX)
            ' The watermark is applied on every assignment; assigning Nothing would throw on the
            ' next line.
            TextBoxSearch_ = value
            TextBoxSearch_.WatermarkText = "جستجوی کد یا نام مرکزهزینه"
            TextBoxSearch_.WatermarkColor = Color.LightGray
            TextBoxSearch_.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))

        End Set
    End Property

    Private WithEvents TextFullRowCode_ As TextBoxX
    Public Property TextFullRowCode() As TextBoxX
        Get
            Return TextFullRowCode_
        End Get
        Set(ByVal value As TextBoxX)
            TextFullRowCode_ = value
            ' These boxes are display-only, filled by Set_ReturnValues and the ID setter, and kept
            ' out of the tab order.
            TextFullRowCode_.ReadOnly = True
            TextFullRowCode_.BackColor = SystemColors.Info
            TextFullRowCode_.TabStop = False
        End Set
    End Property


    Private TextFullRowName_ As TextBoxX
    Public Property TextFullRowName() As TextBoxX
        Get
            Return TextFullRowName_
        End Get
        Set(ByVal value As TextBoxX)
            TextFullRowName_ = value
            TextFullRowName_.ReadOnly = True
            TextFullRowName_.BackColor = SystemColors.Info
            TextFullRowName_.TabStop = False
        End Set
    End Property



    ''' <summary>
    ''' -1 marks "no selection"; Set_ReturnValues resets to it before reading the grid.
    ''' </summary>
    Private AC_ExpenseCenter_ID_ As Int64 = -1
    Public Property AC_ExpenseCenter_ID() As Int64
        Get
            Return AC_ExpenseCenter_ID_
        End Get
        Set(ByVal value As Int64)
            AC_ExpenseCenter_ID_ = value
        End Set
    End Property
    Private FullRowCode_ As String = ""
    Public Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property
    Private FullRowName_ As String = ""
    Public Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property


    ''' <summary>
    ''' Loads a known record: it stores the id, reads the first row of Get_FullPathInfo and fills
    ''' the search box, both display boxes and the fields; with no rows, the id is kept but code and
    ''' name become empty. Get_FullPathInfo runs before the Try, so its exceptions bypass the
    ''' clearing in Catch.
    ''' </summary>
    Public WriteOnly Property ID() As Int64
        Set(ByVal value As Int64)
            AC_ExpenseCenter_ID_ = value
            Dim DT As DataTable
            Dim ObjectDB As New ERP_DatabaseLayer.Accounting.AC_ExpenseCenter
            DT = ObjectDB.Get_FullPathInfo(value)
            Try
                Dim Code As String = ""
                Dim Name As String = ""
                If DT.Rows.Count > 0 Then
                    Code = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowCode"), "")
                    Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowName"), "")
                End If

                ' Setting the text fires TextBoxSearch__TextChanged, which runs a search; the
                ' popup stays hidden unless the search box has focus.
                Me.TextBoxSearch_.Text = Code
                Me.TextFullRowCode_.Text = Code
                Me.TextFullRowName_.Text = Name

                FullRowCode_ = Code
                FullRowName_ = Name
            Catch ex As Exception
                ' The search box text is not cleared here; the error is rethrown to the caller.
                FullRowCode_ = ""
                FullRowName_ = ""
                Me.TextFullRowCode_.Text = ""
                Me.TextFullRowName_.Text = ""
                Throw
            Finally
                DT = Nothing
                ObjectDB = Nothing
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Passed as the last argument of Select_All_LastNode on each search.
    ''' </summary>
    Private OnlyShowLastNodes_ As Boolean = True
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to All and is passed as the first argument of Select_All_LastNode.
    ''' </summary>
    Private IsActive_ As ERP_Common.Enums.IsActive = ERP_Common.Enums.IsActive.All
    Public Property IsActive() As ERP_Common.Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set
            IsActive_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Re-shows earlier results when focus returns; BringToFront keeps the popup above sibling
    ''' controls.
    ''' </summary>
    Private Sub TextBoxSearch__GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        If GridEX1.RowCount > 0 Then
            Me.Visible = True
        End If
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Down moves into the grid only when there are rows; Enter is suppressed in the text box and
    ''' picks the grid's current row.
    ''' </summary>
    Private Sub TextBoxSearch__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                End If
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                Set_ReturnValues()
        End Select
    End Sub

    ''' <summary>
    ''' Stays visible when focus moved into the grid, so arrowing down does not close the popup.
    ''' </summary>
    Private Sub TextBoxSearch__LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        If GridEX1.Focused = False Then
            Me.Visible = False
        End If
    End Sub


    Private Sub TextBoxSearch__TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.TextChanged
        ' Used when the trimmed text is empty; both search arguments always carry the same value.
        Dim SearchText As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim SearchCode As String = "abcdefghijklmnopqrstuvwxyz0123456789"

        If Me.TextBoxSearch_.Text.Trim.Length > 0 Then
            SearchText = Me.TextBoxSearch_.Text.Trim
            SearchCode = Me.TextBoxSearch_.Text.Trim
        End If

        Dim dt_AC_ExpenseCenter As New DataTable
        Dim ObjectBD_AC_ExpenseCenter As New AC_ExpenseCenter

        ' Each text change queries the database and replaces the grid's data source.
        dt_AC_ExpenseCenter = ObjectBD_AC_ExpenseCenter.Select_All_LastNode(Me.IsActive_, SearchText, SearchCode, OnlyShowLastNodes_)
        Me.GridEX1.DataSource = dt_AC_ExpenseCenter

        ' Showing requires focus as well as rows, so text set in code, as by the ID setter, does
        ' not open the popup.
        If GridEX1.RowCount > 0 And TextBoxSearch_.Focused = True Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Up on the first row hands focus back to the search box, so box and grid behave as one list.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If GridEX1.RowCount > 0 Then
                    If Not IsNothing(Me.GridEX1.CurrentRow) Then
                        If Me.GridEX1.CurrentRow.RowIndex = 0 Then
                            TextBoxSearch_.Focus()
                        End If
                    End If
                End If
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
            Case Keys.Enter
                Set_ReturnValues()
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors the search box's LostFocus: hide only when focus left both controls.
    ''' </summary>
    Private Sub GridEX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.LostFocus
        If TextBoxSearch_.Focused = False Then
            Me.Visible = False
        End If
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Set_ReturnValues()
    End Sub

    ''' <summary>
    ''' The fields are reset first, so a missing or invalid current row turns into a cleared
    ''' selection rather than keeping the previous one.
    ''' </summary>
    Private Sub Set_ReturnValues()
        Dim IsRowExists As Boolean = True
        AC_ExpenseCenter_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""

        If GridEX1.RowCount = 0 Then
            IsRowExists = False
        Else
            If IsNothing(GridEX1.CurrentRow) Then
                IsRowExists = False
            Else
                If GridEX1.CurrentRow.RowIndex < 0 Then
                    IsRowExists = False
                End If
            End If
        End If


        If IsRowExists Then
            ' The bound table must supply the RowID, FullRowCode and FullRowName columns; -1 and
            ' an empty string are the fallback values.
            AC_ExpenseCenter_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
            FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        End If

        ' The display boxes are updated before the event, so handlers see text that matches the
        ' fields.
        TextFullRowCode_.Text = FullRowCode_
        TextFullRowName_.Text = FullRowName_

        RaiseEvent SelectedExpenseCenter_Changed()
    End Sub


    ''' <summary>
    ''' Not wired to a Load event; the host must call it to apply the shared grid style from
    ''' ClsGeneral.
    ''' </summary>
    Public Sub UserControl_Load()
        Call ClsGeneral.SetDatagridviewStyle(GridEX1)
    End Sub

End Class
