''' <summary>
''' A control that fills two host-supplied text boxes with an accounting document-number range and
''' then raises Action_Completed so the host can react. The host must assign txtDocNumber1 and
''' txtDocNumber2 first, because every handler quits silently while either is Nothing. Each handler
''' creates its own AC_DocH to read bounds such as the first and last document number. All Docs sets
''' a from/to range, the Next and Previous handlers step from the number in the first box and clamp
''' to those bounds, and the remaining handlers put one number in both boxes.
''' </summary>
Public Class AC_ucDocNumberAccounting

#Region "Fields & Properties"
    ''' <summary>
    ''' References to text boxes that the host assigns through the properties below; this control
    ''' only writes their Text.
    ''' </summary>
    Private txtDocNumber1_ As DevComponents.DotNetBar.Controls.TextBoxX
    Private txtDocNumber2_ As DevComponents.DotNetBar.Controls.TextBoxX

    Public Property txtDocNumber1() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return txtDocNumber1_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            txtDocNumber1_ = value
        End Set
    End Property

    Public Property txtDocNumber2() As DevComponents.DotNetBar.Controls.TextBoxX
        Get
            Return txtDocNumber2_
        End Get
        Set(ByVal value As DevComponents.DotNetBar.Controls.TextBoxX)
            txtDocNumber2_ = value
        End Set
    End Property

#End Region

#Region "Events"
    Public Event Action_Completed()
#End Region

#Region "Form Event"

#End Region

#Region "btnSelectDocNo Event"
    Private Sub btnSelectDocNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDocNo.Click
        ' Clicking this button only expands it; no numbers are written and no event is raised.
        btnSelectDocNo.Expanded = True
    End Sub
    Private Sub btnAllDocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDocs.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub


        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        ' The first box gets the lower bound and the second the upper bound, so the range covers
        ' every document from first to last.
        Me.txtDocNumber1_.Text = db.Get_First_DocNo.ToString
        Me.txtDocNumber2_.Text = db.Get_Last_DocNo.ToString

        RaiseEvent Action_Completed()
    End Sub
    ''' <summary>
    ''' Both boxes get the same number, so the range is a single document.
    ''' </summary>
    Private Sub btnFirstDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim DocNo As Long = db.Get_First_DocNo

        txtDocNumber1_.Text = DocNo.ToString
        txtDocNumber2_.Text = DocNo.ToString

        RaiseEvent Action_Completed()
    End Sub
    Private Sub btnLastDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim DocNo As Long = db.Get_Last_DocNo

        txtDocNumber1_.Text = DocNo.ToString
        txtDocNumber2_.Text = DocNo.ToString

        RaiseEvent Action_Completed()
    End Sub
    Private Sub btnNextDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        ' -1 is passed as the fallback value, and a result of -1 is treated as no usable number.
        Dim i64DocNo As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNumber1_.Text, -1))
        ' With no usable number nothing changes and Action_Completed is not raised.
        If i64DocNo = -1 Then Exit Sub

        Dim NextDoc As Long = i64DocNo + 1
        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim LastDoc As Long = db.Get_Last_DocNo
        ' The step is capped at the last document number. For example, with 57 in the first box
        ' and a last number of 57, NextDoc becomes 58 and is capped back to 57, so clicking at the
        ' end keeps showing the last document.
        If NextDoc > LastDoc Then NextDoc = LastDoc

        txtDocNumber1_.Text = NextDoc.ToString
        txtDocNumber2_.Text = NextDoc.ToString

        RaiseEvent Action_Completed()
    End Sub
    Private Sub btnPreviousDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousDoc.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim i64DocNo As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNumber1_.Text, -1))
        If i64DocNo = -1 Then Exit Sub

        ' Only the first box is read, so any upper bound in the second box is ignored and both
        ' boxes are overwritten.
        Dim NextDoc As Long = i64DocNo - 1
        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim FirstDoc As Long = db.Get_First_DocNo

        ' The step is held at the first document number. For example, with 10 in the box and a
        ' first number of 10, NextDoc becomes 9 and is raised back to 10.
        If NextDoc < FirstDoc Then NextDoc = FirstDoc

        txtDocNumber1_.Text = NextDoc.ToString
        txtDocNumber2_.Text = NextDoc.ToString

        RaiseEvent Action_Completed()
    End Sub
    Private Sub btnEftetahieh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEftetahieh.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        ' Both boxes receive the single number returned for the Eftetahieh document type.
        Dim DocNo As Long = db.Get_Eftetahieh_Ekhtetamieh_DocNo(ERP_Common.Enums.AC_Fix_DocHType.Eftetahieh)

        txtDocNumber1_.Text = DocNo.ToString
        txtDocNumber2_.Text = DocNo.ToString

        RaiseEvent Action_Completed()
    End Sub
    Private Sub btnEkhtetamieh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkhtetamieh.Click
        If IsNothing(txtDocNumber1_) Then Exit Sub
        If IsNothing(txtDocNumber2_) Then Exit Sub

        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH
        ' Same as the Eftetahieh handler, but for the Ekhtetamieh document type.
        Dim DocNo As Long = db.Get_Eftetahieh_Ekhtetamieh_DocNo(ERP_Common.Enums.AC_Fix_DocHType.Ekhtetamieh)

        txtDocNumber1_.Text = DocNo.ToString
        txtDocNumber2_.Text = DocNo.ToString

        RaiseEvent Action_Completed()
    End Sub
#End Region

End Class
