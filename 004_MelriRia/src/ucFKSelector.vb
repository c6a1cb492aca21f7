' A user control that looks up one row of a configured table, either by its code or by its ID, and
' shows that row's code and description in two text boxes. The host sets the connection string,
' table name, ID/code/description column names, an optional extra filter and an optional sort.
' Typing in the code box runs SearchCode, assigning ID runs SearchId, and the select button opens
' FrmForienKeySelector with the same settings. Each path writes the shared ReturnId, ReturnCode
' and ReturnDesc fields, with -1 in ReturnId meaning no row. Only SearchCode raises
' selectedID_Changed.
Imports MelriRia.Skin

<System.Drawing.ToolboxBitmap(GetType(ucFKSelector), "uc_ForienKeySelector.bmp")> _
Public Class ucFKSelector
    Inherits System.Windows.Forms.UserControl

#Region " Enum "

    ''' <summary>
    ''' Chooses whether an ASC or DESC keyword follows the ORDER BY column in both queries and in
    ''' the selector dialog.
    ''' </summary>
    Public Enum OrderByClause
        Asc = 0
        Desc = 1
    End Enum
#End Region

#Region "Property"

    Private TableNameValue As String = ""
    Public Property TableName() As String
        Get
            Return TableNameValue
        End Get
        Set(ByVal value As String)
            TableNameValue = value
        End Set
    End Property

    Public Property CurrentLanguage As Enums.Language
    Private ConnectionStringValue As String = ""
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal value As String)
            ConnectionStringValue = value
        End Set
    End Property

    Private FieldCodeValue As String = ""
    Public Property FieldCode() As String
        Get
            Return FieldCodeValue
        End Get
        Set(ByVal value As String)
            FieldCodeValue = value
        End Set
    End Property

    Private FieldDescValue As String = ""
    Public Property FieldDesc() As String
        Get
            Return FieldDescValue
        End Get
        Set(ByVal value As String)
            FieldDescValue = value
        End Set
    End Property

    Private FieldIdValue As String = ""
    Public Property FieldId() As String
        Get
            Return FieldIdValue
        End Get
        Set(ByVal value As String)
            FieldIdValue = value
        End Set
    End Property


    Private WhereClauseValue As String = ""
    Public Property WhereClause() As String
        Get
            Return WhereClauseValue
        End Get
        Set(ByVal value As String)
            WhereClauseValue = value
        End Set
    End Property

    Private OrderByFieldValue As String = ""
    Public Property OrderByField() As String
        Get
            Return OrderByFieldValue
        End Get
        Set(ByVal value As String)
            OrderByFieldValue = value
        End Set
    End Property

    ''' <summary>
    ''' -1 stands for "nothing selected"; the clear button, the ID setter and both searches reset it
    ''' to -1 when there is no match.
    ''' </summary>
    Private ReturnIdValue As Double = -1
    Public Property ReturnId() As Double
        Get
            Return ReturnIdValue
        End Get
        Set(ByVal value As Double)
            ReturnIdValue = value
        End Set
    End Property

    Private ReturnCodeValue As String = ""
    Public Property ReturnCode() As String
        Get
            Return ReturnCodeValue
        End Get
        Set(ByVal value As String)
            ReturnCodeValue = value
        End Set
    End Property

    Private ReturnDescValue As String = ""
    Public Property ReturnDesc() As String
        Get
            Return ReturnDescValue
        End Get
        Set(ByVal value As String)
            ReturnDescValue = value
        End Set
    End Property

    Private OrderByModeValue As OrderByClause = OrderByClause.Asc
    Public Property OrderByMode() As OrderByClause
        Get
            Return OrderByModeValue
        End Get
        Set(ByVal value As OrderByClause)
            OrderByModeValue = value
        End Set
    End Property

    Private TextCodeValue As String
    ''' <summary>
    ''' The getter reads the text box directly, so it reflects whatever the user typed, not only
    ''' what was last assigned here.
    ''' </summary>
    Public Property TextCode() As String
        Get
            Return txtCode.Text
        End Get
        Set(ByVal value As String)
            TextCodeValue = value
            txtCode.Text = TextCodeValue
        End Set
    End Property

    Private IDValue As Double = -1
    ''' <summary>
    ''' Setting this property is the programmatic way to select a row. Setting the backing field
    ''' alone through the clear button does not trigger a lookup.
    ''' </summary>
    Public Property [ID]() As Double
        Get
            Return IDValue
        End Get
        Set(ByVal value As Double)
            IDValue = value
            ' Any value above -1 is treated as a real key and is looked up. For example, ID = 25
            ' runs SearchId(25), and -1 or lower clears everything.
            If IDValue > -1 Then
                SearchId(IDValue)
            Else
                ReturnId = -1
                ' Emptying the code box fires TextChanged when the box was not already empty, so
                ' SearchCode also runs and raises selectedID_Changed.
                TextCode = ""
                txtCode.Text = ""
                txtDesc.Text = ""
                ReturnCode = ""
                ReturnDesc = ""
            End If
        End Set
    End Property

    Private LostFocusAfterSelectValue As Boolean = True
    Public Property LostFocusAfterSelect() As Boolean
        Get
            Return LostFocusAfterSelectValue
        End Get
        Set(ByVal value As Boolean)
            LostFocusAfterSelectValue = value
        End Set
    End Property

    Private FieldCodeCaptionValue As String = "کد"
    Public Property FieldCodeCaption() As String
        Get
            Return FieldCodeCaptionValue
        End Get
        Set(ByVal value As String)
            FieldCodeCaptionValue = value
        End Set
    End Property

    Private FieldDescCaptionValue As String = "نام"
    Public Property FieldDescCaption() As String
        Get
            Return FieldDescCaptionValue
        End Get
        Set(ByVal value As String)
            FieldDescCaptionValue = value
        End Set
    End Property

    Private ButtonEnabled_ As Boolean = True
    Public Property ButtonEnabled() As Boolean
        Get
            Return ButtonEnabled_
        End Get
        Set(ByVal value As Boolean)
            ButtonEnabled_ = value
            btnClear.Enabled = ButtonEnabled_
            btnSelect.Enabled = ButtonEnabled_
            ' Besides the two buttons, this also switches tab stop and the code box. The code box
            ' therefore follows whichever of ButtonEnabled and txtCodeEnabled was set last.
            Me.TabStop = value
            txtCode.Enabled = value
            btnClear.Refresh()
            btnSelect.Refresh()
            Me.Refresh()
        End Set
    End Property

    Private txtCodeEnabled_ As Boolean = True
    Public Property txtCodeEnabled() As Boolean
        Get
            Return txtCodeEnabled_
        End Get
        Set(ByVal value As Boolean)
            txtCodeEnabled_ = value
            txtCode.Enabled = txtCodeEnabled_
            txtCode.Refresh()
            Me.Refresh()
        End Set
    End Property

