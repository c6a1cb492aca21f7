' Edits one cheque print pattern, the record keyed by RowID_. SHOW_INFO_ loads the page settings,
' the background image and the pattern's printed fields. Each field goes into ChequePrintControls_
' and is drawn as a bordered Label on Panel_Design, with a ResizeableControl attached. Before the
' properties dialog opens, and again before saving, Control_Properties_To_Objects copies each
' label's current position and size back into the array. UPDATE_ then writes the pattern, the
' image and every field in one SQL transaction. ChequePrintControls_, the items of cboObjects and
' rc share indexes, and SelectedObject_ follows the combo's selection.
Imports ERP_Common.PublicVariables
Imports ERP_Common.EN
Imports WelmeviaLibrary
Public Class TR_FrmEditChequePrintPattern
#Region "Declare"
    ''' <summary>
    ''' Key of the pattern being edited, set by the caller before Load. SHOW_INFO_ reads with it,
    ''' UPDATE_ writes to it, Validating_ passes it to the uniqueness check, and SaveData uses it to
    ''' find the saved row again in the calling grid.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only used after a save: if it is a TR_FrmSelectChequePrintPattern that is still visible, its
    ''' grid is refilled.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    Private ChequePrintControls_() As ChequePrintControls
    ''' <summary>
    ''' Holds the ResizeableControl created for each label, at the same index as the label's entry
    ''' in ChequePrintControls_.
    ''' </summary>
    Private rc() As ResizeableControl
    ''' <summary>
    ''' The label whose Name matches the RowName of the entry selected in cboObjects.
    ''' Set_SelectedObject_Properties writes into it.
    ''' </summary>
    Public SelectedObject_ As Label = Nothing
#End Region
#Region "Button Click Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region
#Region "Form Events"
    ''' <summary>
    ''' Turns ruler mouse tracking off before the form goes away, mirroring FormLoadEvents, which
    ''' turned it on.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RulerControl1.MouseTrackingOn = False
        RulerControl2.MouseTrackingOn = False
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick so the same handlers run as for a mouse click. While a
    ''' child control has focus, keys reach this handler only if KeyPreview is set.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
#End Region
#Region "TexBoxes Events"
    ''' <summary>
    ''' Enter acts like Tab. Handled and SuppressKeyPress keep the Enter key itself from reaching
    ''' the textbox.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select

    End Sub
#End Region
#Region "Other Events"
    ''' <summary>
    ''' Shows the hover position scaled by ten and rounded, for example 12.34 becomes 123.
    ''' </summary>
    Private Sub RulerControl1_HooverValue(ByVal sender As Object, ByVal e As Lyquidity.UtilityLibrary.Controls.RulerControl.HooverValueEventArgs) Handles RulerControl1.HooverValue
        lbl_X.Text = CInt(e.Value * 10)
    End Sub
    Private Sub RulerControl2_HooverValue(ByVal sender As Object, ByVal e As Lyquidity.UtilityLibrary.Controls.RulerControl.HooverValueEventArgs) Handles RulerControl2.HooverValue
        lbl_Y.Text = CInt(e.Value * 10)
    End Sub
    ''' <summary>
    ''' A cancelled dialog leaves FileName empty, so the current background stays. An unreadable
    ''' file raises an exception, which is shown as an error message.
    ''' </summary>
    Private Sub btnSelectPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectPicture.Click
        Try
            Dim oDlgLoadImage As New OpenFileDialog
            With oDlgLoadImage
                .Filter = "jpg|*.jpg|png|*.png|All|*.*"
                .ShowDialog()
                If .FileName.Trim.Length > 0 Then
                    Me.Panel_Design.BackgroundImage = Image.FromFile(.FileName)
                End If
            End With
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub btnRemovePicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemovePicture.Click
        Me.Panel_Design.BackgroundImage = Nothing
    End Sub
    ''' <summary>
    ''' Points SelectedObject_ at the label whose name equals the selected entry's RowName, ignoring
    ''' case. If several match, the last one wins. If none match, the previous label stays selected.
    ''' With no selection, the index -1 throws, and the exception is swallowed.
    ''' </summary>
    Private Sub cboObjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboObjects.SelectedIndexChanged
        Try
            Dim SelectedRowName As String = ChequePrintControls_(cboObjects.SelectedIndex).RowName
            For Each Obj As Control In Panel_Design.Controls
                If TypeOf Obj Is Label Then
                    Dim ObjLbl As Label = CType(Obj, Label)
                    If Obj.Name.ToUpper = SelectedRowName.ToUpper Then
                        SelectedObject_ = ObjLbl
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        ' Syncs dragged positions and sizes into the array first, so the dialog starts from what
        ' is on screen.
        Control_Properties_To_Objects()
        If cboObjects.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim ObjFrm As New TR_FrmEditChequePrintCotrolProperty
        With ObjFrm
            ' The dialog gets the array entry at the combo index. Set_SelectedObject_Properties
            ' then applies that entry to SelectedObject_ once the dialog closes.
            .Control_Props_ = ChequePrintControls_(cboObjects.SelectedIndex)
            .CalledForm_ = Me
            .ShowDialog()
            Set_SelectedObject_Properties()
        End With
    End Sub
