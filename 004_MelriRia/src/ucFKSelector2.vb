' A user control for picking one row of a database table as a foreign key: a text box shows the
' chosen description, the select button opens a selector dialog, and the clear button empties the
' selection. The query settings (table, id and description columns, extra filter and sort) sit in
' plain fields. They are either handed to the dialog or used to build a direct lookup by id when
' ID is set, so they must be assigned before either path runs. The clear button, a confirmed
' dialog and each lookup raise selectedID_Changed.
Option Explicit On
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Windows.Forms
Imports Janus.Data
Imports Janus.Windows.GridEX

<System.Drawing.ToolboxBitmap(GetType(ucFKSelector2), "uc_ForienKeySelector.bmp")> _
Public Class ucFKSelector2

    Inherits System.Windows.Forms.UserControl

    Public Enum OrderByClause
        Asc
        Desc
    End Enum

    Private TableNameValue As String = ""
    Private ConnectionStringValue As String = ""
    Private FieldDescValue As String = ""
    Private FieldIdValue As String = ""
    Private WhereClauseValue As String = ""
    Private OrderByFieldValue As String = ""
    ''' <summary>
    ''' -1 marks "nothing selected", both here and in IDValue.
    ''' </summary>
    Private ReturnIdValue As Double = -1
    Private ReturnDescValue As String = ""
    Private OrderByModeValue As OrderByClause = OrderByClause.Asc
    Private IDValue As Double = -1
    Private LostFocusAfterSelectValue As Boolean = True
    ''' <summary>
    ''' Default caption for the description column, passed to the dialog as the caption of both the
    ''' code and the description columns.
    ''' </summary>
    Private FieldDescCaptionValue As String = "نام"

    Public Property TableName() As String
        Get
            Return TableNameValue
        End Get
        Set(ByVal Value As String)
            TableNameValue = Value
        End Set
    End Property
    Public Property CurrentLanguage As Enums.Language
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal Value As String)
            ConnectionStringValue = Value
        End Set
    End Property
    Public Property FieldDesc() As String
        Get
            Return FieldDescValue
        End Get
        Set(ByVal Value As String)
            FieldDescValue = Value
        End Set
    End Property
    Public Property FieldId() As String
        Get
            Return FieldIdValue
        End Get
        Set(ByVal Value As String)
            FieldIdValue = Value
        End Set
    End Property
    Public Property WhereClause() As String
        Get
            Return WhereClauseValue
        End Get
        Set(ByVal Value As String)
            WhereClauseValue = Value
        End Set
    End Property
    Public Property OrderByField() As String
        Get
            Return OrderByFieldValue
        End Get
        Set(ByVal Value As String)
            OrderByFieldValue = Value
        End Set
    End Property
    Public Property ReturnId() As Double
        Get
            Return ReturnIdValue
        End Get
        Set(ByVal Value As Double)
            ReturnIdValue = Value
        End Set
    End Property
    Public Property ReturnDesc() As String
        Get
            Return ReturnDescValue
        End Get
        Set(ByVal Value As String)
            ReturnDescValue = Value
        End Set
    End Property
    Public Property OrderByMode() As OrderByClause
        Get
            Return OrderByModeValue
        End Get
        Set(ByVal Value As OrderByClause)
            OrderByModeValue = Value
        End Set
    End Property
    ''' <summary>
    ''' ID holds the requested id, while ReturnId holds the id the lookup or dialog actually
    ''' produced. Choosing in the dialog or clearing through btnClear does not pass through this
    ''' setter.
    ''' </summary>
    Public Property ID() As Double
        Get
            Return IDValue
        End Get
        Set(ByVal Value As Double)
            IDValue = Value
            ' Any value above -1, including 0, runs a lookup. For example, ID = 0 queries for id
            ' 0, while ID = -1 or -5 clears the text and results without raising
            ' selectedID_Changed.
            If IDValue > -1 Then
                SearchId(IDValue)
            Else
                Me.ReturnId = -1
                Me.txtDesc.Text = ""
                Me.ReturnDesc = ""
            End If
        End Set
    End Property
    Public Property LostFocusAfterSelect() As Boolean
        Get
            Return LostFocusAfterSelectValue
        End Get
        Set(ByVal Value As Boolean)
            LostFocusAfterSelectValue = Value
        End Set
    End Property
    Public Property FieldDescCaption() As String
        Get
            Return FieldDescCaptionValue
        End Get
        Set(ByVal Value As String)
            FieldDescCaptionValue = Value
        End Set
    End Property

    Private ButtonEnabled_ As Boolean = True
    Public Property ButtonEnabled() As Boolean
        Get
            Return ButtonEnabled_
        End Get
        Set(ByVal Value As Boolean)
            ButtonEnabled_ = Value
            ' Tab stop follows the button state, so a disabled control is skipped when tabbing.
            ' The refreshes repaint the new state at once.
            btnClear.Enabled = ButtonEnabled_
            btnSelect.Enabled = ButtonEnabled_
            Me.TabStop = Value

            Me.btnClear.Refresh()
            Me.btnSelect.Refresh()
            Me.Refresh()

        End Set
    End Property


    Public Event selectedID_Changed()

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.txtDesc.Text = ""
        ' Writes the backing field rather than the ID property, so no lookup is triggered by the
        ' reset.
        Me.IDValue = -1
        Me.ReturnDescValue = ""
        Me.ReturnIdValue = -1
        RaiseEvent selectedID_Changed()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Each click creates a new dialog and disposes it afterwards. The description column is
        ' passed as both the code column and the description column.
        With New FrmForienKeySelector
            .ConnectionString = Me.ConnectionStringValue
            .TableName = Me.TableNameValue
            .FieldCode = Me.FieldDescValue
            .FieldDesc = Me.FieldDescValue
            .FieldId = Me.FieldIdValue
            .OrderByField = Me.OrderByFieldValue
            .WhereClause = Me.WhereClauseValue
            .OrderByMode = Me.OrderByModeValue
            .FieldCodeCaption = Me.FieldDescCaptionValue
            .FieldDescCaption = Me.FieldDescCaptionValue
            .ShowDialog()
            ' Only OK changes the selection. A cancelled dialog leaves the previous text, id and
            ' description untouched and raises no event. IDValue is not updated here, so ID keeps
            ' its last assigned value.
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                Me.ReturnIdValue = .ReturnId
                Me.ReturnDescValue = .ReturnDesc
                Me.txtDesc.Text = Me.ReturnDescValue
                RaiseEvent selectedID_Changed()
                If LostFocusAfterSelectValue Then
                    ' Simulated Tab key moves focus to the next control after a choice.
                    SendKeys.Send("{TAB}")
                End If
            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' When LostFocusAfterSelect is true, Enter is swallowed and turned into Tab. Otherwise every
    ''' key passes through unchanged.
    ''' </summary>
    Private Sub txtDesc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If LostFocusAfterSelectValue Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    SendKeys.Send("{TAB}")
                End If
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' Builds the lookup query by string concatenation. For example, FieldId "PersonId", FieldDesc
    ''' "Name", TableName "People", id 5 and WhereClause "Active = 1" give SELECT PersonId, Name
    ''' FROM People WHERE PersonId = 5 AND Active = 1.
    ''' </summary>
    Private Sub SearchId(ByVal Id_ As Double)
        Dim tempTbl As DataTable
        Dim SqlStr As String
        SqlStr = ""

        SqlStr &= "SELECT " & vbCrLf
        SqlStr &= FieldIdValue & "  , " & vbCrLf
        SqlStr &= FieldDescValue & " " & vbCrLf
        SqlStr &= "FROM " & TableNameValue & " " & vbCrLf
        SqlStr &= "WHERE " & FieldIdValue & " = " & Id_ & " " & vbCrLf
        ' The extra filter is joined with AND, so it must be a bare condition without its own
        ' WHERE keyword.
        If WhereClauseValue.Trim <> String.Empty Then
            SqlStr &= "AND " & WhereClauseValue & " " & vbCrLf
        End If
        ' Sorting is added only when a sort column is set. The chosen mode picks ASC or DESC.
        If OrderByFieldValue.Trim <> String.Empty Then
            SqlStr &= "ORDER BY " & OrderByFieldValue & " "
            Select Case OrderByModeValue
                Case OrderByClause.Asc
                    SqlStr &= "ASC " & vbCrLf
                Case OrderByClause.Desc
                    SqlStr &= "DESC " & vbCrLf
            End Select
        End If
        SqlStr &= " " & vbCrLf

        tempTbl = New DataTable

        ' Only the first table of the returned dataset is read, and below only its first row is
        ' used.
        tempTbl = SQL_Direct.ReturnDataset(ConnectionStringValue, SqlStr, TableNameValue).Tables(0)


        If tempTbl.Rows.Count > 0 Then
            ' Reads the columns by the same names used in the SELECT, so FieldDesc and FieldId
            ' must match the column names returned.
            Me.txtDesc.Text = tempTbl.Rows(0)(FieldDescValue).ToString()
            Me.ReturnDescValue = Me.txtDesc.Text
            Me.ReturnIdValue = CType(tempTbl.Rows(0)(FieldIdValue), Double)
            RaiseEvent selectedID_Changed()
        Else
            Me.txtDesc.Text = ""
            Me.ReturnDescValue = Me.txtDesc.Text
            Me.ReturnIdValue = -1
            RaiseEvent selectedID_Changed()
        End If


    End Sub

    Public Sub New()

        InitializeComponent()

        'SuperMoshkel Halate Yeksane Kardane Rengha Dar Ghesmate Buttonha
        Select Case Skin.DefaultSkin.ActiveSkinName
            Case Skin.DefaultSkin.SkinName.DefaultSkin
                'do nothing
            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                Me.btnSelect.Text = ""
                Me.btnSelect.Image = My.Resources.ChortkehSkin__FK_Find
                Me.btnClear.Image = My.Resources.ChortkehSkin_FK_Clear
        End Select

    End Sub

End Class
