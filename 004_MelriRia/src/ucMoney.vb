''' <summary>
''' Wraps the txtMoney text box as an amount entry field. Each text change turns a trailing "*" into
''' "000" and a trailing "/" into "00", then rewrites numeric text with thousands separators. It
''' raises TextChenged on every change, and ValueChanged only while the box has focus. Value parses
''' the shown text back into a decimal, and Enter can move focus on to the next control. The other
''' properties pass straight through to the inner box.
''' </summary>
<ToolboxBitmapAttribute(GetType(ucMoney), "uc_MoneyTextBox.bmp")> _
Public Class ucMoney
    Public Delegate Sub ValueChangedEventHandler()
    Public Delegate Sub TextChengedEventHandler()
    Private ValueValue As Decimal
    Private LostFocusAfterSelectValue As Boolean = True
    Public Event TextChenged As TextChengedEventHandler
    Public Event ValueChanged As ValueChangedEventHandler
    Private Sub txtMoney_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoney.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Select Case LostFocusAfterSelectValue
                    Case True
                        e.Handled = True
                        e.SuppressKeyPress = True
                        ' With LostFocusAfterSelect true, Enter is swallowed so the box never sees
                        ' it. A Tab keystroke sent to the active window then moves focus to the
                        ' next control in tab order.
                        SendKeys.Send("{TAB}")
                End Select
        End Select
    End Sub
    Private Sub txtMoney_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMoney.TextChanged
        If txtMoney.Text.Trim.Length >= 1 Then
            If Microsoft.VisualBasic.Right(txtMoney.Text.Trim, 1) = "*" Then
                ' Assigning Text re-enters this handler, so "12*" becomes "12000" and the nested
                ' pass formats it as "12,000".
                txtMoney.Text = txtMoney.Text.Trim.Substring(0, txtMoney.Text.Trim.Length - 1) & "000"
            ElseIf Microsoft.VisualBasic.Right(txtMoney.Text.Trim, 1) = "/" Then
                txtMoney.Text = txtMoney.Text.Trim.Substring(0, txtMoney.Text.Trim.Length - 1) & "00"
            End If
        End If
        RaiseEvent TextChenged()
        If IsNumeric(sender.Text) Then
            ' The "#,##0" format groups digits and shows no decimals, e.g. 1234567 becomes
            ' "1,234,567".
            sender.Text = (CDec(sender.Text)).ToString("#,##0")
            If txtMoney.Focused = True Then
                ' Rewriting Text moves the caret, so it is put back after the last digit.
                txtMoney.Select(txtMoney.TextLength, 0)
                RaiseEvent ValueChanged()
            End If
        ElseIf txtMoney.Focused = True Then
            RaiseEvent ValueChanged()
        End If
    End Sub
    Property Value() As Decimal
        Get
            If IsNumeric(txtMoney.Text) Then
                ValueValue = CDec(txtMoney.Text)
            Else
                ' CDec(Nothing) is 0, so empty or non-numeric text reads as zero.
                ValueValue = CDec(Nothing)
            End If

            Return ValueValue
        End Get
        Set(ByVal value As Decimal)
            ValueValue = value
            ' The decimal is converted to text here, and the TextChanged pass that follows applies
            ' the grouping format.
            txtMoney.Text = ValueValue
        End Set
    End Property
    Property LostFocusAfterSelect() As Boolean
        Get
            Return LostFocusAfterSelectValue
        End Get
        Set(ByVal value As Boolean)
            LostFocusAfterSelectValue = value
        End Set
    End Property
    Private txtMoneyTabStop_ As Boolean
    Property txtMoneyTabStop() As Boolean
        Get
            ' The getter reads the inner box each time, so the field only mirrors its state.
            txtMoneyTabStop_ = txtMoney.TabStop
            Return txtMoneyTabStop_
        End Get
        Set(ByVal value As Boolean)
            txtMoneyTabStop_ = value
            txtMoney.TabStop = value
        End Set
    End Property


    Private txtMoneyBackColor_ As Color
    Property txtMoneyBackColor() As Color
        Get
            txtMoneyBackColor_ = txtMoney.BackColor
            Return txtMoneyBackColor_
        End Get
        Set(ByVal value As Color)
            txtMoneyBackColor_ = value
            txtMoney.BackColor = value
        End Set
    End Property
    Private txtMoneyReadOnly_ As Boolean
    Property txtMoneyReadOnly() As Boolean
        Get
            txtMoneyReadOnly_ = txtMoney.ReadOnly
            Return txtMoneyReadOnly_
        End Get
        Set(ByVal value As Boolean)
            txtMoneyReadOnly_ = value
            txtMoney.ReadOnly = value
        End Set
    End Property


    Private Sub ucMoney_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.FontChanged
        txtMoney.Font = Font
    End Sub
End Class
