' Lets the user pick the ribbon color scheme, a background picture with its layout, and three
' fonts, then saves these to My.Settings and applies the color scheme and background straight to
' GN_FrmMainERP. Loading fills the combo boxes and text boxes from the settings and the font
' dialogs. The font dialogs hold the chosen fonts between picking and saving, and the text boxes
' only show them. Saving persists the settings first, then updates the main form, then closes this
' form.
Imports DevComponents.DotNetBar

Public Class GN_FrmAppGraphicalSettings

    Private Sub This_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub This_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The form disposes itself once closed, so it cannot be shown again and must be created
        ' anew.
        btnExit.Focus()
        Me.Dispose()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.Focus()
                Me.Close()
        End Select
    End Sub

    Private Sub txtBackGrndPicpath_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackGrndPicpath.DoubleClick
        ' Clearing the path raises TextChanged, where loading from an empty path throws and is
        ' caught.
        txtBackGrndPicpath.Text = ""
    End Sub

    Private Sub txtBackGrndPicpath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackGrndPicpath.TextChanged
        Try
            With Me.picBackGrndPreview
                Dim oldImage As Image = .BackgroundImage
                ' Image.FromFile keeps the file open, so the previous preview image is disposed
                ' only after the new one is in place. A missing or invalid file throws before
                ' anything changes.
                .BackgroundImage = Image.FromFile(txtBackGrndPicpath.Text)
                If oldImage IsNot Nothing Then oldImage.Dispose()
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call Save_Data()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSelectBackGrndPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBackGrndPic.Click
        Try
            Using ofd As New OpenFileDialog
            With ofd
                .FileName = ""
                ' Only .jpg files are listed.
                .Filter = "*.jpg|*.jpg"
                .ShowDialog()
                ' The dialog result is not checked; FileName was reset to an empty string, so it
                ' stays empty if the user cancels.
                If (.FileName.Trim <> "") Then
                    txtBackGrndPicpath.Text = .FileName
                End If

            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnDesktopFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesktopFont.Click
        With Me.FontDialog_DesktopFont

            If .ShowDialog = DialogResult.OK Then
                ' The text box shows the font as name and size joined by a colon, for example
                ' "Tahoma:8.25".
                txtDesktopFont.Text = FontDialog_DesktopFont.Font.Name & ":" & FontDialog_DesktopFont.Font.Size.ToString
            End If

        End With
    End Sub

    Private Sub btnMnuCaptionFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMnuCaptionFont.Click
        With Me.FontDialog_MnuCaptionFont

            If .ShowDialog = DialogResult.OK Then
                txtMnuCaptionFont.Text = FontDialog_MnuCaptionFont.Font.Name & ":" & FontDialog_MnuCaptionFont.Font.Size.ToString
            End If

        End With
    End Sub

    Private Sub btnDateTimeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDateTimeFont.Click
        With Me.FontDialog_DateTimeFont

            If .ShowDialog = DialogResult.OK Then
                txtDateTimeFont.Text = FontDialog_DateTimeFont.Font.Name & ":" & FontDialog_DateTimeFont.Font.Size.ToString
            End If

        End With
    End Sub

    Private Sub cboOffice2007colorTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOffice2007colorTable.SelectedIndexChanged

    End Sub

#Region " Custom Sub&Functions "

    Private Sub FormLoadEvents()
        Call Search_And_Load_Data()
    End Sub

    ''' <summary>
    ''' Public, so other code can call it. The combo box item order must match the stored color
    ''' table index.
    ''' </summary>
    Public Sub Search_And_Load_Data()

        With cboOffice2007colorTable
            .Items.Add("آبی")
            .Items.Add("مشکی")
            .Items.Add("نقره ای")
            ' An index of 3 or more throws ArgumentOutOfRangeException, and -1 clears the
            ' selection.
            .SelectedIndex = My.Settings.Office2007Colortable
        End With
        txtBackGrndPicpath.Text = My.Settings.BackGrnImgPath
        FillComboBoxBackgrndPicLayout()

        ' These texts come from the fonts the dialogs already hold, not from the saved settings.
        txtDesktopFont.Text = FontDialog_DesktopFont.Font.Name & ":" & FontDialog_DesktopFont.Font.Size.ToString
        txtMnuCaptionFont.Text = FontDialog_MnuCaptionFont.Font.Name & ":" & FontDialog_MnuCaptionFont.Font.Size.ToString
        txtDateTimeFont.Text = FontDialog_DateTimeFont.Font.Name & ":" & FontDialog_DateTimeFont.Font.Size.ToString
    End Sub


    Private Sub Save_Data()
        ''''''''''''ذخیره تنظیمات رنگ فرمها''''''''''
        My.Settings.Office2007Colortable = cboOffice2007colorTable.SelectedIndex

        ''''''''''''''''''''''''''''''ذخیره تنظیمات عکس زمینه برنامه'''''''''''''''''''''''''
        My.Settings.BackGrnImgPath = txtBackGrndPicpath.Text
        ' The stored index becomes an ImageLayout value when applied, so index 3 gives
        ' ImageLayout.Stretch.
        My.Settings.BackGrnImgLayout = cboBackgrndPicLayout.SelectedIndex

        '''''''''''''''''''''''''''''ذخیره تنظیمات فونت برنامه'''''''''''''''
        My.Settings.DesktopFont = FontDialog_DesktopFont.Font
        My.Settings.MnuCaptionFont = FontDialog_MnuCaptionFont.Font
        My.Settings.DateTimeFont = FontDialog_DateTimeFont.Font

        ' Settings are written before the main form is updated, so they persist even if applying
        ' them fails below.
        My.Settings.Save()
        Try
            ' If this throws, the background steps below are skipped and the catch runs.
            ERP_WinFormApp.GN_FrmMainERP.RibbonControl1.Office2007ColorTable = cboOffice2007colorTable.SelectedIndex
            Dim oldBackImage As Image = GN_FrmMainERP.BackgroundImage
            GN_FrmMainERP.BackgroundImage = Image.FromFile(My.Settings.BackGrnImgPath)
            If oldBackImage IsNot Nothing Then oldBackImage.Dispose()
            ' Depends on implicit conversion from the stored integer to ImageLayout.
            GN_FrmMainERP.BackgroundImageLayout = My.Settings.BackGrnImgLayout

        Catch ex As Exception
            ' Any failure, such as an empty or missing picture path, leaves the main form with no
            ' background image.
            ERP_WinFormApp.GN_FrmMainERP.BackgroundImage = Nothing
        End Try

        Me.Close()
    End Sub

    Private Function Validating_InputData() As Boolean
        Return True
    End Function

    Private Sub FillComboBoxBackgrndPicLayout()
        With cboBackgrndPicLayout
            ' Clearing first keeps repeated loads from adding the five layouts twice. Their order
            ' matches ImageLayout: None, Tile, Center, Stretch, Zoom.
            .Items.Clear()
            .Items.Add("پیش فرض")
            .Items.Add("کاشی")
            .Items.Add("وسط صفحه")
            .Items.Add("تمام صفحه")
            .Items.Add("اندازه واقعی تصویر")

            .SelectedIndex = My.Settings.BackGrnImgLayout

        End With
    End Sub

#End Region


End Class
