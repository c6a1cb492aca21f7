Imports ERP_Common
Imports ERP_Common.PublicVariables

''' <summary>
''' Turns three host-supplied text boxes and this grid into a drop-down account search. Each change
''' in the search box queries the account tree again and binds the result to GridEX1. The control is
''' shown only while rows exist and the box or grid has focus. Enter in the box or the grid, or a
''' double-click on a row, runs Set_ReturnValues. It copies the current row's id, full code and name
''' into the fields and the two display boxes, then raises SelectedAccount_Changed. The host must
''' assign TextBoxSearch, TextFullRowCode and TextFullRowName before the user types or ID is set,
''' because the handlers and setters use them without checks.
''' </summary>
Public Class AC_ucAccLastLevelSearch

    ''' <summary>
    ''' Raised after every pick attempt, including one that finds no row and leaves the id at -1,
    ''' and after a successful ID assignment.
    ''' </summary>
    Public Event SelectedAccount_Changed()

    Private WithEvents TextBoxSearch_ As DevComponents.DotNetBar.Controls.TextBoxX
    ''' <summary>
    ''' Assigning the box through WithEvents wires the focus, key and text handlers below to it. The
    ''' watermark follows CurrentLanguage, and any other language gets no watermark text. Typing is
    ''' forced left-to-right.
    ''' </summary>
    Public Property TextBoxSearch() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextBoxSearch_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextBoxSearch_ = value

            Select Case CurrentLanguage
                Case Enums.Language.Persian
                    TextBoxSearch_.WatermarkText = "جستجوی کد یا نام حساب"
                Case Enums.Language.English
                    TextBoxSearch_.WatermarkText = "search account name or code"
                Case Enums.Language.Arabic
                    TextBoxSearch_.WatermarkText = "بحث اسم حساب أو رمز"
            End Select
            TextBoxSearch_.WatermarkColor = System.Drawing.Color.LightGray
            TextBoxSearch_.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
            TextBoxSearch_.RightToLeft = Windows.Forms.RightToLeft.No
        End Set
    End Property

    Private WithEvents TextFullRowCode_ As DevComponents.DotNetBar.Controls.TextBoxX
    ''' <summary>
    ''' The setter turns the host's box into a read-only, non-tabbable display of the chosen code,
    ''' forced left-to-right.
    ''' </summary>
    Public Property TextFullRowCode() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextFullRowCode_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextFullRowCode_ = value
            TextFullRowCode_.ReadOnly = True
            TextFullRowCode_.BackColor = System.Drawing.SystemColors.Info
            TextFullRowCode_.TabStop = False
            TextFullRowCode_.RightToLeft = Windows.Forms.RightToLeft.No
        End Set
    End Property

    Private TextFullRowName_ As DevComponents.DotNetBar.Controls.TextBoxX
    ''' <summary>
    ''' Set up like the code box, but the host's RightToLeft setting is left unchanged.
    ''' </summary>
    Public Property TextFullRowName() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextFullRowName_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextFullRowName_ = value
            TextFullRowName_.ReadOnly = True
            TextFullRowName_.BackColor = System.Drawing.SystemColors.Info
            TextFullRowName_.TabStop = False
        End Set
    End Property

    ''' <summary>
    ''' -1 means no account is chosen; Set_ReturnValues resets the id to -1 before it reads a row.
    ''' </summary>
    Private AC_AccountTree_ID_ As Int64 = -1
    Property AC_AccountTree_ID() As Int64
        Get
            Return AC_AccountTree_ID_
        End Get
        Set(ByVal value As Int64)
            AC_AccountTree_ID_ = value
        End Set
    End Property
    Dim FullRowCode_ As String = ""
    Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property

    Dim FullRowName_ As String = ""
    Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property

    ''' <summary>
    ''' Loads an account by id without the grid. The id is stored even when the lookup finds
    ''' nothing. In that case both boxes and fields become empty and the event is still raised. An
    ''' exception from Get_FullPathInfo is not caught here. One inside Try is passed on to the
    ''' caller, and the event is then not raised.
    ''' </summary>
    WriteOnly Property ID() As Int64
        Set(ByVal value As Int64)
            AC_AccountTree_ID_ = value

            Dim DT As DataTable
            Dim AC_AccountTree_Obj As New ERP_DatabaseLayer.Accounting.AC_AccountTree
            DT = AC_AccountTree_Obj.Get_FullPathInfo(value)
            Try
                Dim FullRowCode_str As String
                Dim FullRowName_str As String

                FullRowCode_str = ""
                FullRowName_str = ""
                If DT.Rows.Count > 0 Then
                    FullRowCode_str = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("FullRowCode"), "")
                    FullRowName_str = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0)("FullRowName"), "")
                End If
                ''---------------------------
                TextBoxSearch_.Text = FullRowCode_str
                TextFullRowCode_.Text = FullRowCode_str
                TextFullRowName_.Text = FullRowName_str
                ''---------------------------
                FullRowCode_ = FullRowCode_str
                FullRowName_ = FullRowName_str

                RaiseEvent SelectedAccount_Changed()
                ' Leaving through Exit Property still runs the Finally block.
                Exit Property

            Catch ex As Exception
                Throw
            Finally
                DT = Nothing
                AC_AccountTree_Obj = Nothing
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Read on every query, so a change takes effect at the next edit of the search text.
    ''' </summary>
    Dim OnlyShowLastNodes_ As Boolean = True
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to every query as the active filter, starting at All.
    ''' </summary>
    Dim IsActive_ As Enums.IsActive = Enums.IsActive.All
    Public Property IsActive() As Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As Enums.IsActive)
            IsActive_ = value
        End Set
    End Property

    ''' <summary>
    ''' Reopens the list only if rows from an earlier search remain. BringToFront keeps it drawn
    ''' above the sibling controls it overlaps.
    ''' </summary>
    Private Sub TextBoxSearch__GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        If GridEX1.RowCount > 0 Then Me.Visible = True
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Enter is suppressed so the key press does not also reach the box. Down moves into the grid
    ''' only when it has rows.
    ''' </summary>
    Private Sub TextBoxSearch__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                Set_ReturnValues()

            Case Keys.Down
                If GridEX1.RowCount > 0 Then GridEX1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Works with GridEX1_LostFocus: moving focus between the box and the grid keeps the list open,
    ''' and leaving both hides it.
    ''' </summary>
    Private Sub TextBoxSearch__LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        If GridEX1.Focused = False Then Me.Visible = False
    End Sub

    ''' <summary>
    ''' Every keystroke runs a fresh database query. For example, typing "10" sends "10" as both the
    ''' code and the name filter. If three rows come back while the box has focus, the list appears.
    ''' </summary>
    Private Sub TextBoxSearch__TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.TextChanged
        '-----------prepare parameters
        Dim SearchCode As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim SearchName As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        ' When the trimmed text is empty, the fixed strings above are sent instead.
        If TextBoxSearch_.Text.Trim.Length > 0 Then
            SearchCode = TextBoxSearch_.Text.Trim
            SearchName = TextBoxSearch_.Text.Trim
        End If

        Dim DT As New DataTable
        Dim obj As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        DT = obj.Select_All_LastNode(IsActive_, SearchCode, SearchName, OnlyShowLastNodes_)
        GridEX1.DataSource = DT

        ' And is not short-circuiting, so both conditions are always evaluated.
        If GridEX1.RowCount > 0 And TextBoxSearch_.Focused = True Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Up on the first row (RowIndex 0) returns focus to the search box; on other rows the grid
    ''' moves as usual. Enter here picks the row without suppressing the key.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If GridEX1.RowCount > 0 Then
                    If Not IsNothing(GridEX1.CurrentRow) Then
                        If GridEX1.CurrentRow.RowIndex = 0 Then
                            TextBoxSearch_.Focus()
                        End If
                    End If
                End If

            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

            Case Keys.Enter
                Set_ReturnValues()
        End Select
    End Sub

    Private Sub GridEX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.LostFocus
        If TextBoxSearch_.Focused = False Then Me.Visible = False
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Set_ReturnValues()
    End Sub

    ''' <summary>
    ''' Clears the id, code and name first, so any failed check leaves -1 and empty text in the
    ''' display boxes, and the event still fires. The checks run in order: rows exist, a current row
    ''' exists, its index is not negative. The control is not hidden and the search text is not
    ''' changed.
    ''' </summary>
    Private Sub Set_ReturnValues()
        Dim Ok As Boolean = True

        AC_AccountTree_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""

        If GridEX1.RowCount = 0 Then
            Ok = False
        ElseIf IsNothing(GridEX1.CurrentRow) Then
            Ok = False
        ElseIf GridEX1.CurrentRow.RowIndex < 0 Then
            Ok = False
        End If
        If Ok = True Then
            ' Reads the RowID, FullRowCode and FullRowName cells, passing -1 and empty as the
            ' fallback values.
            AC_AccountTree_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
            FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        End If

        TextFullRowCode_.Text = FullRowCode_
        TextFullRowName_.Text = FullRowName_
        RaiseEvent SelectedAccount_Changed()
    End Sub

    ''' <summary>
    ''' Not wired to the Load event, so the host must call it. Styling runs before the captions are
    ''' applied.
    ''' </summary>
    Public Sub UserControl_Load()
        ClsGeneral.SetDatagridviewStyle(GridEX1)
        ApplyLanguage()
    End Sub

    ''' <summary>
    ''' Renames the two grid columns for CurrentLanguage. If a column is missing, the exception is
    ''' swallowed, but the RightToLeft value set just before it stays in effect.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "کد حساب"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "نام حساب"

                Case Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "Account code"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "Account name"

                Case Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "رمز الحساب"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "اسم الحساب"

            End Select
        Catch ex As Exception

        End Try

    End Sub

End Class
