''' <summary>
''' Dialog that edits the application's appearance settings. On load it fills both lists in the
''' current language, selects the stored values, and shows the stored picture and fonts. The two
''' lists and the three font dialogs hold the pending choices until Save writes them to My.Settings
''' and pushes the color scheme and background to the main window. Cancel, Escape or the title bar
''' close the form without writing anything.
''' </summary>
Public Class GN_FrmAppGraphicalSettings
    ''' <summary>
    ''' Per-control positions for the right-to-left languages, Farsi and Arabic. ApplyLanguage
    ''' copies each point into the matching control's Location.
    ''' </summary>
    Dim lblOffice2007colorTable_Right_Location, lblBackGrndPictruePath_Right_Location, lblBackgrndPicLayout_Right_Location, _
            lblDesktopFont_Right_Location, lblMnuCaptionFont_Right_Location, lblDateTimeFont_Right_Location, btnSave_Right_Location, _
            btnExit_Right_Location, btnSelectBackGrndPic_Right_Location, btnDesktopFont_Right_Location, btnMnuCaptionFont_Right_Location, _
            btnDateTimeFont_Right_Location, cboOffice2007colorTable_Right_Location, txtBackGrndPicpath_Right_Location, cboBackgrndPicLayout_Right_Location, _
            txtDesktopFont_Right_Location, txtMnuCaptionFont_Right_Location, txtDateTimeFont_Right_Location, picBackGrndPreview_Right_Location As Point

    ''' <summary>
    ''' Mirror set of positions for English. ApplyLanguage pairs these with Left anchors so controls
    ''' stay against the left edge when the form is resized.
    ''' </summary>
    Dim lblOffice2007colorTable_Left_Location, lblBackGrndPictruePath_Left_Location, lblBackgrndPicLayout_Left_Location, _
    lblDesktopFont_Left_Location, lblMnuCaptionFont_Left_Location, lblDateTimeFont_Left_Location, btnSave_Left_Location, _
    btnExit_Left_Location, btnSelectBackGrndPic_Left_Location, btnDesktopFont_Left_Location, btnMnuCaptionFont_Left_Location, _
    btnDateTimeFont_Left_Location, cboOffice2007colorTable_Left_Location, txtBackGrndPicpath_Left_Location, cboBackgrndPicLayout_Left_Location, _
    txtDesktopFont_Left_Location, txtMnuCaptionFont_Left_Location, txtDateTimeFont_Left_Location, picBackGrndPreview_Left_Location As Point

    '#Region "Form Events"
    Private Sub This_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the size floor and fills every control from My.Settings; see FormLoadEvents.
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Runs after every way of closing (Cancel, Escape, Save, the title bar), so the form and its
    ''' child controls are disposed whichever path closed it.
    ''' </summary>
    Private Sub This_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        btnExit.Focus()
        Dim previewImage As Image = picBackGrndPreview.BackgroundImage
        picBackGrndPreview.BackgroundImage = Nothing
        If previewImage IsNot Nothing Then previewImage.Dispose()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Escape closes the dialog from any control because the designer sets KeyPreview to True, so
    ''' the form sees the key before the focused control does. Nothing is saved on this path.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.Focus()
                Me.Close()
        End Select
    End Sub
    '#End Region

    '#Region "Controls and GUI Events"
    Private Sub txtBackGrndPicpath_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackGrndPicpath.DoubleClick
        ' The path box is read-only, so double-click is the only way to clear it. An empty path
        ' reaches Save_Data, where loading the picture fails and the main window's background
        ' image is removed.
        txtBackGrndPicpath.Text = ""
    End Sub
    ''' <summary>
    ''' Also fires when Search_And_Load_Data puts the stored path in the box, so the preview shows
    ''' the saved picture as soon as the dialog opens.
    ''' </summary>
    Private Sub txtBackGrndPicpath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackGrndPicpath.TextChanged
        Try
            ' Any load failure (missing file, unreadable image, empty path) is absorbed by the
            ' empty Catch, and the preview keeps whatever image it showed before.
            Dim oldPreviewImage As Image = picBackGrndPreview.BackgroundImage
            Using loadedPreviewImage As Image = Image.FromFile(txtBackGrndPicpath.Text)
                picBackGrndPreview.BackgroundImage = New Bitmap(loadedPreviewImage)
            End Using
            If oldPreviewImage IsNot Nothing Then oldPreviewImage.Dispose()
            ' Stretch fills the preview box whatever layout is chosen in cboBackgrndPicLayout;
            ' that layout is applied only to the main window on save.
            picBackGrndPreview.BackgroundImageLayout = ImageLayout.Stretch
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Save_Data also closes the form, so nothing else is needed here.
        Save_Data()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes without touching My.Settings; FormClosed then disposes the form.
        Me.Close()
    End Sub

    ''' <summary>
    ''' FileName starts empty and stays empty on Cancel, so the Trim check leaves the current path
    ''' untouched unless a file was actually picked.
    ''' </summary>
    Private Sub btnSelectBackGrndPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBackGrndPic.Click
        Try
            Dim ofd As New OpenFileDialog
            With ofd
                .FileName = ""
                ' The filter offers only .jpg files. Picking one sets the path box, whose
                ' TextChanged handler refreshes the preview.
                .Filter = "*.jpg|*.jpg"
                .ShowDialog()
                If .FileName.Trim <> "" Then
                    txtBackGrndPicpath.Text = .FileName
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The designer seeds this dialog with My.MySettings.Default.DesktopFont, so it opens on the
    ''' stored font. On OK the dialog's Font becomes the pending choice that Save_Data reads; Cancel
    ''' keeps the previous one.
    ''' </summary>
    Private Sub btnDesktopFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesktopFont.Click
        With FontDialog_DesktopFont
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The display text is the font name and point size joined by a colon, e.g. Tahoma
                ' at 12 points shows as "Tahoma:12". The box is read-only and never parsed back.
                txtDesktopFont.Text = FontDialog_DesktopFont.Font.Name & ":" & FontDialog_DesktopFont.Font.Size.ToString
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the selected-menu font, seeded from MnuCaptionFont.
    ''' </summary>
    Private Sub btnMnuCaptionFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMnuCaptionFont.Click
        With FontDialog_MnuCaptionFont
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtMnuCaptionFont.Text = FontDialog_MnuCaptionFont.Font.Name & ":" & FontDialog_MnuCaptionFont.Font.Size.ToString
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for today's date font, seeded from DateTimeFont.
    ''' </summary>
    Private Sub btnDateTimeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDateTimeFont.Click
        With FontDialog_DateTimeFont
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDateTimeFont.Text = FontDialog_DateTimeFont.Font.Name & ":" & FontDialog_DateTimeFont.Font.Size.ToString
            End If
        End With
    End Sub

    Private Sub cboOffice2007colorTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOffice2007colorTable.SelectedIndexChanged

    End Sub
    '#End Region

    '#Region "Form Specefic Functions"
    Private Sub FormLoadEvents()
        ' Takes the size the form has at load as its floor, replacing the designer's smaller 452
        ' by 202 minimum. The user can then enlarge the dialog but not shrink it.
        Me.MinimumSize = Me.Size
        Search_And_Load_Data()
    End Sub
    ''' <summary>
    ''' Appends to the color list without clearing it, so it relies on running once per form
    ''' instance, from FormLoadEvents.
    ''' </summary>
    Public Sub Search_And_Load_Data()
        ' #Region "Multilanguaging the .Text Property of All the RibbonItems"
        With cboOffice2007colorTable
            ' Items go in the order Blue, Black, Silver in every language, so an index means the
            ' same scheme whatever the caption language. Save_Data casts the index straight to
            ' eOffice2007ColorScheme, so this order must follow that enum's values.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    .Items.Add("آبی")
                    .Items.Add("مشکی")
                    .Items.Add("نقره ای")
                Case Enums.Language.English
                    .Items.Add("Blue")
                    .Items.Add("Black")
                    .Items.Add("Silver")
                Case Enums.Language.Arabic
                    .Items.Add("أزرق")
                    .Items.Add("أسود")
                    .Items.Add("فضة")
            End Select
            ' The stored scheme is converted to its integer value and used as the list index. It
            ' must be 0, 1 or 2, the only indexes added above; a stored value of 1 selects the
            ' second caption.
            .SelectedIndex = CInt(My.Settings.Office2007Colortable)
        End With
        ' #End Region
        txtBackGrndPicpath.Text = My.Settings.BackGrnImgPath
        ' Fills and selects the layout list. The stored path assigned just before has already
        ' triggered the preview through TextChanged.
        FillComboBoxBackgrndPicLayout()
        ' The three boxes show the fonts the designer seeded into the dialogs, in the same
        ' Name:Size form the font buttons write.
        txtDesktopFont.Text = FontDialog_DesktopFont.Font.Name & ":" & FontDialog_DesktopFont.Font.Size.ToString
        txtMnuCaptionFont.Text = FontDialog_MnuCaptionFont.Font.Name & ":" & FontDialog_MnuCaptionFont.Font.Size.ToString
        txtDateTimeFont.Text = FontDialog_DateTimeFont.Font.Name & ":" & FontDialog_DateTimeFont.Font.Size.ToString
    End Sub
    ''' <summary>
    ''' Persists first, then applies. The five values are written to My.Settings and saved before
    ''' anything is pushed to the main window, so a failure while applying never loses the saved
    ''' choices.
    ''' </summary>
    Private Sub Save_Data()
        ' The list index is cast directly to the color scheme enum, so the second item, index 1,
        ' is stored as scheme value 1.
        My.Settings.Office2007Colortable = CType(cboOffice2007colorTable.SelectedIndex, DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme)
        My.Settings.BackGrnImgPath = txtBackGrndPicpath.Text
        ' The layout is stored as the bare list index. FillComboBoxBackgrndPicLayout reads it back
        ' as SelectedIndex, and the apply step below casts it to ImageLayout.
        My.Settings.BackGrnImgLayout = cboBackgrndPicLayout.SelectedIndex
        ' The dialogs' Font objects are stored as they are. The designer reads these same settings
        ' to seed the dialogs, so the next dialog opens on them.
        My.Settings.DesktopFont = FontDialog_DesktopFont.Font
        My.Settings.MnuCaptionFont = FontDialog_MnuCaptionFont.Font
        My.Settings.DateTimeFont = FontDialog_DateTimeFont.Font
        ' Writes the assigned values to the user's configuration so they survive restarts; only
        ' user-scoped settings can be assigned this way.
        My.Settings.Save()
        Try
            ' The three apply steps run in order inside one Try. The color scheme goes first, so
            ' it takes effect even if loading the picture fails on the next step.
            GN_FrmMainERP.RibbonControl1.Office2007ColorTable = CType(cboOffice2007colorTable.SelectedIndex, DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme)
            ' The picture is loaded from the stored path. An empty, missing or unreadable path
            ' throws here, and the layout step is skipped.
            Dim oldBackImage As Image = GN_FrmMainERP.BackgroundImage
            Using loadedBackImage As Image = Image.FromFile(My.Settings.BackGrnImgPath)
                GN_FrmMainERP.BackgroundImage = New Bitmap(loadedBackImage)
            End Using
            If oldBackImage IsNot Nothing Then oldBackImage.Dispose()
            ' The index maps straight to ImageLayout by value: 1 ("Tile") gives Tile and 2
            ' ("Center screen") gives Center; 4 ("Actual size") gives None.
            If My.Settings.BackGrnImgLayout = 4 Then
                GN_FrmMainERP.BackgroundImageLayout = ImageLayout.None
            Else
                GN_FrmMainERP.BackgroundImageLayout = CType(My.Settings.BackGrnImgLayout, ImageLayout)
            End If
        Catch ex As Exception
            ' Any failure while applying the picture leaves the main window with no background
            ' image rather than the previous one.
            Dim failedBackImage As Image = GN_FrmMainERP.BackgroundImage
            GN_FrmMainERP.BackgroundImage = Nothing
            If failedBackImage IsNot Nothing Then failedBackImage.Dispose()
        End Try
        ' Closing raises FormClosed, which disposes this form.
        Me.Close()
    End Sub
    Private Function Validating_InputData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the layout list in the current language and selects the stored index.
    ''' </summary>
    Private Sub FillComboBoxBackgrndPicLayout()
        With cboBackgrndPicLayout
            ' Clearing first makes repeated calls safe; without it every call would append five
            ' more captions.
            .Items.Clear()
            ' All three languages add five captions in the same order, so index 0 to 4 means the
            ' same layout whatever the language.
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    .Items.Add("پیش فرض")
                    .Items.Add("کاشی")
                    .Items.Add("وسط صفحه")
                    .Items.Add("تمام صفحه")
                    .Items.Add("اندازه واقعی تصویر")
                Case Enums.Language.English
                    .Items.Add("Default")
                    .Items.Add("Tile")
                    .Items.Add("Center screen")
                    .Items.Add("Full Screen")
                    .Items.Add("Actual size")
                Case Enums.Language.Arabic
                    .Items.Add("الافتراضي")
                    .Items.Add("قرميدة")
                    .Items.Add("مركز الشاشة")
                    .Items.Add("الشاشة الكاملة")
                    .Items.Add("الحجم الحقيقي")
            End Select
            ' The stored layout index must fall within 0 to 4 for this assignment to succeed.
            .SelectedIndex = My.Settings.BackGrnImgLayout
        End With
    End Sub

    ' #Region "Multilanguaging the .Text Property of All the Form Controls"
    Public Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        ' Switches captions, reading direction, positions and anchors together for the current
        ' language. Any exception is absorbed by the empty Catch, leaving the controls as far as
        ' the switch had got.
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    ' RightToLeft changes text direction but does not move child controls, so each
                    ' control is also placed at its stored point below.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تنظیمات ظاهر گرافیکی برنامه"
                    Me.lblOffice2007colorTable.Text = "رنگ فرمها"
                    Me.lblBackGrndPictruePath.Text = "تصویر زمینه"
                    Me.lblBackgrndPicLayout.Text = "نوع نمایش تصویر"
                    Me.lblDesktopFont.Text = "فونت منوها"
                    Me.lblMnuCaptionFont.Text = "فونت منوی منتخب"
                    Me.lblDateTimeFont.Text = "فونت تاریخ روز جاری"
                    btnSave.Text = "ذخیره"
                    btnExit.Text = "انصراف"
                    ' Farsi uses the Right positions, the same set as the Arabic case, so both
                    ' right-to-left languages share one layout.
                    lblOffice2007colorTable.Location = lblOffice2007colorTable_Right_Location
                    lblBackGrndPictruePath.Location = lblBackGrndPictruePath_Right_Location
                    lblBackgrndPicLayout.Location = lblBackgrndPicLayout_Right_Location
                    lblDesktopFont.Location = lblDesktopFont_Right_Location
                    lblMnuCaptionFont.Location = lblMnuCaptionFont_Right_Location
                    lblDateTimeFont.Location = lblDateTimeFont_Right_Location
                    btnSave.Location = btnSave_Right_Location
                    btnExit.Location = btnExit_Right_Location
                    btnSelectBackGrndPic.Location = btnSelectBackGrndPic_Right_Location
                    btnDesktopFont.Location = btnDesktopFont_Right_Location
                    btnMnuCaptionFont.Location = btnMnuCaptionFont_Right_Location
                    btnDateTimeFont.Location = btnDateTimeFont_Right_Location
                    cboOffice2007colorTable.Location = cboOffice2007colorTable_Right_Location
                    txtBackGrndPicpath.Location = txtBackGrndPicpath_Right_Location
                    cboBackgrndPicLayout.Location = cboBackgrndPicLayout_Right_Location
                    txtDesktopFont.Location = txtDesktopFont_Right_Location
                    txtMnuCaptionFont.Location = txtMnuCaptionFont_Right_Location
                    txtDateTimeFont.Location = txtDateTimeFont_Right_Location
                    picBackGrndPreview.Location = picBackGrndPreview_Right_Location
                    ' Right anchors keep each control's distance from the right edge when the form
                    ' grows, matching the right-to-left reading order. Save and Cancel also hold
                    ' to the bottom.
                    lblOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblBackGrndPictruePath.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    btnSelectBackGrndPic.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    cboOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtBackGrndPicpath.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    cboBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ' The preview is anchored on all four sides in every language, so it grows and
                    ' shrinks with the form.
                    picBackGrndPreview.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ' English mirrors the layout: Left positions and Left anchors keep the labels and
                ' inputs against the left edge.
                Case Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Graphical settings"
                    Me.lblOffice2007colorTable.Text = "Forms color"
                    Me.lblBackGrndPictruePath.Text = "Background image"
                    Me.lblBackgrndPicLayout.Text = "Background image layout"
                    Me.lblDesktopFont.Text = "Menus font"
                    Me.lblMnuCaptionFont.Text = "selected menu font"
                    Me.lblDateTimeFont.Text = "Today font"
                    btnSave.Text = "Save"
                    btnExit.Text = "Cancel"
                    lblOffice2007colorTable.Location = lblOffice2007colorTable_Left_Location
                    lblBackGrndPictruePath.Location = lblBackGrndPictruePath_Left_Location
                    lblBackgrndPicLayout.Location = lblBackgrndPicLayout_Left_Location
                    lblDesktopFont.Location = lblDesktopFont_Left_Location
                    lblMnuCaptionFont.Location = lblMnuCaptionFont_Left_Location
                    lblDateTimeFont.Location = lblDateTimeFont_Left_Location
                    btnSave.Location = btnSave_Left_Location
                    btnExit.Location = btnExit_Left_Location
                    btnSelectBackGrndPic.Location = btnSelectBackGrndPic_Left_Location
                    btnDesktopFont.Location = btnDesktopFont_Left_Location
                    btnMnuCaptionFont.Location = btnMnuCaptionFont_Left_Location
                    btnDateTimeFont.Location = btnDateTimeFont_Left_Location
                    cboOffice2007colorTable.Location = cboOffice2007colorTable_Left_Location
                    txtBackGrndPicpath.Location = txtBackGrndPicpath_Left_Location
                    cboBackgrndPicLayout.Location = cboBackgrndPicLayout_Left_Location
                    txtDesktopFont.Location = txtDesktopFont_Left_Location
                    txtMnuCaptionFont.Location = txtMnuCaptionFont_Left_Location
                    txtDateTimeFont.Location = txtDateTimeFont_Left_Location
                    picBackGrndPreview.Location = picBackGrndPreview_Left_Location
                    ' With Left anchors, enlarging the form keeps these controls against the left
                    ' edge instead of letting them drift.
                    lblOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblBackGrndPictruePath.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    btnSelectBackGrndPic.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    cboOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtBackGrndPicpath.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    cboBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    picBackGrndPreview.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ' Arabic repeats the Farsi positions and anchors exactly; only the captions
                ' differ.
                Case Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "إعدادات رسومية"
                    Me.lblOffice2007colorTable.Text = "لون أشكال"
                    Me.lblBackGrndPictruePath.Text = "صورة الخلفية"
                    Me.lblBackgrndPicLayout.Text = "خلفية تخطيط الصورة"
                    Me.lblDesktopFont.Text = "الخط القوائم"
                    Me.lblMnuCaptionFont.Text = "الخط القائمة المختارة"
                    Me.lblDateTimeFont.Text = "الخط اليوم"
                    btnSave.Text = "حفظ"
                    btnExit.Text = "إلغاء"
                    lblOffice2007colorTable.Location = lblOffice2007colorTable_Right_Location
                    lblBackGrndPictruePath.Location = lblBackGrndPictruePath_Right_Location
                    lblBackgrndPicLayout.Location = lblBackgrndPicLayout_Right_Location
                    lblDesktopFont.Location = lblDesktopFont_Right_Location
                    lblMnuCaptionFont.Location = lblMnuCaptionFont_Right_Location
                    lblDateTimeFont.Location = lblDateTimeFont_Right_Location
                    btnSave.Location = btnSave_Right_Location
                    btnExit.Location = btnExit_Right_Location
                    btnSelectBackGrndPic.Location = btnSelectBackGrndPic_Right_Location
                    btnDesktopFont.Location = btnDesktopFont_Right_Location
                    btnMnuCaptionFont.Location = btnMnuCaptionFont_Right_Location
                    btnDateTimeFont.Location = btnDateTimeFont_Right_Location
                    cboOffice2007colorTable.Location = cboOffice2007colorTable_Right_Location
                    txtBackGrndPicpath.Location = txtBackGrndPicpath_Right_Location
                    cboBackgrndPicLayout.Location = cboBackgrndPicLayout_Right_Location
                    txtDesktopFont.Location = txtDesktopFont_Right_Location
                    txtMnuCaptionFont.Location = txtMnuCaptionFont_Right_Location
                    txtDateTimeFont.Location = txtDateTimeFont_Right_Location
                    picBackGrndPreview.Location = picBackGrndPreview_Right_Location
                    lblOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblBackGrndPictruePath.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    btnSelectBackGrndPic.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    cboOffice2007colorTable.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtBackGrndPicpath.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    cboBackgrndPicLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtDesktopFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtMnuCaptionFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtDateTimeFont.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    picBackGrndPreview.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End Select
        Catch ex As Exception

        End Try
    End Sub
    '#End Region
    '#End Region
End Class
