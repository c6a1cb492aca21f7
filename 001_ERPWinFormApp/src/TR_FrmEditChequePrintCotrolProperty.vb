' Edits how one cheque print control is laid out and drawn. On load, SHOW_INFO_ copies
' Control_Props_ into the inputs. After that, each input change runs SaveData, which writes every
' input back into Control_Props_ through UPDATE_ and asks a visible pattern form to refresh.
' IsSavingData_ stays False until loading ends, so the change events raised while the inputs are
' filled write nothing. Callers set Control_Props_ and CalledForm_ before the form loads, because
' load reads them.
Imports System.Math
Imports System.Convert
Public Class TR_FrmEditChequePrintCotrolProperty

    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is a visible TR_FrmEditChequePrintPattern, each successful save calls its
    ''' Set_SelectedObject_Properties so it shows the edits. Nothing or any other form type is
    ''' skipped.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' SHOW_INFO_ reads it at load and UPDATE_ writes it on each save. Its RowName decides whether
    ''' txtText gets thousand-separator formatting.
    ''' </summary>
    Public Control_Props_ As ERP_WinFormApp.ChequePrintControls = New ERP_WinFormApp.ChequePrintControls
    ''' <summary>
    ''' Stays False until FormLoadEvents finishes, so the TextChanged, ValueChanged and similar
    ''' events fired while SHOW_INFO_ fills the inputs do not save half-loaded values.
    ''' </summary>
    Private IsSavingData_ As Boolean = False

    ''' <summary>
    ''' Holds the current font. UPDATE_ reads the font from here, because txtFont only shows a
    ''' readable summary of it.
    ''' </summary>
    Private FontDialog_ As FontDialog = New FontDialog

