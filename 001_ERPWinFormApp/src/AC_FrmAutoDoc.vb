' This is a data-entry form that issues documents for rows chosen in a grid. Picking a system
' passes it to the document-header selector and refills the auto-document list, and picking an
' auto-document type refills the grid. Escape closes the form and F2 runs save-and-new. Saving
' validates first, inserts, then clears the form for the next entry or closes it. Settings are
' saved whenever the form closes.
Imports ERP_Common.Enums
Imports ERP_WinFormApp.General
Imports WelmeviaLibrary.WelmeviaValidation

Partial Public Class AC_FrmAutoDoc

    Public CalledForm_ As Windows.Forms.Form = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so focus moves to the next control. Setting Handled and
    ''' SuppressKeyPress stops the Enter key from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub cboGN_Fix_Systems_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGN_Fix_Systems.SelectedValueChanged
        ' The selector gets the new system before the auto-document list is refilled, so the
        ' selector and the list stay in step.
        Me.ucDocHSelector1.GN_Fix_Systems_ID = CType(cboGN_Fix_Systems.SelectedValue, GN_Fix_Systems)
        Me.Fill_Combo_AC_AutoDoc()
    End Sub

    Private Sub cboAC_Fix_AutoDoc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAC_Fix_AutoDoc.SelectedIndexChanged
        Fill_Grid()
    End Sub

#Region "Save"

    ''' <summary>
    ''' Passing False keeps the form open and clears it for another entry. A failed validation
    ''' returns before any insert is tried.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        End If

        '----------------
        ERP_Common.PublicVariables.Err_.ClearErr()

        If Not INSERT_() Then
            ERP_Common.PublicVariables.Err_.MsgErr()
            Exit Sub
        Else
            If IsCloseAfterSave_ Then
                Me.Close()
            Else
                CLEAR_DATA_()
            End If
        End If
    End Sub

#End Region

#Region "Validating..."

    Private Function Validating_() As Boolean

        If Not GN_Validation.CanInsert(True) Then
            Return False
        End If

        ' This instance is used only to look up existing document headers inside the loop below.
        Dim _DocH_DB As New ERP_DatabaseLayer.Accounting.AC_DocD
        If Not Me.ucDocHSelector1.IsValid_DocData Then
            Return False
        End If

        For Each _SI As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
            ' A missing or non-numeric RowID becomes -1 rather than throwing.
            Dim _ID_ As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_SI.GetRow.Cells("RowID").Value, -1), Int64)
            ' Any result other than -1 means this row and auto-document type already have a
            ' header. The grid then moves to the offending row, and the first such row stops the
            ' whole save.
            If _DocH_DB.Get_AC_DocH_ID(CType(Me.cboAC_Fix_AutoDoc.SelectedValue, AC_Fix_AutoDoc), _ID_) <> -1 Then
                Me.GridEX1.MoveTo(_SI.GetRow)
                WelmeviaLibrary.Msg.Err("برای رکورد انتخاب شده قبلآ سند حسابداری صادر شده است" & vbCrLf & _
                             "امکان ادامه عملیات وجود ندارد", "خطا")
                Return False
            End If
        Next

        Return True
    End Function

#End Region

End Class
