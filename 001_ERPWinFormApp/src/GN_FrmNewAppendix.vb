' Dialog for attaching a file to a record, or for editing or viewing an existing attachment's
' description. On load the mode in FormMode_ picks the title, which buttons stay enabled and
' whether the stored description is loaded through SHOW_INFO_. Picking a file reads its bytes into
' FileBuffer_, and SaveData then validates, runs INSERT_ or UPDATE_ in its own transaction, and
' either closes or clears the form. When the form was opened from a GN_FrmSelectAppendix, that
' form's grid is refreshed after every successful save. The public fields must be set by the
' caller before the form is shown.
Imports System.IO

Public Class GN_FrmNewAppendix
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.ForInsert
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    Public GN_Fix_AppendixType_ID_ As ERP_Common.Enums.GN_Fix_AppendixType
    Public DocumentID_ As Long = -1
    ''' <summary>
    ''' Holds the bytes of the last picked file; it is sent to the database on insert, and on update
    ''' only when a path is shown.
    ''' </summary>
    Dim FileBuffer_ As Byte()

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        Me.SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        Me.SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcut keys: Esc exits, F2 saves and clears for a new entry, F3 saves and closes;
    ''' PerformClick does nothing on disabled buttons, so view mode blocks the save keys.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtFilePath.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Swallowing the key and sending Tab makes Enter move focus to the next control
                ' instead of typing into the box.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select

    End Sub

    Private Sub btnSelectFilePath_Click(sender As Object, e As System.EventArgs) Handles btnSelectFilePath.Click
        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog
        With OpenFileDialog1
            .ShowDialog()
            ' A cancelled dialog leaves FileName empty, so nothing is read and the previous path
            ' and buffer stay as they were.
            If .FileName.Trim.Length > 0 Then
                Me.txtFilePath.Text = .FileName
                Try
                    Using fs As New FileStream(Me.txtFilePath.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' The buffer is sized to the file length, e.g. a 2048-byte file gives indices
                    ' 0 to 2047.
                    ReDim FileBuffer_(CInt(fs.Length) - 1)
                    fs.Read(FileBuffer_, 0, CInt(fs.Length))
                    fs.Close()
                    End Using
                Catch ex As Exception
                    ' On a read failure the path is blanked, so an insert is refused by
                    ' Validating_ until another file is picked.
                    Me.txtFilePath.Text = ""
                    WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
                End Try
                Me.txtRowDesc.Focus()
            End If
        End With

    End Sub

    Private Sub btnRemoveFilePath_Click(sender As Object, e As System.EventArgs) Handles btnRemoveFilePath.Click
        Me.txtFilePath.Text = ""
    End Sub

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Return

        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.ForInsert
                If Not INSERT_() Then Return
            Case ERP_Common.Enums.FrmNewEditModes.ForUpdate
                If Not UPDATE_() Then Return
        End Select

        ' Closing comes before the grid refresh below, so the calling form is refreshed even when
        ' this one is gone.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(Me.CalledForm_) AndAlso TypeOf (Me.CalledForm_) Is GN_FrmSelectAppendix Then
            Dim frm As GN_FrmSelectAppendix = CType(Me.CalledForm_, GN_FrmSelectAppendix)
            If frm.Visible Then
                frm.Fill_Grid()
                If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.ForUpdate Then
                    ' In edit mode the edited row is located again by its RowID after Fill_Grid
                    ' reloads the grid.
                    frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                End If
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean

        ' The description is trimmed and collapsed before saving, so INSERT_ and UPDATE_ get the
        ' cleaned text.
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.ForInsert
                If Not General.GN_Validation.CanInsert(True) Then Return False
            Case ERP_Common.Enums.FrmNewEditModes.ForUpdate
                If Not General.GN_Validation.CanEdit(True) Then Return False
        End Select

        ' Only inserts require a file; an update may change just the description.
        If Me.txtFilePath.Text.Trim.Trim = "" And Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.ForInsert Then
            WelmeviaLibrary.Msg.Err("فایلی انتخاب نشده است", "خطا")
            Me.btnSelectFilePath.Focus()
            Return False
        End If

        Return True

    End Function

    Private Function INSERT_() As Boolean
        Dim TF As Boolean = False
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Try
            cn.Open()
            tr = cn.BeginTransaction()
            ' The data-layer object is given the open transaction so its insert takes part in the
            ' commit or rollback below.
            Dim ClassObject_ As New ERP_DatabaseLayer.General.GN_Appendix(tr, cn)

            ' The stored extension comes from the path text, e.g. a path ending in report.pdf
            ' gives ".pdf".
            If ClassObject_.Insert_(Me.GN_Fix_AppendixType_ID_, Me.DocumentID_, Me.FileBuffer_, Me.txtRowDesc.Text.Trim, Path.GetExtension(Me.txtFilePath.Text)) Then
                tr.Commit()
                TF = True
            Else
                tr.Rollback()
                TF = False
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
        Return TF
    End Function

    ''' <summary>
    ''' Updates the description and, when a path is present, the file bytes, as one transaction that
    ''' is committed only if every step succeeded.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim TF As Boolean = False
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TF_IN_PROCESS As Boolean = False

        Dim tr As SqlClient.SqlTransaction = Nothing
        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim ClassObject_ As New ERP_DatabaseLayer.General.GN_Appendix(tr, cn)

            If ClassObject_.Update_(Me.RowID_, Me.txtRowDesc.Text) Then
                TF_IN_PROCESS = True
            Else
                TF_IN_PROCESS = False
                ' Exit Try jumps straight to Finally, where a false TF_IN_PROCESS rolls back the
                ' description change.
                Exit Try
            End If

            ' With an empty path the stored file is left untouched.
            If Me.txtFilePath.Text.Length > 0 Then
                If ClassObject_.Update_BinaryData(Me.RowID_, FileBuffer_, Path.GetExtension(Me.txtFilePath.Text)) Then
                    TF_IN_PROCESS = True
                Else
                    TF_IN_PROCESS = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            TF_IN_PROCESS = False
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            ' Commit or rollback is decided here once, covering success, a failed step and an
            ' exception alike.
            If TF_IN_PROCESS Then
                tr.Commit()
                TF = True
            Else
                If tr IsNot Nothing Then tr.Rollback()
                TF = False
            End If
            cn.Close()
            tr = Nothing
            cn = Nothing
        End Try
        Return TF
    End Function

    Private Sub SHOW_INFO_()
        Dim ClassObject_ As New ERP_DatabaseLayer.General.GN_Appendix
        Dim TB As New DataTable

        ' Only the description is read back; the file path box stays empty, so an update keeps the
        ' stored file unless a new one is picked.
        TB = ClassObject_.Select_By_RowID(Me.RowID_)
        If TB.Rows.Count > 0 Then
            With TB.Rows(0)
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(.Item("RowDesc"), "")
            End With
        End If

        TB = Nothing
        ClassObject_ = Nothing
    End Sub

    Private Sub FormLoadEvents()
        Me.txtRowDesc.MaxLength = 500

        Me.LoadSettings()

        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.ForInsert
                Me.Text = "افزودن ضمیمه جدید"
            Case ERP_Common.Enums.FrmNewEditModes.ForUpdate
                ' Save-and-new is disabled because the form is tied to one existing RowID_.
                Me.Text = "ویرایش ضمیه"
                Me.btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.ForShow
                Me.Text = "مشاهده ضمیمه"

                ' View mode disables every save and file button and makes the description
                ' read-only.
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.btnSelectFilePath.Enabled = False
                Me.btnRemoveFilePath.Enabled = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info
                SHOW_INFO_()
        End Select

        ' The size reached after loading becomes the floor, so the user can enlarge the window but
        ' not shrink it below that.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
    End Sub

    Private Sub CLEAR_DATA_()
        ' FileBuffer_ is not cleared, but the empty path makes the next insert require a new file
        ' selection.
        Me.txtFilePath.Text = ""
        Me.txtRowDesc.Text = ""
        Me.btnSelectFilePath.Focus()
    End Sub

    Private Sub LoadSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