#Region "FUNCTION_..."

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Closing runs one more save before settings are stored. A close started by SaveData(True)
    ''' comes through here as well, so that path updates Control_Props_ twice.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveData(False)
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The shortcuts call PerformClick, so a key runs the same handler as its button. A form-level
    ''' KeyDown only sees keys typed in child controls when KeyPreview is on.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
                                                    txtName.KeyDown, _
                                                    txtFont.KeyDown, _
                                                    txtText.KeyDown, _
                                                    txtTextSuffix.KeyDown, _
                                                    txtTextPrifix.KeyDown

        ' Enter is marked handled and its key press suppressed, so the text box gets no beep or
        ' newline. Sending Tab then moves focus to the next control in tab order.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                      txtText.TextChanged

        'CHANGE TEXT THOUSAND SEPARATOR
        Select Case Control_Props_.RowName.ToUpper()
            ' RowName is upper-cased, so matching ignores case. Numeric text is shown with
            ' grouping and no decimals, so "1234567" becomes "1,234,567" and "1234.6" becomes
            ' "1,235".
            Case "Price".ToUpper, "PricePerferazh".ToUpper
                ' sender is typed Object, so Text, Focused and Select are resolved at run time.
                If IsNumeric(sender.Text) Then
                    sender.Text = CDec(sender.Text).ToString("#,##0")
                    ' Replacing the text moves the caret, so it is put back at the end while
                    ' typing. The Focused check leaves programmatic loads alone.
                    If sender.Focused = True Then sender.Select(sender.Text.Length, 0)
                End If
        End Select

        ' Saving on every keystroke keeps the pattern form in step while the user types.
        SaveData(False)
    End Sub

    Private Sub txtTextPrifix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                      txtTextPrifix.TextChanged, _
                                                      txtTextSuffix.TextChanged
        SaveData(False)
    End Sub

    Private Sub txtText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                            txtText.LostFocus, _
                                                            txtText.LostFocus, _
                                                            txtTextPrifix.LostFocus, _
                                                            txtTextSuffix.LostFocus, _
                                                            nudLeft.LostFocus, _
                                                            nudTop.LostFocus, _
                                                            nudWidth.LostFocus, _
                                                            nudHeight.LostFocus
        ' Leaving any of these inputs saves again.
        SaveData(False)
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        If FontDialog_.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the name and size are shown. The full Font object, style included, stays in
            ' FontDialog_ for UPDATE_.
            txtFont.Text = "Font Name = " & FontDialog_.Font.Name & " ; Size = " & FontDialog_.Font.Size.ToString
            SaveData(False)
        End If
    End Sub

    Private Sub cpForeColor_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                cpForeColor.SelectedColorChanged, _
                                                cpBackColor.SelectedColorChanged
        SaveData(False)
    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                        chkEnabled.CheckedChanged, _
                                                        chkVisible.CheckedChanged
        SaveData(False)
    End Sub

    Private Sub cboRightToLeft_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                cboRightToLeft.SelectedIndexChanged, _
                                                cboTextAlign.SelectedIndexChanged
        SaveData(False)
    End Sub

    Private Sub nudLeft_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudHeight.ValueChanged, nudLeft.ValueChanged, nudTop.ValueChanged, nudWidth.ValueChanged
        SaveData(False)
    End Sub

    ''' <summary>
    ''' Each save passes the load gate, validation and UPDATE_ in that order. Then it either closes
    ''' or clears, and finally refreshes the caller. A failed step stops everything after it.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not IsSavingData_ Then Exit Sub 'Exit if the form is not completely loaded

        If Not Validating_() Then Exit Sub
        If Not UPDATE_() Then Exit Sub

        ' Me.Close raises FormClosing, which calls this method again with False.
        If IsCloseAfterSave_ Then Me.Close() Else CLEAR_DATA_()

        If Not IsNothing(Me.CalledForm_) AndAlso TypeOf Me.CalledForm_ Is TR_FrmEditChequePrintPattern Then
            Dim F_ As TR_FrmEditChequePrintPattern = Me.CalledForm_
            If F_.Visible = True Then F_.Set_SelectedObject_Properties()
        End If
    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Copies every input into Control_Props_ in one pass. It returns True only if every assignment
    ''' finishes without an exception.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim Ret_Value = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            With Control_Props_
                .Control_Font = FontDialog_.Font
                .Control_Text = txtText.Text
                .Control_TextPrifix = txtTextPrifix.Text
                .Control_TextSuffix = txtTextSuffix.Text
                ' NumericUpDown values are Decimal. Convert.ToInt32 rounds half to even, so 10.5
                ' gives 10 and 11.5 gives 12.
                .Control_Location = New Point(Convert.ToInt32(nudLeft.Value), Convert.ToInt32(nudTop.Value))
                .Control_Size = New Size(Convert.ToInt32(nudWidth.Value), Convert.ToInt32(nudHeight.Value))

                ' Index 0 means Yes and index 1 means No. With nothing selected (index -1) the
                ' stored value is left unchanged.
                Select Case cboRightToLeft.SelectedIndex
                    Case 0 : Control_Props_.Control_RightToLeft = Windows.Forms.RightToLeft.Yes
                    Case 1 : Control_Props_.Control_RightToLeft = Windows.Forms.RightToLeft.No
                End Select

                ' The nine items follow the 3x3 grid row by row, so index = row*3 + column. For
                ' example, MiddleRight is 1*3+2 = 5. This order must match the combo items and the
                ' mapping in SHOW_INFO_.
                Select Case cboTextAlign.SelectedIndex
                    Case 0 : Control_Props_.Control_TextAlign = ContentAlignment.TopLeft
                    Case 1 : Control_Props_.Control_TextAlign = ContentAlignment.TopCenter
                    Case 2 : Control_Props_.Control_TextAlign = ContentAlignment.TopRight

                    Case 3 : Control_Props_.Control_TextAlign = ContentAlignment.MiddleLeft
                    Case 4 : Control_Props_.Control_TextAlign = ContentAlignment.MiddleCenter
                    Case 5 : Control_Props_.Control_TextAlign = ContentAlignment.MiddleRight

                    Case 6 : Control_Props_.Control_TextAlign = ContentAlignment.BottomLeft
                    Case 7 : Control_Props_.Control_TextAlign = ContentAlignment.BottomCenter
                    Case 8 : Control_Props_.Control_TextAlign = ContentAlignment.BottomRight
                End Select

                Control_Props_.Control_ForeColor = cpForeColor.SelectedColor
                Control_Props_.Control_BackColor = cpBackColor.SelectedColor
                Control_Props_.Control_Enabled = chkEnabled.Checked
                Control_Props_.Control_Visible = chkVisible.Checked

                Ret_Value = True
            End With

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' The catch block records the exception. The error set is cleared above, so only this
        ' save's error is shown.
        If Not Ret_Value Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return Ret_Value
    End Function

    ''' <summary>
    ''' Does the reverse of UPDATE_ and fills each input from Control_Props_.
    ''' </summary>
    Private Sub SHOW_INFO_()
        With Control_Props_
            txtName.Text = .Caption
            FontDialog_.Font = .Control_Font
            txtFont.Text = "Font Name = " & FontDialog_.Font.Name & " ; Size = " & FontDialog_.Font.Size.ToString
            txtText.Text = .Control_Text
            txtTextPrifix.Text = .Control_TextPrifix
            txtTextSuffix.Text = .Control_TextSuffix

            ' Setting a NumericUpDown Value outside its Minimum and Maximum throws
            ' ArgumentOutOfRangeException, so stored coordinates must fit the control ranges.
            nudLeft.Value = .Control_Location.X
            nudTop.Value = .Control_Location.Y
            nudWidth.Value = .Control_Size.Width
            nudHeight.Value = .Control_Size.Height

            ' Any value other than No, Inherit included, selects index 0. The next save then
            ' stores it as Yes.
            If .Control_RightToLeft = Windows.Forms.RightToLeft.No Then
                cboRightToLeft.SelectedIndex = 1
            Else
                cboRightToLeft.SelectedIndex = 0
            End If

            ' An alignment not listed here leaves the combo selection as it was.
            Select Case .Control_TextAlign
                Case ContentAlignment.TopLeft : cboTextAlign.SelectedIndex = 0
                Case ContentAlignment.TopCenter : cboTextAlign.SelectedIndex = 1
                Case ContentAlignment.TopRight : cboTextAlign.SelectedIndex = 2

                Case ContentAlignment.MiddleLeft : cboTextAlign.SelectedIndex = 3
                Case ContentAlignment.MiddleCenter : cboTextAlign.SelectedIndex = 4
                Case ContentAlignment.MiddleRight : cboTextAlign.SelectedIndex = 5

                Case ContentAlignment.BottomLeft : cboTextAlign.SelectedIndex = 6
                Case ContentAlignment.BottomCenter : cboTextAlign.SelectedIndex = 7
                Case ContentAlignment.BottomRight : cboTextAlign.SelectedIndex = 8
            End Select

            cpForeColor.SelectedColor = .Control_ForeColor
            cpBackColor.SelectedColor = .Control_BackColor
            chkEnabled.Checked = .Control_Enabled
            chkVisible.Checked = .Control_Visible

        End With
    End Sub

    ''' <summary>
    ''' The order matters. Limits and combo items come first, then the stored values are shown, and
    ''' saving is switched on last.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtText.MaxLength = 500
        txtTextPrifix.MaxLength = 200
        txtTextSuffix.MaxLength = 200

        Fill_Combo()

        SHOW_INFO_()
        ' The form's size after loading becomes its minimum, so it cannot shrink below it.
        MinimumSize = Size

        SetUserAccess()
        LoadSettings()

        ' From here on, input changes save into Control_Props_.
        IsSavingData_ = True
    End Sub

    Private Sub CLEAR_DATA_()
    End Sub

    Private Sub Fill_Combo()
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

#End Region

End Class
