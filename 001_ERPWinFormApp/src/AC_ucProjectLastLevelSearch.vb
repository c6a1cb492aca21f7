Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports Janus.Windows.GridEX

Public Class AC_ucProjectLastLevelSearch
    ''' <summary>
    ''' Raised at the end of every pick attempt by Enter or double-click, even when the pick finds
    ''' no row and the selection has been cleared; setting ID does not raise it.
    ''' </summary>
    Public Event SelectedProject_Changed()

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new box through the property detaches the
    ''' handlers below from the old box and attaches them to the new one, so only the most recently
    ''' assigned box drives the search.
    ''' </summary>
    Private WithEvents TextBoxSearch_ As DevComponents.DotNetBar.Controls.TextBoxX
    Public Property TextBoxSearch() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextBoxSearch_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextBoxSearch_ = value

            ' The watermark follows the language current at assignment time; a language not listed
            ' leaves the watermark text unchanged, but the colour and font below are still
            ' applied.
            Select Case PublicVariables.CurrentLanguage
                Case Is = Enums.Language.Persian
                    TextBoxSearch_.WatermarkText = "جستجوی کد یا نام پروژه"

                Case Is = Enums.Language.English
                    TextBoxSearch_.WatermarkText = "search project name or code"

                Case Is = Enums.Language.Arabic
                    TextBoxSearch_.WatermarkText = "بحث اسم المشروع أو رمز"

            End Select
            TextBoxSearch_.WatermarkColor = System.Drawing.Color.LightGray
            TextBoxSearch_.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        End Set
    End Property

    Private WithEvents TextFullRowCode_ As DevComponents.DotNetBar.Controls.TextBoxX
    Public Property TextFullRowCode() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextFullRowCode_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            ' The host supplies this box, and the control makes it display-only: it is read-only,
            ' has an info background and is skipped when tabbing. Set_ReturnValues and ID fill it.
            TextFullRowCode_ = value
            TextFullRowCode_.ReadOnly = True
            TextFullRowCode_.BackColor = System.Drawing.SystemColors.Info
            TextFullRowCode_.TabStop = False
        End Set
    End Property

    Private TextFullRowName_ As DevComponents.DotNetBar.Controls.TextBoxX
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
    ''' -1 means no project is selected. Set_ReturnValues resets it to -1 before reading the grid,
    ''' so a pick that finds no row leaves it at -1.
    ''' </summary>
    Private AC_Project_ID_ As Long = -1
    Public Property AC_Project_ID() As Long
        Get
            Return AC_Project_ID_
        End Get
        Set(ByVal value As Long)
            AC_Project_ID_ = value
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
    ''' Loads a known project without the grid: it fetches the code and name for the id and fills
    ''' the three boxes and the cached values. If no row comes back, the boxes are set to empty
    ''' strings. Writing the search box triggers TextChanged, which runs a search and may hide the
    ''' drop-down.
    ''' </summary>
    Public WriteOnly Property ID() As Long
        Set(ByVal value As Long)
            AC_Project_ID_ = value
            '----------------------------------
            Dim dtResult As DataTable
            Dim objAC_Project As New AC_Project
            dtResult = objAC_Project.Get_FullPathInfo(value)

            Try
                Dim sCode As String = ""
                Dim sName As String = ""

                If dtResult.Rows.Count > 0 Then
                    sCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtResult.Rows(0).Item("FullRowCode"), "")
                    sName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtResult.Rows(0).Item("FullRowName"), "")
                End If

                ' This must be set before the read-only boxes. The TextChanged search it fires
                ' reads none of these values, so setting it first does not disturb them.
                TextBoxSearch_.Text = sCode
                TextFullRowCode_.Text = sCode
                TextFullRowName_.Text = sName
                FullRowCode_ = sCode
                FullRowName_ = sName

            Catch ex As Exception
                FullRowCode_ = ""
                FullRowName_ = ""
                TextFullRowCode_.Text = ""
                TextFullRowName_.Text = ""
                Throw
            Finally
                dtResult = Nothing
                objAC_Project = Nothing
            End Try
        End Set
    End Property


    ''' <summary>
    ''' This flag and IsActive are read only when a search runs in TextChanged, so changing either
    ''' takes effect at the next keystroke and does not refresh the grid already shown.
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


    Private IsActive_ As Enums.IsActive = Enums.IsActive.All
    Public Property IsActive() As Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As Enums.IsActive)
            IsActive_ = value
        End Set
    End Property


    Private Sub TextBoxSearch__GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        ' The drop-down reappears on focus only if an earlier search left rows in the grid.
        ' BringToFront runs in every case, so the control draws over the host's other controls
        ' when it is visible.
        If GridEX1.RowCount > 0 Then
            Me.Visible = True
        End If
        Me.BringToFront()
    End Sub

    Private Sub TextBoxSearch__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key press stops the Enter keystroke from reaching the text box
                ' after the selection is made.
                e.Handled = True
                e.SuppressKeyPress = True
                Set_ReturnValues()

            Case Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                End If

        End Select

    End Sub

    Private Sub TextBoxSearch__LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        ' The drop-down stays open while focus moves from the search box into the grid;
        ' GridEX1_LostFocus applies the same check in the other direction.
        If Not GridEX1.Focused Then
            Me.Visible = False
        End If
    End Sub

    Private Sub TextBoxSearch__TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.TextChanged


        ' A blank or whitespace-only entry sends this fixed string for both filters instead of
        ' empty text. Any other entry is trimmed and sent for both code and name, so a search on
        ' "12 " queries "12".
        Dim SearchCodeLike As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim SearchNameLike As String = "abcdefghijklmnopqrstuvwxyz0123456789"

        If TextBoxSearch_.Text.Trim.Length > 0 Then
            SearchCodeLike = TextBoxSearch_.Text.Trim
            SearchNameLike = TextBoxSearch_.Text.Trim
        End If


        Dim dt As New DataTable

        Dim objAC_Project As New AC_Project
        ' A new query runs on every text change, including changes made by the ID setter, and the
        ' grid is rebound to the new table each time.
        dt = objAC_Project.Select_All_LastNode(IsActive_, SearchCodeLike, SearchNameLike, OnlyShowLastNodes_)

        GridEX1.DataSource = dt

        ' The drop-down is shown only when there are results and the user is typing in the box, so
        ' a search caused by code while focus is elsewhere hides it.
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
                        ' Up on the first row hands focus back to the search box; on any other row
                        ' the grid's own Up handling moves the selection.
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Set_ReturnValues()
    End Sub

    ''' <summary>
    ''' Clears the previous selection first, so an empty grid, a missing current row or a negative
    ''' row index (for example a non-data row) all end with id -1 and empty code and name. The
    ''' read-only boxes are then refreshed and the event is raised in every case.
    ''' </summary>
    Private Sub Set_ReturnValues()
        Dim HasRow As Boolean = True

        AC_Project_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""


        If GridEX1.RowCount = 0 Then
            HasRow = False

        ElseIf IsNothing(GridEX1.CurrentRow) Then
            HasRow = False

        ElseIf GridEX1.CurrentRow.RowIndex < 0 Then
            HasRow = False
        End If

        If HasRow Then
            ' The grid's data source must supply RowID, FullRowCode and FullRowName columns; an
            ' empty cell falls back to -1 or an empty string.
            AC_Project_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowCode").Value, "")
            FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FullRowName").Value, "")
        End If

        TextFullRowCode_.Text = FullRowCode_
        TextFullRowName_.Text = FullRowName_

        RaiseEvent SelectedProject_Changed()
    End Sub


    ''' <summary>
    ''' This is not tied to the Load event, so the host must call it, after the grid's layout
    ''' exists, for the grid style and the captions to be applied.
    ''' </summary>
    Public Sub UserControl_Load()
        ClsGeneral.SetDatagridviewStyle(GridEX1)
        ApplyLanguage()

    End Sub

    Public Sub ApplyLanguage()

        Try
            ' Sets the reading direction and the two column captions together; a language not
            ' listed leaves both unchanged.
            Select Case PublicVariables.CurrentLanguage
                Case Is = Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "کد پروژه"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "نام پروژه"

                Case Is = Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "Project code"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "Project name"

                Case Is = Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    GridEX1.CurrentTable.Columns("FullRowCode").Caption = "رمز المشروع"
                    GridEX1.CurrentTable.Columns("FullRowName").Caption = "اسم المشروع"

            End Select
        Catch ex As Exception

        End Try

    End Sub

End Class