#End Region

#Region "Delegate & Event"

    ''' <summary>
    ''' Raised by SearchCode after every code lookup, whether or not a row matched. Handlers should
    ''' read ReturnId to see the result.
    ''' </summary>
    Public Event selectedID_Changed()

#End Region

#Region "Event Function"

    ''' <summary>
    ''' Emptying txtCode fires TextChanged first, which runs SearchCode with an empty pattern. The
    ''' resets that follow then force the selection back to -1 and empty values, whatever that
    ''' search found.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtCode.Text = ""
        IDValue = -1
        ReturnDescValue = ""
        ReturnCodeValue = ""
        ReturnIdValue = -1
    End Sub

    ''' <summary>
    ''' Every keystroke or assignment that changes the code box runs a database query.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        SearchCode()
    End Sub

    ''' <summary>
    ''' Opens a modal picker configured with this control's settings, then disposes it once its
    ''' result has been read.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        Dim ForienKeySelectorForm_ As New FrmForienKeySelector

        With ForienKeySelectorForm_
            .ConnectionString = ConnectionStringValue
            .TableName = TableNameValue
            .FieldCode = FieldCodeValue
            .FieldDesc = FieldDescValue
            .FieldId = FieldIdValue
            .OrderByField = OrderByFieldValue
            .WhereClause = WhereClauseValue
            .OrderByMode = OrderByModeValue
            .FieldCodeCaption = FieldCodeCaptionValue
            .FieldDescCaption = FieldDescCaptionValue
            .ShowDialog()

            ' Results are copied only when the dialog returns OK, so Cancel leaves the current
            ' selection untouched.
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ReturnIdValue = .ReturnId
                ReturnCodeValue = .ReturnCode
                ReturnDescValue = .ReturnDesc
                ' This assignment fires TextChanged, so SearchCode re-queries by the returned code
                ' and raises selectedID_Changed. It runs before txtDesc is set to the dialog's
                ' description.
                txtCode.Text = ReturnCodeValue
                txtDesc.Text = ReturnDescValue

                ' The flag is tested here and in txtCode_KeyDown.
                If LostFocusAfterSelectValue Then txtCode.Focus()
            End If
        End With
        ForienKeySelectorForm_.Dispose()
    End Sub

    Private Sub txtCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                If LostFocusAfterSelectValue Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    ' Enter is swallowed and turned into a Tab, so focus moves to the next control
                    ' in tab order.
                    SendKeys.Send("{TAB}")
                End If
            Case Else

        End Select
    End Sub

#End Region

#Region "Fill from"

    Private Sub SearchCode()
        ' Single quotes are stripped because the text is embedded inside the N'...' literal below.
        ' Changing the text here fires TextChanged again, so SearchCode re-enters once with the
        ' stripped value.
        txtCode.Text = Replace(txtCode.Text, "'", "")
        Dim SearchTxt As String = ""
        SearchTxt = txtCode.Text
        Dim Query_ As String = ""

        Query_ = Query_ & "SELECT " & vbCrLf
        Query_ = Query_ & FieldIdValue & "  , " & vbCrLf
        Query_ = Query_ & FieldCodeValue & " , " & vbCrLf
        Query_ = Query_ & FieldDescValue & " " & vbCrLf
        Query_ = Query_ & "FROM " & TableNameValue & " " & vbCrLf
        ' LIKE with no added wildcards matches the typed text as a pattern. For example, "12"
        ' matches a code of 12, while a typed % or _ widens the match.
        Query_ = Query_ & "WHERE " & FieldCodeValue & " LIKE N'" & SearchTxt & "' " & vbCrLf


        ' The extra filter is appended verbatim with AND and must be a valid SQL condition on the
        ' same table.
        If WhereClauseValue.Trim <> String.Empty Then
            Query_ = Query_ & "AND " & WhereClauseValue & " " & vbCrLf
        End If

        ' When no sort column is set, no ORDER BY is added, so which row comes first is left to
        ' the database.
        If OrderByFieldValue.Trim <> String.Empty Then
            Query_ = Query_ & "ORDER BY " & OrderByFieldValue & " "
            Select Case OrderByModeValue
                Case ucFKSelector.OrderByClause.Asc
                    Query_ = Query_ & "ASC " & vbCrLf
                Case ucFKSelector.OrderByClause.Desc
                    Query_ = Query_ & "DESC " & vbCrLf
            End Select
        End If
        Query_ = Query_ & " " & vbCrLf

        Dim TmpDT As New DataTable
        TmpDT = WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ReturnDataset(ConnectionStringValue, Query_, TableNameValue).Tables(0)

        ' Only the first returned row is used. With a wildcard pattern, the row written back into
        ' the box may differ from what was typed.
        If TmpDT.Rows.Count > 0 Then
            txtCode.Text = TmpDT.Rows(0).Item(FieldCodeValue).ToString()
            txtDesc.Text = TmpDT.Rows(0).Item(FieldDescValue).ToString()
            ReturnCodeValue = txtCode.Text
            ReturnDescValue = txtDesc.Text
            ' A NULL ID column is mapped to -1, the same value used when nothing matched.
            ReturnIdValue = If(IsDBNull(TmpDT.Rows(0).Item(FieldIdValue)), -1, CDbl(TmpDT.Rows(0).Item(FieldIdValue)))
            RaiseEvent selectedID_Changed()
        Else
            txtDesc.Text = ""
            ReturnCodeValue = txtCode.Text
            ReturnDescValue = txtDesc.Text
            ReturnIdValue = -1
            RaiseEvent selectedID_Changed()
        End If

        TmpDT = Nothing
    End Sub

    ''' <summary>
    ''' Same query shape as SearchCode, but it matches the ID column exactly and raises no event
    ''' itself.
    ''' </summary>
    Private Sub SearchId(ByVal Id_ As Double)
        Dim Query_ As String = ""

        Query_ = Query_ & "SELECT " & vbCrLf
        Query_ = Query_ & FieldIdValue & "  , " & vbCrLf
        Query_ = Query_ & FieldCodeValue & " , " & vbCrLf
        Query_ = Query_ & FieldDescValue & " " & vbCrLf
        Query_ = Query_ & "FROM " & TableNameValue & " " & vbCrLf
        Query_ = Query_ & "WHERE " & FieldIdValue & " = " & Id_ & " " & vbCrLf


        If WhereClauseValue.Trim <> String.Empty Then
            Query_ = Query_ & "AND " & WhereClauseValue & " " & vbCrLf
        End If

        If OrderByFieldValue.Trim <> String.Empty Then
            Query_ = Query_ & "ORDER BY " & OrderByFieldValue & " "
            Select Case OrderByModeValue
                Case ucFKSelector.OrderByClause.Asc
                    Query_ = Query_ & "ASC " & vbCrLf
                Case ucFKSelector.OrderByClause.Desc
                    Query_ = Query_ & "DESC " & vbCrLf
            End Select
        End If
        Query_ = Query_ & " " & vbCrLf

        Dim TmpDT As New DataTable
        TmpDT = WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ReturnDataset(ConnectionStringValue, Query_, TableNameValue).Tables(0)
        If TmpDT.Rows.Count > 0 Then
            ' If this changes the code box, TextChanged runs SearchCode before the next lines.
            ' That raises selectedID_Changed with the code lookup's values, which the following
            ' assignments then overwrite.
            txtCode.Text = TmpDT.Rows(0).Item(FieldCodeValue).ToString()
            txtDesc.Text = TmpDT.Rows(0).Item(FieldDescValue).ToString()
            ReturnCodeValue = txtCode.Text
            ReturnDescValue = txtDesc.Text
            ' The cell value is assigned to the Double field as is.
            ReturnIdValue = TmpDT.Rows(0).Item(FieldIdValue)
        Else
            txtDesc.Text = ""
            ReturnCodeValue = txtCode.Text
            ReturnDescValue = txtDesc.Text
            ReturnIdValue = -1
        End If

        TmpDT = Nothing
    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case Skin.DefaultSkin.ActiveSkinName
            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                btnSelect.Text = ""
                btnSelect.Image = My.Resources.ChortkehSkin__FK_Find
                btnClear.Image = My.Resources.ChortkehSkin_FK_Clear
        End Select
    End Sub
End Class