#End Region
#Region "Sub & Function"
    ''' <summary>
    ''' Order matters. Labels are synced into the array, the name is validated, everything is
    ''' written, and then the form closes or is cleared. The calling grid is refreshed last. If
    ''' validation or writing fails, the steps after it are skipped.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        Control_Properties_To_Objects()
        If Validating_() = False Then Exit Sub
        If UPDATE_() = False Then Exit Sub
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmSelectChequePrintPattern Then
                Dim FrmSel As TR_FrmSelectChequePrintPattern = CType(CalledForm_, TR_FrmSelectChequePrintPattern)
                If FrmSel.Visible Then
                    FrmSel.Fill_Grid()
                    ' Reselects the saved pattern by finding the grid row whose RowID column
                    ' equals RowID_.
                    FrmSel.GridEX1.Find(FrmSel.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The name is normalised in place by removing extra blanks and calling GetFarsi, so the
    ''' textbox shows, and UPDATE_ saves, the normalised text. An empty or duplicate name is
    ''' rejected and focus returns to the textbox.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim MyData_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام الگو را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        If MyData_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            Msg.Err("نام الگو تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The pattern row, its image and each field's property row share one connection and
    ''' transaction. If any Update_ returns False, control leaves the Try without Commit, and the
    ''' uncommitted work is dropped when the connection closes. UPDATE_ stays False and Err_ shows
    ''' the error.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection
        cn = New SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction
            tr = cn.BeginTransaction
            Dim MyMAIN_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern(tr, cn)
            If MyMAIN_.Update_(RowID_, txtRowName.Text, Convert.ToInt32(nudPageWidth.Value), Convert.ToInt32(nudPageHeight.Value), Convert.ToInt32(nudMarginLeft.Value),
                               Convert.ToInt32(nudMarginRight.Value), Convert.ToInt32(nudMarginTop.Value), Convert.ToInt32(nudMarginBottom.Value),
                               chkIsLandscape.Checked, chkIsColor.Checked) = False Then Exit Try
            If Not IsNothing(Panel_Design.BackgroundImage) Then
                Dim ms As New System.IO.MemoryStream
                ' Saves the image in its RawFormat, so it is stored in the format it was loaded
                ' in.
                Panel_Design.BackgroundImage.Save(ms, Panel_Design.BackgroundImage.RawFormat)
                If MyMAIN_.UPDATE_Image_(RowID_, ms) = False Then Exit Try
            Else
                ' With no background on the panel, the stored image is set to null.
                If MyMAIN_.UPDATE_Image_To_Null(RowID_) = False Then Exit Try
            End If
            Dim MyControls_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintControlsProperty(tr, cn)
            ' If SHOW_INFO_ found no controls, the array is empty and this loop does nothing. If
            ' the array was never assigned, LBound throws, the Catch keeps its message, and the
            ' save is reported as failed.
            For I As Integer = LBound(ChequePrintControls_) To UBound(ChequePrintControls_)
                ' Colours are stored as "R,G,B" strings with alpha dropped; for example red
                ' becomes "255,0,0". SHOW_INFO_ splits this form back into an opaque colour.
                Dim Control_ForeColor_ As String = ChequePrintControls_(I).Control_ForeColor.R.ToString & "," &
                                            ChequePrintControls_(I).Control_ForeColor.G.ToString & "," &
                                            ChequePrintControls_(I).Control_ForeColor.B.ToString

                Dim Control_BackColor_ As String = ChequePrintControls_(I).Control_BackColor.R.ToString & "," &
                                                     ChequePrintControls_(I).Control_BackColor.G.ToString & "," &
                                                     ChequePrintControls_(I).Control_BackColor.B.ToString

                If MyControls_.Update_(ChequePrintControls_(I).RowID, ChequePrintControls_(I).Control_Location.Y, ChequePrintControls_(I).Control_Location.X,
                                       ChequePrintControls_(I).Control_Size.Width, ChequePrintControls_(I).Control_Size.Height, ChequePrintControls_(I).Control_Font.Name,
                                       ChequePrintControls_(I).Control_Font.Size, ChequePrintControls_(I).Control_Font.Style, ChequePrintControls_(I).Control_Font.GdiCharSet,
                                       Control_ForeColor_, Control_BackColor_, ChequePrintControls_(I).Control_Visible, ChequePrintControls_(I).Control_Enabled,
                                       ChequePrintControls_(I).Control_RightToLeft, ChequePrintControls_(I).Control_Text, ChequePrintControls_(I).Control_TextAlign,
                                       ChequePrintControls_(I).Control_TextPrifix, ChequePrintControls_(I).Control_TextSuffix) = False Then Exit Try
            Next
            tr.Commit()
            UPDATE_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Runs after both success and failure, because the Catch does not rethrow.
        If cn.State = ConnectionState.Open Then cn.Close()
        If UPDATE_ Then
        Else
            Err_.MsgErr()
        End If
    End Function
    ''' <summary>
    ''' Fills the form from the database. Any failure below shows its message and leaves the form
    ''' partly filled.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            Dim MyMAIN_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern
            Dim Dt As New DataTable
            Dt = MyMAIN_.Select_By_RowID(RowID_)
            ' If no pattern row is found, the page fields keep their designer values.
            If Dt.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("RowName"), "")
                nudMarginBottom.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("MarginBottom"), -1)
                nudMarginLeft.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("MarginLeft"), -1)
                nudMarginRight.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("MarginRight"), -1)
                nudMarginTop.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("MarginTop"), -1)
                nudPageHeight.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("PageHeight"), -1)
                nudPageWidth.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("PageWidth"), -1)
                chkIsColor.Checked = WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0).Item("IsColor"), False)
                chkIsLandscape.Checked = WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0).Item("IsLandscape"), False)
            End If
            ' A missing or unreadable image only clears the background. It does not stop loading
            ' the fields.
            Try
                Dim ms As System.IO.MemoryStream = MyMAIN_.GetImage_(RowID_)
                Me.Panel_Design.BackgroundImage = Image.FromStream(ms)
            Catch ex As Exception
                Me.Panel_Design.BackgroundImage = Nothing
            End Try
            Dim MyControl_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintControls
            Dim Dt1 As New DataTable
            Dt1 = MyControl_.Select_All(RowID_, "")
            ' Sizes the array to the row count. Zero rows gives ReDim(-1), an empty array, so
            ' every loop below does nothing.
            ReDim ChequePrintControls_(Dt1.Rows.Count - 1)
            For I As Integer = 0 To Dt1.Rows.Count - 1
                ChequePrintControls_(I) = New ChequePrintControls
                ChequePrintControls_(I).RowID = WelmeviaValidation.Validating.GetNumericValue(Dt1.Rows(I).Item("RowID"), -1)
                ChequePrintControls_(I).RowName = WelmeviaValidation.Validating.GetStringValue(Dt1.Rows(I).Item("RowName"), "")
                ChequePrintControls_(I).Caption = WelmeviaValidation.Validating.GetStringValue(Dt1.Rows(I).Item("Caption"), "")
                Dim MyControlProperty_ As New ERP_DatabaseLayer.Treasury.TR_ChequePrintControlsProperty
                Dim Dt2 As DataTable
                Dt2 = MyControlProperty_.Select_All(ChequePrintControls_(I).RowID, "")
                ' Without a property row, only RowID, RowName and Caption are set for this entry.
                If Dt2.Rows.Count > 0 Then
                    Dim Top_ As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_Top"), 0))
                    Dim Left_ As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_Left"), 0))
                    ChequePrintControls_(I).Control_Location = New Drawing.Point(Left_, Top_)

                    Dim Width As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_Width"), 100))
                    Dim Height As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_Height"), 20))
                    ChequePrintControls_(I).Control_Size = New Drawing.Size(Width, Height)

                    Dim FontName As String = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_FontName"), "Tahoma")
                    Dim FontSize As Decimal = WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_FontSize"), 8.25)
                    Dim FontStyle As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_FontStyle"), 0))
                    Dim FontGdiCharSet As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_FontGdiCharSet"), 178))
                    ChequePrintControls_(I).Control_Font = New Font(FontName, Convert.ToSingle(FontSize), FontStyle, GraphicsUnit.Point, Convert.ToByte(FontGdiCharSet))

                    Dim ForeColor As String = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_ForeColor"), "0,0,0")
                    ' The three parts are converted to Integer implicitly. A string with fewer
                    ' than three parts, or a non-number, throws and ends loading through the outer
                    ' Catch.
                    Dim spForeColor() As String = ForeColor.Split(",")
                    ChequePrintControls_(I).Control_ForeColor = System.Drawing.Color.FromArgb(spForeColor(0), spForeColor(1), spForeColor(2))

                    Dim BackColor As String = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_BackColor"), "")
                    Dim spBackColor() As String = BackColor.Split(",")
                    ' An empty stored back colour means Transparent. Any other value is parsed
                    ' like the fore colour.
                    If BackColor.Trim() = "" Then
                        ChequePrintControls_(I).Control_BackColor = System.Drawing.Color.Transparent
                    Else
                        ChequePrintControls_(I).Control_BackColor = System.Drawing.Color.FromArgb(spBackColor(0), spBackColor(1), spBackColor(2))
                    End If

                    ChequePrintControls_(I).Control_Visible = WelmeviaValidation.Validating.GetBooleanValue(Dt2.Rows(0).Item("Control_Visible"), True)
                    ChequePrintControls_(I).Control_Enabled = WelmeviaValidation.Validating.GetBooleanValue(Dt2.Rows(0).Item("Control_Enabled"), True)
                    ChequePrintControls_(I).Control_RightToLeft = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_RightToLeft"), 1))
                    ChequePrintControls_(I).Control_Text = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_Text"), "")
                    ChequePrintControls_(I).Control_TextPrifix = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_TextPrifix"), "")
                    ChequePrintControls_(I).Control_TextSuffix = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0).Item("Control_TextSuffix"), "")
                    ChequePrintControls_(I).Control_TextAlign = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("Control_TextAlign"), 32))
                End If
            Next
            Dt1 = Nothing
            MyControl_ = Nothing

            ' UBound of an empty array is -1, so rc is also empty then.
            ReDim rc(UBound(ChequePrintControls_))
            For I As Integer = LBound(ChequePrintControls_) To UBound(ChequePrintControls_)
                Dim L As New Label
                cboObjects.Items.Add(ChequePrintControls_(I).Caption)
                ' The label's Name is the field's RowName, which is how the click handlers,
                ' cboObjects and Control_Properties_To_Objects match a label to its entry.
                L.Name = ChequePrintControls_(I).RowName
                L.Location = ChequePrintControls_(I).Control_Location
                L.Size = ChequePrintControls_(I).Control_Size
                L.Font = ChequePrintControls_(I).Control_Font
                L.ForeColor = ChequePrintControls_(I).Control_ForeColor
                L.BackColor = ChequePrintControls_(I).Control_BackColor
                L.Visible = ChequePrintControls_(I).Control_Visible
                L.Enabled = ChequePrintControls_(I).Control_Enabled
                L.RightToLeft = ChequePrintControls_(I).Control_RightToLeft
                ' Shown text is prefix, text and suffix joined; for example "#", "123" and "#"
                ' give "#123#".
                L.Text = ChequePrintControls_(I).Control_TextPrifix & ChequePrintControls_(I).Control_Text & ChequePrintControls_(I).Control_TextSuffix
                L.TextAlign = ChequePrintControls_(I).Control_TextAlign
                L.AutoSize = False
                L.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                ' Click selects the field in cboObjects; DoubleClick opens its properties.
                AddHandler L.Click, New EventHandler(AddressOf Object_Click)
                AddHandler L.DoubleClick, New EventHandler(AddressOf Object_DoubleClick)
                Panel_Design.Controls.Add(L)
                rc(I) = New ResizeableControl(L)
            Next
            ' Setting index 0 raises SelectedIndexChanged, which sets SelectedObject_ to the first
            ' label.
            If cboObjects.Items.Count > 0 Then
                cboObjects.SelectedIndex = 0
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    ''' <summary>
    ''' Copies every stored property of the entry at the combo's index onto SelectedObject_. It
    ''' assumes the two refer to the same field, which cboObjects_SelectedIndexChanged maintains.
    ''' Errors are swallowed.
    ''' </summary>
    Public Sub Set_SelectedObject_Properties()
        Try
            If SelectedObject_ Is Nothing Then Exit Sub
            Dim Index_ As Integer = cboObjects.SelectedIndex
            SelectedObject_.Location = ChequePrintControls_(Index_).Control_Location
            SelectedObject_.Size = ChequePrintControls_(Index_).Control_Size
            SelectedObject_.Font = ChequePrintControls_(Index_).Control_Font
            SelectedObject_.ForeColor = ChequePrintControls_(Index_).Control_ForeColor
            SelectedObject_.BackColor = ChequePrintControls_(Index_).Control_BackColor
            SelectedObject_.Visible = ChequePrintControls_(Index_).Control_Visible
            SelectedObject_.Enabled = ChequePrintControls_(Index_).Control_Enabled
            SelectedObject_.RightToLeft = ChequePrintControls_(Index_).Control_RightToLeft
            SelectedObject_.Text = ChequePrintControls_(Index_).Control_TextPrifix & ChequePrintControls_(Index_).Control_Text & ChequePrintControls_(Index_).Control_TextSuffix
            SelectedObject_.TextAlign = ChequePrintControls_(Index_).Control_TextAlign
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' SHOW_INFO_ must run before anything touches ChequePrintControls_. MinimumSize is taken from
    ''' the size at this point, so the window cannot shrink below it.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        RulerControl1.MouseTrackingOn = True
        RulerControl2.MouseTrackingOn = True
        Fill_Combo()
        SHOW_INFO_()

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub CLEAR_DATA_()

    End Sub
    Private Sub Fill_Combo()
    End Sub

    ''' <summary>
    ''' Finds the clicked label's entry by name, ignoring case, and selects it in cboObjects. That
    ''' selection in turn sets SelectedObject_. Name is read late-bound from sender.
    ''' </summary>
    Private Sub Object_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            For I As Integer = LBound(ChequePrintControls_) To UBound(ChequePrintControls_)
                If ChequePrintControls_(I).RowName.ToUpper = sender.Name.ToString.ToUpper Then
                    cboObjects.SelectedIndex = I
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A double-click raises Click first, so the combo already points at this label when the
    ''' properties dialog opens.
    ''' </summary>
    Private Sub Object_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            btnProperties.PerformClick()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies only location and size from each label back to the entry whose RowName equals the
    ''' label's Name, compared case-sensitively. All other properties change only through the
    ''' dialog. Errors, such as an unassigned array, are swallowed.
    ''' </summary>
    Private Sub Control_Properties_To_Objects()
        Try
            For Each Obj As Control In Panel_Design.Controls
                If TypeOf Obj Is Label Then
                    Dim L As Label = CType(Obj, Label)
                    For I As Integer = LBound(ChequePrintControls_) To UBound(ChequePrintControls_)
                        If ChequePrintControls_(I).RowName = L.Name Then
                            ChequePrintControls_(I).Control_Location = CType(L.Location, System.Drawing.Point)
                            ChequePrintControls_(I).Control_Size = CType(L.Size, System.Drawing.Size)
                        End If
                    Next
                End If
            Next
        Catch ex As Exception

        End Try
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
