' Provides a barcode search box for goods whose matches drop down in a Janus GridEX, with this
' user control itself acting as the dropdown. Each text change runs CM_GoodCodes.SearchBarcode
' with the current active, purchase and sale filters and binds the result to the grid. Enter, a
' grid double-click or Enter in the grid all go through Set_ReturnValues. It copies the current
' row's ID and name into shared fields, shows the name in the read-only TextRowName box and raises
' SelectedID_Changed. The host must assign TextBoxSearch and TextRowName before typing or
' selecting, and call UserControl_Load to style the grid.
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_Common.Enums.BolThreeState
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class CM_ucGoodBarcodeSearch

    ''' <summary>
    ''' ایندکس سطر انتخاب شده از گرید ایکس
    ''' </summary>
    Public Event SelectedID_Changed()

#Region "کنترلها"
    ''' <summary>
    ''' Declared WithEvents so that assigning a box through the TextBoxSearch property hooks the
    ''' focus, key and text handlers below to it.
    ''' </summary>
    Private WithEvents TextBoxSearch_ As DevComponents.DotNetBar.Controls.TextBoxX
    Public Property TextBoxSearch() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextBoxSearch_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            ' The setter reads from value right away, so assigning Nothing fails at the watermark
            ' lines.
            TextBoxSearch_ = value
            TextBoxSearch_.WatermarkText = "جستجوی بارکد کالا"
            TextBoxSearch_.WatermarkColor = System.Drawing.Color.LightGray
            TextBoxSearch_.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
            TextBoxSearch_.RightToLeft = System.Windows.Forms.RightToLeft.No
        End Set
    End Property
    Dim TextRowName_ As DevComponents.DotNetBar.Controls.TextBoxX
    Public Property TextRowName() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return TextRowName_
        End Get

        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            TextRowName_ = value

            ' Set_ReturnValues and ID write into this box, so it must be assigned before either
            ' runs.
            TextRowName_.ReadOnly = True : TextRowName_.BackColor = System.Drawing.SystemColors.Info : TextRowName_.TabStop = False
        End Set

    End Property
#End Region

#Region "متغیرهای داخلی"
    ''' <summary>
    ''' Holds -1 whenever nothing is selected; Set_ReturnValues resets it to -1 before reading the
    ''' row.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1
    Dim RowName_ As String = ""
    Dim IsActive_ As IsActive = IsActive.Whatever
    Dim CanPurchase_ As BolThreeState = BolThreeState.Whatever
    Dim CanSale_ As BolThreeState = BolThreeState.Whatever
    Public Property CM_Good_ID() As Int64
        Get
            Return CM_Good_ID_
        End Get
        Set(ByVal value As Int64)
            CM_Good_ID_ = value
        End Set
    End Property
    Public Property RowName() As String
        Get
            Return RowName_
        End Get
        Set(ByVal value As String)
            RowName_ = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' ID کالای انتخاب شده
    ''' </summary>
    Public WriteOnly Property ID() As Int64
        Set(ByVal value As Int64)
            ' Sets the ID and looks up its RowName without raising SelectedID_Changed. If no row
            ' matches, both the display box and RowName become empty.
            Me.CM_Good_ID_ = value
            Dim dt As DataTable : Dim D As New CM_Good

            dt = D.Select_By_RowID(value)

            Try
                Dim Titr As String = ""

                If (dt.Rows.Count > 0) Then
                    Titr = GetStringValue(dt.Rows.Item(0).Item("RowName"), "")

                End If
                Me.TextRowName_.Text = Titr
                Me.RowName_ = Titr
            Catch ex As Exception
            Finally
                dt = Nothing : D = Nothing
            End Try

        End Set
    End Property

    ''' <summary>
    ''' هنگام جستجو فقط کالا هایی که مقدار این فیلد در آن ها مساوی یا بزرگتر از این مقدار باشد در گرید نمایش داده می شوند
    ''' </summary>
    Public Property IsActive() As IsActive
        Get
            Return IsActive_
        End Get

        Set(ByVal value As IsActive)
            IsActive_ = value
        End Set
    End Property

    ''' <summary>
    ''' فقط کالا هایی که امکان خرید آن ها با این مقدار بزرگتر یا مساوی باشد نمایش داده می شود
    ''' </summary>
    Public Property CanPurchase() As BolThreeState
        Get
            Return CanPurchase_
        End Get
        Set(ByVal value As BolThreeState)
            CanPurchase_ = value
        End Set
    End Property

    ''' <summary>
    ''' فقط کالا هایی که امکان فروش آن ها با این مقدار بزرگتر یا مساوی باشد نمایش داده می شود
    ''' </summary>
    Public Property CanSale() As BolThreeState
        Get
            Return CanSale_
        End Get
        Set(ByVal value As BolThreeState)
            CanSale_ = value
        End Set
    End Property

    ''' <summary>
    ''' Reopens the dropdown on focus only if the last search left rows in the grid.
    ''' </summary>
    Private Sub TextBoxSearch__GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.GotFocus
        'اگر شلیک شودتوسط تکست جستجو برای r کنترل وقتی درقسمت choose کد کالادر اسناد روی تولبار فشار می دهد این فراخوانی اتفاق بیوفتد و کنترل 

        'جستجو ظاهر شود
        If (Me.GridEX1.RowCount > 0) Then Me.Visible = True
        Me.BringToFront()
    End Sub

    Private Sub TextBoxSearch__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch_.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key stops Enter from reaching the text box, so the selection is
                ' the only effect.
                e.Handled = True : e.SuppressKeyPress = True
                Call Set_ReturnValues()
            Case Keys.Down
                ' Down moves focus into the grid only when there is something to pick.
                If (Me.GridEX1.RowCount = 0) Then Exit Sub
                GridEX1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Stays open when focus has gone to the grid, so moving between box and list keeps the
    ''' dropdown shown.
    ''' </summary>
    Private Sub TextBoxSearch__LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.LostFocus
        If (Me.GridEX1.Focused) Then Exit Sub
        Me.Visible = False
    End Sub

    Private Sub TextBoxSearch__TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch_.TextChanged
        ' When the trimmed text is empty, this fixed string is sent instead, so SearchBarcode
        ' always gets a non-empty value.
        Dim SearchString As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        If (Me.TextBoxSearch_.Text.Trim.Length > 0) Then SearchString = Me.TextBoxSearch_.Text.Trim()

        Dim dt As New DataTable() : Dim D As New CM_GoodCodes
        ' Filters are read here on every keystroke; changing IsActive, CanPurchase or CanSale
        ' takes effect only at the next text change.
        dt = D.SearchBarcode(SearchString, Me.CanPurchase_, Me.CanSale_, Me.IsActive_, "")
        Me.GridEX1.DataSource = dt

        ' Shows the list only when it has rows and the user is still typing; for example, typing a
        ' code with no matches hides it.
        If (Me.GridEX1.RowCount > 0 And Me.TextBoxSearch_.Focused) Then Me.Visible = True Else Me.Visible = False
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If (Me.GridEX1.RowCount = 0) Then Exit Sub
                If (IsNothing(Me.GridEX1.CurrentRow) = False) Then
                    ' Up on the first row hands focus back to the search box instead of leaving
                    ' the grid.
                    If (Me.GridEX1.CurrentRow.RowIndex = 0) Then Me.TextBoxSearch_.Focus()
                End If
            Case Keys.Home
                If (Me.GridEX1.RowCount = 0) Then Exit Sub
                Me.GridEX1.MoveFirst()

            Case Keys.End
                If (Me.GridEX1.RowCount = 0) Then Exit Sub
                Me.GridEX1.MoveLast()

            Case Keys.Enter
                Call Set_ReturnValues()
        End Select
    End Sub

    ''' <summary>
    ''' The text box also has a lost-focus handler; between them the control hides only when neither
    ''' the box nor the grid has focus.
    ''' </summary>
    Private Sub GridEX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.LostFocus
        If (Me.TextBoxSearch_.Focused) Then Exit Sub
        Me.Visible = False
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Call Set_ReturnValues()
    End Sub

    Private Sub Set_ReturnValues()

        Dim Is_Selectable As Boolean = True

        ' Clearing first means a failed pick below still reports -1 and an empty name rather than
        ' the previous selection.
        Me.CM_Good_ID_ = -1 : Me.RowName_ = ""

        If (Me.GridEX1.RowCount = 0) Then

            Is_Selectable = False

        ElseIf (IsNothing(Me.GridEX1.CurrentRow)) Then

            Is_Selectable = False

        ElseIf (Me.GridEX1.CurrentRow.RowIndex < 0) Then

            Is_Selectable = False

        End If

        If (Is_Selectable = True) Then
            ' Reads the grid's RowID and RowName columns, passing -1 and an empty string as the
            ' defaults.
            Me.CM_Good_ID_ = Convert.ToInt64(GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            Me.RowName_ = GetStringValue(Me.GridEX1.CurrentRow.Cells("RowName").Value, "")

        End If
        Me.TextRowName_.Text = RowName_
        ' Raised even when nothing was selectable, so handlers must check CM_Good_ID for -1.
        RaiseEvent SelectedID_Changed()
    End Sub

    Public Sub UserControl_Load()
        ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
    End Sub

End Class
