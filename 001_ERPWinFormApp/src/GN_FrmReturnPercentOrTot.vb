''' <summary>
''' A dialog that picks a share of a total, either as a percentage or as a direct amount. The caller
''' sets TotalTot, PercentValue and TotValue before showing it. Load displays the total, applies the
''' chosen mode and then restores the caller's values. In percent mode, every change to txtPercent
''' recomputes ucmTot as percent times total over 100; in amount mode the user types ucmTot
''' directly. Saving validates, copies both inputs back to PercentValue and TotValue and sets
''' IsSelected, while any other exit leaves IsSelected as the caller set it (False by default).
''' </summary>
Public Class GN_FrmReturnPercentOrTot

#Region "Property"

    ''' <summary>
    ''' Base amount for the percentage. Calc_And_Show_Percent reads the total back from txtTotal's
    ''' text, not from this field, so the percentage applies to the rounded figure shown.
    ''' </summary>
    Private TotalTot_ As Decimal = 0
    Public Property TotalTot() As Decimal
        Get
            Return TotalTot_
        End Get
        Set(ByVal Value As Decimal)
            TotalTot_ = Value
        End Set
    End Property
    Private PercentValue_ As Decimal = 0
    Public Property PercentValue() As Decimal
        Get
            Return PercentValue_
        End Get
        Set(ByVal Value As Decimal)
            PercentValue_ = Value
        End Set
    End Property
    Private TotValue_ As Decimal = 0
    Public Property TotValue() As Decimal
        Get
            Return TotValue_
        End Get
        Set(ByVal Value As Decimal)
            TotValue_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Set True only by a successful save, so the caller can tell saving apart from Escape or Exit.
    ''' </summary>
    Private IsSelected_ As Boolean = False
    Public Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
        Set(ByVal Value As Boolean)
            IsSelected_ = Value
        End Set
    End Property

#End Region

#Region "Form"

    Private Sub GN_FrmReturnPercentOrTot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Five characters fit values such as "100" or "12.55".
        txtPercent.MaxLength = 5
        ' "#,##0" rounds to whole units, so 1234567.8 shows as "1,234,568".
        txtTotal.Text = TotalTot_.ToString("#,##0")
        Set_Percent_Or_Tot_Mode()
        ' This runs after the mode reset and raises TextChanged, which recomputes ucmTot from this
        ' percentage. The next line then overwrites ucmTot, so the stored TotValue_ wins over the
        ' computed amount.
        txtPercent.Text = PercentValue_
        ucmTot.Value = TotValue_

    End Sub

    ''' <summary>
    ''' Switching options raises CheckedChanged on both buttons, so the reset runs twice per switch.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optTot.CheckedChanged, optPercent.CheckedChanged

        Set_Percent_Or_Tot_Mode()

    End Sub
    Private Sub txtPercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercent.TextChanged

        Calc_And_Show_Percent()

    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        ' Only percent mode is checked. An amount is accepted as typed.
        If Not Validating_() Then Exit Sub
        ' Text that is not numeric is stored as 0.
        PercentValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtPercent.Text, 0D)
        TotValue_ = ucmTot.Value
        IsSelected_ = True
        Me.Close()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.F3
                ' F3 goes through the same validation as clicking the button.
                btnSaveAndClose.PerformClick()
        End Select

    End Sub


    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter on an option moves focus to the input that this option makes editable.
                txtPercent.Focus()
        End Select
    End Sub

    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmTot.Focus()
        End Select
    End Sub


    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTotal.KeyDown, txtPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter acts as Tab and follows the form's tab order. Suppressing the key stops
                ' the control from also handling Enter.
                SendKeys.Send("{TAB}")
        End Select
    End Sub


#End Region

#Region "Method"

    Private Sub Calc_And_Show_Percent()

        Try
            ' Unparseable text counts as 0. For example, 12.5 percent of "2,000" gives 250. Any
            ' exception is swallowed and leaves ucmTot unchanged.
            Dim Percent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtPercent.Text, 0D)
            Dim Tot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtTotal.Text, 0D)
            Dim TotalTot As Decimal = 0
            TotalTot = (Percent * Tot) / 100
            ucmTot.Value = TotalTot
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Set_Percent_Or_Tot_Mode()

        Try

            ' Both inputs go back to zero on every mode change. Load runs this before it shows the
            ' values the caller set. Setting txtPercent also raises TextChanged, which recomputes
            ' ucmTot from the zero percent.
            txtPercent.Text = "0"
            ucmTot.Value = 0
            ' If neither option is checked, only the reset to zero takes effect.
            If optPercent.Checked Then
                ucmTot.txtMoneyReadOnly = True
                ucmTot.txtMoneyBackColor = SystemColors.Info
                ucmTot.txtMoneyTabStop = False
                ucmTot.TabStop = False
                txtPercent.ReadOnly = False
                txtPercent.BackColor = SystemColors.Window
                txtPercent.TabStop = True
            ElseIf optTot.Checked Then
                ucmTot.txtMoneyReadOnly = False
                ucmTot.txtMoneyBackColor = SystemColors.Window
                ucmTot.txtMoneyTabStop = True
                ucmTot.TabStop = True
                txtPercent.ReadOnly = True
                txtPercent.BackColor = SystemColors.Info
                txtPercent.TabStop = False
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Function Validating_() As Boolean

        ' The percentage must be numeric and between 0 and 100 inclusive. "100" passes, while
        ' "100.5" and "-1" each show an error and put focus back on txtPercent.
        If optPercent.Checked Then
            If Not IsNumeric(txtPercent.Text) Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtPercent.Focus()
                Return False
            Else
                If CDec(txtPercent.Text) < 0 Then
                    WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                    txtPercent.Focus()
                    Return False
                ElseIf CDec(txtPercent.Text) > 100 Then
                    WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                    txtPercent.Focus()
                    Return False
                End If
            End If
        End If

        Return True

    End Function

#End Region

End Class
