' Dialog for adding or editing one report entry, made of a name and a description, stored through
' Cls_WelmeviaUcSelectOtherReports. Before showing it, the caller sets ConnectionString and
' UniqName, and for editing also EditMode_ and dblRecordRowID. On load, edit mode fetches the
' existing row into the text boxes. The buttons and the F2 and F3 keys all go through Save_Data,
' which validates the input and then either inserts or updates. Escape, the Exit button and a
' successful save-and-close all end in Close, which disposes the form.
Imports WelmeviaLibrary

Public Class FrmTblFastReportsNewEdit

#Region "Public Properties"

    Private ConnectionStringValue As String

    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal Value As String)
            ConnectionStringValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Only INSERT_Record passes UniqName; an update is keyed by the row ID alone.
    ''' </summary>
    Private UniqNameValue As String

    Public Property UniqName() As String
        Get
            Return UniqNameValue
        End Get
        Set(ByVal Value As String)
            UniqNameValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Key of the record being edited, passed to both Search_RowID and UPDATE. It is read only when
    ''' EditMode_ is True and must be set before Load.
    ''' </summary>
    Public dblRecordRowID As Double
    ''' <summary>
    ''' Read at Load to pick the title, populate the fields and disable save-and-new, and read on
    ''' every save to choose insert or update. Changing it after Load will not update the title or
    ''' the fields.
    ''' </summary>
    Public EditMode_ As Boolean = False
#End Region

    Public Sub New()
        InitializeComponent()

        ' The default skin keeps the Office2007 styles set in the designer. Only the Chortkeh skin
        ' overrides them.
        Select Case Skin.DefaultSkin.ActiveSkinName
            Case Skin.DefaultSkin.SkinName.DefaultSkin

            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX14.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnSaveAndClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnSaveAndNew.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        End Select
    End Sub

    Private Sub This_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub This_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        btnExit.Focus()
        ' The form disposes itself once closed, so the same instance cannot be shown again.
        Dispose()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Keyboard shortcuts reuse the button Click handlers, so keyed saves follow the same
        ' validation and messages as mouse clicks.
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.Focus()
                Me.Close()

            Case Keys.F2
                btnSaveAndNew.Focus()
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                btnSaveAndClose.Focus()
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' Save_Data returns False only when validation fails, so the confirmation and Close happen
        ' only after an insert or update call.
        If Save_Data() = True Then
            Msg.Info("اطلاعات با موفقیت ثبت شد")
            Me.Close()
        End If
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        If Save_Data() = True Then
            Msg.Info("اطلاعات با موفقیت ثبت شد")
            PrepareForNewRecord()
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub txtdes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDes.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            ' Enter moves to the next control instead of being handled by the text box itself.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#Region "Functions & Sub"

    ''' <summary>
    ''' Returns True as soon as the insert or update call returns; any exception from those calls
    ''' propagates to the click handler.
    ''' </summary>
    Private Function Save_Data() As Boolean
        If Validating_InputData() = False Then Return False

        Select Case EditMode_
            Case False
                INSERT_Record()

            Case True
                UPDATE_Record()
        End Select

        Return True
    End Function

    Private Sub INSERT_Record()
        Cls_WelmeviaUcSelectOtherReports.INSERT(ConnectionStringValue, UniqNameValue, txtRowName.Text.Trim, txtDes.Text.Trim)
    End Sub

    Private Sub UPDATE_Record()
        Cls_WelmeviaUcSelectOtherReports.UPDATE(ConnectionStringValue, dblRecordRowID, txtRowName.Text.Trim, txtDes.Text.Trim)
    End Sub

    ''' <summary>
    ''' Only the name is required; an all-blank name counts as empty because it is trimmed first.
    ''' The description may be empty.
    ''' </summary>
    Private Function Validating_InputData() As Boolean
        If txtRowName.Text.Trim = "" Then
            txtRowName.Focus()
            Msg.Err("نام گزارش صحیح نیست", "خطا")
            Return False
        End If

        Return True
    End Function

    Private Sub FormLoadEvents()
        Fill_ComboBoxes()

        Select Case EditMode_
            Case False
                Me.Text = "افزودن گزارش"

            Case True
                Me.Text = "ویرایش گزارش"
                btnSaveAndNew.Enabled = False
                Show_SelectedRecordINFO()
        End Select
    End Sub

    ''' <summary>
    ''' Only the first row of the first returned table is used; if no row matches, both fields stay
    ''' blank.
    ''' </summary>
    Private Sub Show_SelectedRecordINFO()
        Dim dt As New DataTable

        dt = Cls_WelmeviaUcSelectOtherReports.Search_RowID(ConnectionStringValue, dblRecordRowID).Tables(0)

        If dt.Rows.Count > 0 Then
            With dt
                txtRowName.Text = .Rows(0).Item("RowName").ToString
                txtDes.Text = .Rows(0).Item("Des").ToString
            End With
        End If

        dt = Nothing
    End Sub

    ''' <summary>
    ''' Called on each load but does nothing.
    ''' </summary>
    Private Sub Fill_ComboBoxes()

    End Sub

    ''' <summary>
    ''' EditMode_ is left False, so the next save inserts another record under the same UniqName.
    ''' </summary>
    Private Sub PrepareForNewRecord()
        txtRowName.Text = ""
        txtDes.Text = ""

        txtRowName.Focus()
    End Sub

#End Region

End Class
