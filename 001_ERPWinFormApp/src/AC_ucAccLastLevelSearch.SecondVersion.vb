' Provides a drop-down account picker attached to a search box supplied from outside. Each edit of
' the search text runs a query for last-level accounts, binds the result to GridEX1, and shows
' this control only while rows exist and the box has focus. Enter or a double-click on a row
' copies its ID, full code and full name into this control's fields and the two read-only display
' boxes, then raises SelectedAccount_Changed. Setting ID does the same by looking up a known
' account. All three text boxes must be assigned before any handler or the ID setter runs, because
' each of them writes to the boxes directly.
Imports ERP_DatabaseLayer.Accounting
Public Class AC_ucAccLastLevelSearch
    Public Event SelectedAccount_Changed()
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whichever box is assigned through
    ''' TextBoxSearch, so assigning a new box moves the handlers to it.
    ''' </summary>
    Private WithEvents TextBoxSearch_ As DevComponents.DotNetBar.Controls.TextBoxX
    Property TextBoxSearch() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextBoxSearch_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            ' Besides storing the box, the setter gives it the watermark, font and left-to-right
            ' layout, so the host form only has to supply the control.
            TextBoxSearch_ = value
            TextBoxSearch_.WatermarkText = "جستجوی کد یا نام حساب"
            TextBoxSearch_.WatermarkColor = Color.LightGray
            TextBoxSearch_.WatermarkFont = New Font("Tahoma", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(178, Byte))
            TextBoxSearch_.RightToLeft = Windows.Forms.RightToLeft.No
        End Set
    End Property

    Private WithEvents TextFullRowCode_ As DevComponents.DotNetBar.Controls.TextBoxX
    Property TextFullRowCode() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextFullRowCode_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            ' Both display boxes are made read-only and are left out of the tab order, so only the
            ' selection code writes to them.
            TextFullRowCode_ = value
            TextFullRowCode_.ReadOnly = True
            TextFullRowCode_.BackColor = SystemColors.Info
            TextFullRowCode_.TabStop = False
            TextFullRowCode_.RightToLeft = System.Windows.Forms.RightToLeft.No
        End Set
    End Property

    Private TextFullRowName_ As DevComponents.DotNetBar.Controls.TextBoxX
    Property TextFullRowName() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextFullRowName_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextFullRowName_ = value
            TextFullRowName_.ReadOnly = True
            TextFullRowName_.BackColor = SystemColors.Info
            TextFullRowName_.TabStop = False
        End Set
    End Property

    ''' <summary>
    ''' A value of -1 means no account is selected, and Set_ReturnValues resets it to -1 before it
    ''' reads a row.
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

    Private FullRowCode_ As String = ""
    Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property

    Private FullRowName_ As String = ""
    Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property

    ''' <summary>
    ''' Setting ID keeps the given value even when the lookup returns no rows; in that case every
    ''' text and cached string becomes empty and the event is still raised.
    ''' </summary>
    WriteOnly Property ID() As Int64
        Set(ByVal value As Int64)
            AC_AccountTree_ID_ = value

            Dim DT As DataTable
            Dim _AC_AccountTree As New AC_AccountTree

            ' This call is outside the Try, so its failures reach the caller; failures after it
            ' reach it too, and the event is not raised.
            DT = _AC_AccountTree.Get_FullPathInfo(value)

            Try
                Dim _FullRowCode As String = ""
                Dim _FullRowName As String = ""
                ' Only the first returned row is used.
                If DT.Rows.Count > 0 Then
                    _FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowCode"), "")
                    _FullRowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowName"), "")

                End If

                ' Writing the search text also fires TextBoxSearch__TextChanged, which requeries
                ' the grid using the code as the filter.
                TextBoxSearch_.Text = _FullRowCode
                TextFullRowCode_.Text = _FullRowCode
                TextFullRowName_.Text = _FullRowName
                FullRowCode_ = _FullRowCode
                FullRowName_ = _FullRowName
                RaiseEvent SelectedAccount_Changed()

            Catch ex As Exception
                Throw
            Finally
                DT = Nothing
                _AC_AccountTree = Nothing
            End Try
        End Set
    End Property

    Private OnlyShowLastNodes_ As Boolean = True
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property

    Private IsActive_ As ERP_Common.Enums.IsActive = ERP_Common.Enums.IsActive.Both
    Public Property IsActive() As ERP_Common.Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As ERP_Common.Enums.IsActive)
            IsActive_ = value
        End Set
    End Property

    ''' <summary>
    ''' The list reappears only if the last query returned rows, and BringToFront places it above
    ''' its sibling controls.
    ''' </summary>
    Private Sub TextBoxSearch__GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        If GridEX1.RowCount > 0 Then
            Me.Visible = True
        End If
        Me.BringToFront()
    End Sub

    Private Sub TextBoxSearch__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' SuppressKeyPress stops Enter from being passed on to the text box after the
                ' selection is made.
                e.SuppressKeyPress = True
                Set_ReturnValues()

            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                End If
        End Select
    End Sub

    Private Sub TextBoxSearch__LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        ' The list stays visible when focus moves into the grid, so Down can enter it without
        ' closing it; GridEX1_LostFocus applies the mirror rule.
        If Not GridEX1.Focused Then
            Me.Visible = False
        End If
    End Sub

    Private Sub TextBoxSearch__TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.TextChanged
        Dim _IN_Str_FullCode As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim _IN_Str_FullName As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        ' When the trimmed text is empty, the fixed string above is sent for both filters.
        ' Otherwise the same trimmed text filters both code and name.
        If TextBoxSearch_.Text.Trim.Length > 0 Then
            _IN_Str_FullCode = TextBoxSearch_.Text.Trim
            _IN_Str_FullName = TextBoxSearch_.Text.Trim
        End If

        Dim DT As New DataTable
        Dim _AC_AccountTree As New AC_AccountTree

        ' Every text change runs a new query and rebinds the grid.
        DT = _AC_AccountTree.Select_All_LastNode(IsActive_, _IN_Str_FullCode, _IN_Str_FullName, OnlyShowLastNodes_)
        GridEX1.DataSource = DT

        ' The list is shown only when the query returned rows and the box still has focus. For
        ' example, text that matches nothing hides it.
        If GridEX1.RowCount > 0 And TextBoxSearch_.Focused Then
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
                        ' Up on the first row sends focus back to the search box. On any other row
                        ' the grid handles Up itself.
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

            Case Keys.Enter
                Set_ReturnValues()

        End Select
    End Sub

    Private Sub GridEX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.LostFocus
        If Not TextBoxSearch_.Focused Then
            Me.Visible = False
        End If
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Set_ReturnValues()
    End Sub


    ''' <summary>
    ''' Set_ReturnValues clears the selection first and then fills it from the current row only if a
    ''' valid row exists. The event is raised either way. For example, pressing Enter on an empty
    ''' grid leaves ID at -1, empties both display boxes and still notifies listeners.
    ''' </summary>
    Private Sub Set_ReturnValues()
        Dim AllowPass As Boolean = True

        AC_AccountTree_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""

        If GridEX1.RowCount = 0 Then
            AllowPass = False
        ElseIf IsNothing(GridEX1.CurrentRow) Then
            AllowPass = False
        ElseIf GridEX1.CurrentRow.RowIndex < 0 Then
            AllowPass = False
        End If

        If AllowPass Then
            ' A missing or non-numeric RowID falls back to -1D, so CLng gives -1, the same as
            ' having no selection.
            AC_AccountTree_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
            FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        End If


        ' The search box keeps the text the user typed. The ID setter, by contrast, overwrites it
        ' with the code.
        TextFullRowCode_.Text = FullRowCode_
        TextFullRowName_.Text = FullRowName_
        RaiseEvent SelectedAccount_Changed()
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so the grid is styled only when a caller invokes it.
    ''' </summary>
    Sub UserControl_Load()
        ClsGeneral.SetDatagridviewStyle(GridEX1)
    End Sub

End Class
