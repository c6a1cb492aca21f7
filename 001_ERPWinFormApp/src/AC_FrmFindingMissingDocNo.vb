' Lists the gaps in the DocNo sequence returned by AC_DocH when the form opens. On load,
' FormLoadEvents fixes the minimum size and runs the access and settings steps before
' FindMissingNumbers. That method writes each gap into txtResult, either as a single number or as
' a "first - last" range. Closing by the button or by Escape goes through Close, which triggers
' SaveSettings.
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmFindingMissingDocNo

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

#Region " Procedures & Functions "

    Private Sub FormLoadEvents()
        FillCombo()
        ' Takes the size at load as the minimum, so the form can't be shrunk below it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        FindMissingNumbers()
    End Sub

    Private Sub FillCombo()
    End Sub


    Private Sub FindMissingNumbers()
        Try
            txtResult.Clear()
            Dim ObjDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
            Dim Dt As DataTable = ObjDocH.Select_DocNo_ForFindingMissing("")
            ' This is the last row index; an empty table gives -1, so the loop is skipped and the
            ' result stays empty.
            Dim RwCount As Integer = Dt.Rows.Count - 1
            If Dt.Rows.Count > 0 Then
                ' Reports any gap before the first row, counting from 1. For example, rows 3, 4, 7
                ' and 9 give "1 - 2" here, then "5 - 6" and "8" from the pair loop.
                Dim FirstValue As Long = 1
                Dim SecondValue As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("DocNo"), -1))
                If FirstValue < SecondValue Then
                    If FirstValue = SecondValue - 1 Then
                        txtResult.AppendText(FirstValue & vbCrLf)
                    Else
                        txtResult.AppendText(FirstValue & " - " & SecondValue - 1 & vbCrLf)
                    End If
                End If
            End If
            For i As Integer = 0 To RwCount
                Dim FirstValue As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)("DocNo"), -1))
                Dim SecondValue As Long = -1
                ' Each row is compared with the next, so gaps are only found correctly if rows
                ' come in ascending order. The last row has no successor and leaves SecondValue at
                ' -1, which ends the method.
                If (i + 1) <= RwCount Then
                    SecondValue = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i + 1)("DocNo"), -1))
                End If

                If SecondValue = -1 Then
                    'End Loop
                    Exit Sub
                Else
                    If FirstValue + 1 < SecondValue Then
                        ' A one-number gap is written alone and a wider gap as an inclusive range.
                        If FirstValue + 1 = SecondValue - 1 Then
                            txtResult.AppendText(FirstValue + 1 & vbCrLf)
                        Else
                            txtResult.AppendText(FirstValue + 1 & " - " & SecondValue - 1 & vbCrLf)
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
            ' Errors are shown rather than raised, and any lines already appended stay in
            ' txtResult.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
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
