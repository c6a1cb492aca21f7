<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_FrmEditPerson_Temp
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ucfGN_Education = New MelriRia.ucFKSelector2
        Me.lblGN_Education = New System.Windows.Forms.Label
        Me.ucfGN_Fix_MaritalStatus = New MelriRia.ucFKSelector2
        Me.lblGN_Fix_MaritalStatus = New System.Windows.Forms.Label
        Me.ucfGN_Fix_Sex = New MelriRia.ucFKSelector2
        Me.lblGN_Fix_Sex = New System.Windows.Forms.Label
        Me.txtIdNumber = New System.Windows.Forms.TextBox
        Me.lblIdNumber = New System.Windows.Forms.Label
        Me.txtFatherName = New System.Windows.Forms.TextBox
        Me.lblFatherName = New System.Windows.Forms.Label
        Me.txtDateOfBirth = New System.Windows.Forms.TextBox
        Me.lblDateOfBirth = New System.Windows.Forms.Label
        Me.txtPlaceOfBirth = New System.Windows.Forms.TextBox
        Me.lblPlaceOfBirth = New System.Windows.Forms.Label
        Me.txtNationalNumber = New System.Windows.Forms.TextBox
        Me.lblNationalNumber = New System.Windows.Forms.Label
        Me.txtInLatinName = New System.Windows.Forms.TextBox
        Me.lblInLatinName = New System.Windows.Forms.Label
        Me.txtEmailAddress = New System.Windows.Forms.TextBox
        Me.lblEmailAddress = New System.Windows.Forms.Label
        Me.txtWebSiteAddress = New System.Windows.Forms.TextBox
        Me.lblWebSiteAddress = New System.Windows.Forms.Label
        Me.txtBlogAddress = New System.Windows.Forms.TextBox
        Me.lblBlogAddress = New System.Windows.Forms.Label
        Me.txtHomePhoneNumber = New System.Windows.Forms.TextBox
        Me.lblHomePhoneNumber = New System.Windows.Forms.Label
        Me.txtWorkPhoneNumber = New System.Windows.Forms.TextBox
        Me.lblWorkPhoneNumber = New System.Windows.Forms.Label
        Me.txtFaxNumber = New System.Windows.Forms.TextBox
        Me.lblFaxNumber = New System.Windows.Forms.Label
        Me.txtHomeMobileNumber = New System.Windows.Forms.TextBox
        Me.lblHomeMobileNumber = New System.Windows.Forms.Label
        Me.txtWorkMobileNumber = New System.Windows.Forms.TextBox
        Me.lblWorkMobileNumber = New System.Windows.Forms.Label
        Me.txtHomeAddress = New System.Windows.Forms.TextBox
        Me.lblHomeAddress = New System.Windows.Forms.Label
        Me.txtWorkAddress = New System.Windows.Forms.TextBox
        Me.lblWorkAddress = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 19
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(460, 494)
        Me.TableLayoutPanel1.TabIndex = 0
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblGN_Education, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ucfGN_Education, 1, 0)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblGN_Fix_MaritalStatus, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ucfGN_Fix_MaritalStatus, 1, 1)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblGN_Fix_Sex, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ucfGN_Fix_Sex, 1, 2)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblIdNumber, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtIdNumber, 1, 3)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblFatherName, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFatherName, 1, 4)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblDateOfBirth, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDateOfBirth, 1, 5)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPlaceOfBirth, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPlaceOfBirth, 1, 6)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblNationalNumber, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNationalNumber, 1, 7)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblInLatinName, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtInLatinName, 1, 8)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblEmailAddress, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtEmailAddress, 1, 9)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWebSiteAddress, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWebSiteAddress, 1, 10)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblBlogAddress, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.txtBlogAddress, 1, 11)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblHomePhoneNumber, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.txtHomePhoneNumber, 1, 12)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWorkPhoneNumber, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWorkPhoneNumber, 1, 13)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblFaxNumber, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFaxNumber, 1, 14)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblHomeMobileNumber, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.txtHomeMobileNumber, 1, 15)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWorkMobileNumber, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWorkMobileNumber, 1, 16)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblHomeAddress, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.txtHomeAddress, 1, 17)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWorkAddress, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWorkAddress, 1, 18)
        '
        'ucfGN_Education
        '
        Me.ucfGN_Education.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucfGN_Education.Name = "ucfGN_Education"
        Me.ucfGN_Education.TabIndex = 0
        Me.ucfGN_Education.TableName = "GN_Education"
        Me.ucfGN_Education.FieldId = "RowID"
        Me.ucfGN_Education.FieldDesc = "RowName"
        Me.ucfGN_Education.FieldDescCaption = "تحصیلات"
        Me.ucfGN_Education.OrderByField = "RowID"
        Me.ucfGN_Education.WhereClause = ""
        Me.lblGN_Education.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGN_Education.Name = "lblGN_Education"
        Me.lblGN_Education.Text = "تحصیلات"
        Me.lblGN_Education.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucfGN_Fix_MaritalStatus
        '
        Me.ucfGN_Fix_MaritalStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucfGN_Fix_MaritalStatus.Name = "ucfGN_Fix_MaritalStatus"
        Me.ucfGN_Fix_MaritalStatus.TabIndex = 1
        Me.ucfGN_Fix_MaritalStatus.TableName = "GN_Fix_MaritalStatus"
        Me.ucfGN_Fix_MaritalStatus.FieldId = "RowID"
        Me.ucfGN_Fix_MaritalStatus.FieldDesc = "RowName"
        Me.ucfGN_Fix_MaritalStatus.FieldDescCaption = "وضعیت تاهل"
        Me.ucfGN_Fix_MaritalStatus.OrderByField = "RowID"
        Me.ucfGN_Fix_MaritalStatus.WhereClause = ""
        Me.lblGN_Fix_MaritalStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGN_Fix_MaritalStatus.Name = "lblGN_Fix_MaritalStatus"
        Me.lblGN_Fix_MaritalStatus.Text = "وضعیت تاهل"
        Me.lblGN_Fix_MaritalStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucfGN_Fix_Sex
        '
        Me.ucfGN_Fix_Sex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucfGN_Fix_Sex.Name = "ucfGN_Fix_Sex"
        Me.ucfGN_Fix_Sex.TabIndex = 2
        Me.ucfGN_Fix_Sex.TableName = "GN_Fix_Sex"
        Me.ucfGN_Fix_Sex.FieldId = "RowID"
        Me.ucfGN_Fix_Sex.FieldDesc = "RowName"
        Me.ucfGN_Fix_Sex.FieldDescCaption = "جنسیت"
        Me.ucfGN_Fix_Sex.OrderByField = "RowID"
        Me.ucfGN_Fix_Sex.WhereClause = ""
        Me.lblGN_Fix_Sex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGN_Fix_Sex.Name = "lblGN_Fix_Sex"
        Me.lblGN_Fix_Sex.Text = "جنسیت"
        Me.lblGN_Fix_Sex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIdNumber
        '
        Me.txtIdNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtIdNumber.Name = "txtIdNumber"
        Me.txtIdNumber.TabIndex = 3
        Me.lblIdNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblIdNumber.Name = "lblIdNumber"
        Me.lblIdNumber.Text = "شماره شناسنامه"
        Me.lblIdNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFatherName
        '
        Me.txtFatherName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFatherName.Name = "txtFatherName"
        Me.txtFatherName.TabIndex = 4
        Me.lblFatherName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFatherName.Name = "lblFatherName"
        Me.lblFatherName.Text = "نام پدر"
        Me.lblFatherName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDateOfBirth
        '
        Me.txtDateOfBirth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDateOfBirth.Name = "txtDateOfBirth"
        Me.txtDateOfBirth.TabIndex = 5
        Me.lblDateOfBirth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateOfBirth.Name = "lblDateOfBirth"
        Me.lblDateOfBirth.Text = "تاریخ تولد"
        Me.lblDateOfBirth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPlaceOfBirth
        '
        Me.txtPlaceOfBirth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPlaceOfBirth.Name = "txtPlaceOfBirth"
        Me.txtPlaceOfBirth.TabIndex = 6
        Me.lblPlaceOfBirth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPlaceOfBirth.Name = "lblPlaceOfBirth"
        Me.lblPlaceOfBirth.Text = "محل تولد"
        Me.lblPlaceOfBirth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNationalNumber
        '
        Me.txtNationalNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNationalNumber.Name = "txtNationalNumber"
        Me.txtNationalNumber.TabIndex = 7
        Me.lblNationalNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNationalNumber.Name = "lblNationalNumber"
        Me.lblNationalNumber.Text = "کد ملی"
        Me.lblNationalNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInLatinName
        '
        Me.txtInLatinName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInLatinName.Name = "txtInLatinName"
        Me.txtInLatinName.TabIndex = 8
        Me.lblInLatinName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInLatinName.Name = "lblInLatinName"
        Me.lblInLatinName.Text = "نام لاتین"
        Me.lblInLatinName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.TabIndex = 9
        Me.lblEmailAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmailAddress.Name = "lblEmailAddress"
        Me.lblEmailAddress.Text = "پست الکترونیک"
        Me.lblEmailAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWebSiteAddress
        '
        Me.txtWebSiteAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWebSiteAddress.Name = "txtWebSiteAddress"
        Me.txtWebSiteAddress.TabIndex = 10
        Me.lblWebSiteAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWebSiteAddress.Name = "lblWebSiteAddress"
        Me.lblWebSiteAddress.Text = "وب سایت"
        Me.lblWebSiteAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBlogAddress
        '
        Me.txtBlogAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBlogAddress.Name = "txtBlogAddress"
        Me.txtBlogAddress.TabIndex = 11
        Me.lblBlogAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBlogAddress.Name = "lblBlogAddress"
        Me.lblBlogAddress.Text = "وبلاگ"
        Me.lblBlogAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHomePhoneNumber
        '
        Me.txtHomePhoneNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHomePhoneNumber.Name = "txtHomePhoneNumber"
        Me.txtHomePhoneNumber.TabIndex = 12
        Me.lblHomePhoneNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHomePhoneNumber.Name = "lblHomePhoneNumber"
        Me.lblHomePhoneNumber.Text = "تلفن منزل"
        Me.lblHomePhoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWorkPhoneNumber
        '
        Me.txtWorkPhoneNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWorkPhoneNumber.Name = "txtWorkPhoneNumber"
        Me.txtWorkPhoneNumber.TabIndex = 13
        Me.lblWorkPhoneNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWorkPhoneNumber.Name = "lblWorkPhoneNumber"
        Me.lblWorkPhoneNumber.Text = "تلفن محل کار"
        Me.lblWorkPhoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFaxNumber
        '
        Me.txtFaxNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFaxNumber.Name = "txtFaxNumber"
        Me.txtFaxNumber.TabIndex = 14
        Me.lblFaxNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFaxNumber.Name = "lblFaxNumber"
        Me.lblFaxNumber.Text = "نمابر"
        Me.lblFaxNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHomeMobileNumber
        '
        Me.txtHomeMobileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHomeMobileNumber.Name = "txtHomeMobileNumber"
        Me.txtHomeMobileNumber.TabIndex = 15
        Me.lblHomeMobileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHomeMobileNumber.Name = "lblHomeMobileNumber"
        Me.lblHomeMobileNumber.Text = "همراه شخصی"
        Me.lblHomeMobileNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWorkMobileNumber
        '
        Me.txtWorkMobileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWorkMobileNumber.Name = "txtWorkMobileNumber"
        Me.txtWorkMobileNumber.TabIndex = 16
        Me.lblWorkMobileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWorkMobileNumber.Name = "lblWorkMobileNumber"
        Me.lblWorkMobileNumber.Text = "همراه کاری"
        Me.lblWorkMobileNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHomeAddress
        '
        Me.txtHomeAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHomeAddress.Name = "txtHomeAddress"
        Me.txtHomeAddress.TabIndex = 17
        Me.lblHomeAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHomeAddress.Name = "lblHomeAddress"
        Me.lblHomeAddress.Text = "آدرس منزل"
        Me.lblHomeAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWorkAddress
        '
        Me.txtWorkAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWorkAddress.Name = "txtWorkAddress"
        Me.txtWorkAddress.TabIndex = 18
        Me.lblWorkAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWorkAddress.Name = "lblWorkAddress"
        Me.lblWorkAddress.Text = "آدرس محل کار"
        Me.lblWorkAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(290, 502)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "تایید"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(375, 502)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "انصراف"
        '
        'GN_FrmEditPerson_Temp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 536)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GN_FrmEditPerson_Temp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "اطلاعات تکمیلی شخص"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ucfGN_Education As MelriRia.ucFKSelector2
    Friend WithEvents lblGN_Education As System.Windows.Forms.Label
    Friend WithEvents ucfGN_Fix_MaritalStatus As MelriRia.ucFKSelector2
    Friend WithEvents lblGN_Fix_MaritalStatus As System.Windows.Forms.Label
    Friend WithEvents ucfGN_Fix_Sex As MelriRia.ucFKSelector2
    Friend WithEvents lblGN_Fix_Sex As System.Windows.Forms.Label
    Friend WithEvents txtIdNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblIdNumber As System.Windows.Forms.Label
    Friend WithEvents txtFatherName As System.Windows.Forms.TextBox
    Friend WithEvents lblFatherName As System.Windows.Forms.Label
    Friend WithEvents txtDateOfBirth As System.Windows.Forms.TextBox
    Friend WithEvents lblDateOfBirth As System.Windows.Forms.Label
    Friend WithEvents txtPlaceOfBirth As System.Windows.Forms.TextBox
    Friend WithEvents lblPlaceOfBirth As System.Windows.Forms.Label
    Friend WithEvents txtNationalNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblNationalNumber As System.Windows.Forms.Label
    Friend WithEvents txtInLatinName As System.Windows.Forms.TextBox
    Friend WithEvents lblInLatinName As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailAddress As System.Windows.Forms.Label
    Friend WithEvents txtWebSiteAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblWebSiteAddress As System.Windows.Forms.Label
    Friend WithEvents txtBlogAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblBlogAddress As System.Windows.Forms.Label
    Friend WithEvents txtHomePhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblHomePhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtWorkPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblWorkPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtFaxNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblFaxNumber As System.Windows.Forms.Label
    Friend WithEvents txtHomeMobileNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblHomeMobileNumber As System.Windows.Forms.Label
    Friend WithEvents txtWorkMobileNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblWorkMobileNumber As System.Windows.Forms.Label
    Friend WithEvents txtHomeAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblHomeAddress As System.Windows.Forms.Label
    Friend WithEvents txtWorkAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblWorkAddress As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
