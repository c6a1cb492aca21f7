''' <summary>
''' Each menu button opens another form through General.GN_FormManager, then hides the form stored
''' in CalledForm, which the host must set first.
''' </summary>
Public Class GN_ucMenueSetting
#Region "Declare"

    Private CalledForm_ As Form
    Public Property CalledForm() As Form
        Get
            Return CalledForm_
        End Get
        Set(ByVal Value As Form)
            CalledForm_ = Value
        End Set
    End Property
#End Region

    Private Sub GN_FrmSelectFix_Report_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGN_FrmSelectFix_Report.Click
        General.GN_FormManager.GN_FrmSelectFix_Report_Show()
        Me.HideCalledForm()
    End Sub

    Private Sub HideCalledForm()
        ' With CalledForm unset, nothing is hidden, but the new form still opens.
        If CalledForm_ IsNot Nothing Then CalledForm_.Hide()
    End Sub


    Public Sub UserControl_Load()


    End Sub
End Class
