Public Class AC_ucDocNumberAccounting

    ''' <summary>
    ''' The two host text boxes this control writes into. The first is the start of the range and
    ''' the second is the end. They stay Nothing until the host assigns them through the
    ''' txtDocNumber1 and txtDocNumber2 properties.
    ''' </summary>
    Dim txtDocNumber1_, txtDocNumber2_ As DevComponents.DotNetBar.Controls.TextBoxX

    ''' <summary>
    ''' Clicking the face of the button opens its drop-down menu, so the user can reach the items
    ''' without aiming for the arrow.
    ''' </summary>
    Private Sub btnSelectDocNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDocNo.Click
        Me.btnSelectDocNo.Expanded = True
    End Sub

    ''' <summary>
    ''' Fills a full range by looking up the first and last document numbers separately, putting the
    ''' first in the start box and the last in the end box.
    ''' </summary>
    Private Sub btnAllDocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDocs.Click
        ' Every menu handler requires both boxes to be attached. If either is missing, the click
        ' does nothing and no event is raised.
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        Me.txtDocNumber1_.Text = oDocH.Get_First_DocNo.ToString
        Me.txtDocNumber2_.Text = oDocH.Get_Last_DocNo.ToString

        ' Raised only after both boxes are written, so listeners can read the new range straight
        ' away.
        RaiseEvent Action_Completed()
    End Sub


    ''' <summary>
    ''' Sets the start and end boxes to the same first document number, which selects a single
    ''' document.
    ''' </summary>
    Private Sub btnFirstDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim sDocNumber As Long
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        sDocNumber = oDocH.Get_First_DocNo
        Me.txtDocNumber1_.Text = sDocNumber.ToString
        Me.txtDocNumber2_.Text = sDocNumber.ToString

        RaiseEvent Action_Completed()
    End Sub


    ''' <summary>
    ''' Same as the first-document item, but uses the last document number for both boxes.
    ''' </summary>
    Private Sub btnLastDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim sDocNumber As Long
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        sDocNumber = oDocH.Get_Last_DocNo
        Me.txtDocNumber1_.Text = sDocNumber.ToString
        Me.txtDocNumber2_.Text = sDocNumber.ToString

        RaiseEvent Action_Completed()
    End Sub


    ''' <summary>
    ''' Steps forward from the number in the start box. Whatever is in the end box is ignored and
    ''' then overwritten.
    ''' </summary>
    Private Sub btnNextDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        ' Text that does not give a number yields -1, and the handler then stops without changing
        ' anything or raising the event.
        Dim intDocNumber1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNumber1_.Text, -1)
        If intDocNumber1 = -1 Then Exit Sub

        Dim LastDoc, NextDoc As Long
        ' The step is capped at the last document. For example, if the start box holds 57 and the
        ' last document is 57, 58 becomes 57, so the selection stays on the last document.
        NextDoc = intDocNumber1 + 1
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        LastDoc = oDocH.Get_Last_DocNo
        If NextDoc > LastDoc Then
            NextDoc = LastDoc
        End If
        Me.txtDocNumber1_.Text = NextDoc.ToString
        Me.txtDocNumber2_.Text = NextDoc.ToString

        RaiseEvent Action_Completed()
    End Sub


    Private Sub btnPreviousDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        ' Uses the same parsing and -1 stop rule as the next-document handler.
        Dim intDocNumber1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNumber1_.Text, -1)
        If intDocNumber1 = -1 Then Exit Sub

        Dim LastDoc, NextDoc As Long
        ' Here LastDoc actually holds the first document number and acts as the lower bound. For
        ' example, if the start box holds 1 and the first document is 1, 0 is raised back to 1.
        NextDoc = intDocNumber1 - 1
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        LastDoc = oDocH.Get_First_DocNo
        If NextDoc < LastDoc Then
            NextDoc = LastDoc
        End If
        Me.txtDocNumber1_.Text = NextDoc.ToString
        Me.txtDocNumber2_.Text = NextDoc.ToString


        RaiseEvent Action_Completed()
    End Sub

    ''' <summary>
    ''' Asks the database layer for the number of the document marked with the opening type and puts
    ''' it in both boxes.
    ''' </summary>
    Private Sub btnEftetahieh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEftetahieh.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim sDocNumber As Long
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        sDocNumber = oDocH.Get_Eftetahieh_Ekhtetamieh_DocNo(ERP_Common.Enums.AC_Fix_DocHType.افتتاحیه)
        Me.txtDocNumber1_.Text = sDocNumber.ToString
        Me.txtDocNumber2_.Text = sDocNumber.ToString

        RaiseEvent Action_Completed()
    End Sub

    ''' <summary>
    ''' Same as the opening-document handler, but asks for the number of the document marked with
    ''' the closing type.
    ''' </summary>
    Private Sub btnEkhtetamieh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkhtetamieh.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim sDocNumber As Long
        Dim oDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        sDocNumber = oDocH.Get_Eftetahieh_Ekhtetamieh_DocNo(ERP_Common.Enums.AC_Fix_DocHType.اختتامیه)
        Me.txtDocNumber1_.Text = sDocNumber.ToString
        Me.txtDocNumber2_.Text = sDocNumber.ToString

        RaiseEvent Action_Completed()
    End Sub


    ''' <summary>
    ''' Replaces all captions and the text direction to match the current application language. It
    ''' is not called from within this class, so the host must call it. A language without a case
    ''' keeps the Persian captions set in the designer.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try

            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.عربی
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.btnSelectDocNo.Text = "حدد الوثيقة"
                    Me.btnAllDocs.Text = "جميع الوثائق"
                    Me.btnFirstDoc.Text = "الوثيقة الأولى"
                    Me.btnLastDoc.Text = "وثيقة مشاركة"
                    Me.btnNextDoc.Text = "الوثيقة التالية"
                    Me.btnPreviousDoc.Text = "الوثيقة السابقة"
                    Me.btnEftetahieh.Text = "الوثيقة فتح"
                    Me.btnEkhtetamieh.Text = "إغلاق الوثيقة"

                Case ERP_Common.Enums.Language.فارسی
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.btnSelectDocNo.Text = "انتخاب سند"
                    Me.btnAllDocs.Text = "همه اسناد"
                    Me.btnFirstDoc.Text = "اولین سند"
                    Me.btnLastDoc.Text = "آخرین سند"
                    Me.btnNextDoc.Text = "سند بعدی"
                    Me.btnPreviousDoc.Text = "سند قبلی"
                    Me.btnEftetahieh.Text = "سند افتتاحیه"
                    Me.btnEkhtetamieh.Text = "سند اختتامیه"

                Case ERP_Common.Enums.Language.انگلیسی
                    ' English is the only language set to left-to-right. Arabic and Persian both
                    ' use right-to-left.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    Me.btnSelectDocNo.Text = "Select doc"
                    Me.btnAllDocs.Text = "All Documents"
                    Me.btnFirstDoc.Text = "The first document"
                    Me.btnLastDoc.Text = "The last document"
                    Me.btnNextDoc.Text = "The next document"
                    Me.btnPreviousDoc.Text = "Previous Document"
                    Me.btnEftetahieh.Text = "Opening document"
                    Me.btnEkhtetamieh.Text = "Closing document"

            End Select
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stores only a reference to the host's box. The control later writes into that box directly,
    ''' so it must be assigned before any menu item is used.
    ''' </summary>
    Public Property txtDocNumber1() As DevComponents.DotNetBar.Controls.TextBoxX
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            txtDocNumber1_ = value
        End Set
        Get
            Return txtDocNumber1_
        End Get
    End Property

    Public Property txtDocNumber2() As DevComponents.DotNetBar.Controls.TextBoxX
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            txtDocNumber2_ = value
        End Set
        Get
            Return txtDocNumber2_
        End Get
    End Property


    ''' <summary>
    ''' Has no arguments. Handlers should read the attached text boxes to get the chosen range.
    ''' </summary>
    Public Event Action_Completed()
End Class
