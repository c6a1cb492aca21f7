' When its button is clicked, the control calls GN_FrmSelectPerson_Show and then hides whatever
' form was assigned to CalledForm.
Imports DevComponents.DotNetBar
Public Class GN_ucMenueGeneral

    Private CalledForm_ As Form

    Public Property CalledForm() As Form
        Get
            Return CalledForm_
        End Get
        Set(ByVal value As Form)
            CalledForm_ = value
        End Set
    End Property
    Private Sub GN_FrmSelectPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_FrmSelectPerson.Click
        ERP_WinFormApp.General.GN_FormManager.GN_FrmSelectPerson_Show()
        ' This runs after the show call returns.
        HideCalledForm()
    End Sub
    Private Sub HideCalledForm()
        ' If no form was assigned, the click only makes the show call.
        If Not CalledForm_ Is Nothing Then
            CalledForm_.Hide()
        End If
    End Sub

    Public Sub UserControl_Load()
    End Sub
End Class
