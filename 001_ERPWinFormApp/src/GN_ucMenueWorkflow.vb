''' <summary>
''' A menu control: its button calls General.GN_FormManager.WF_FrmSelectWorkflow_Show, then hides
''' the form stored in CalledForm.
''' </summary>
Public Class GN_ucMenueWorkflow


    Private CalledForm_ As Windows.Forms.Form

    Public Property CalledForm() As Form
        Get
            Return CalledForm_
        End Get
        Set(ByVal value As Form)
            CalledForm_ = (value)
        End Set
    End Property

    Private Sub WF_FrmSelectWorkflow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWF_FrmSelectWorkflow.Click
        General.GN_FormManager.WF_FrmSelectWorkflow_Show()
        HideCalledForm()
    End Sub
    Private Sub HideCalledForm()
        ' When CalledForm was never set, the click only shows the new form and hides nothing.
        If (CalledForm_ IsNot Nothing) Then
            CalledForm_.Hide()
        End If
    End Sub

    Public Sub UserControl_Load()

    End Sub
End Class
