''' <summary>
''' Shows a busy indicator that lights one of six labels in navy at a time, stepping to the next
''' label on each Timer1 tick. StartProgress clears the labels, starts the timer and shows the
''' control. StopProgress stops the timer, resets the position and hides the control. Each tick
''' raises ProgressTick first, so a handler can stop the animation before the next label is drawn.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(ucMoney), "ucProgress.bmp")> Public Class ucProgress

    Dim currentLabelIndex As Integer = 0
    Dim BeforeLabelIndex As Integer = 0
    Dim NextLabelIndex As Integer = 1
    Public Delegate Sub ProgressTickEventHandler()
    Public Event ProgressTick As ProgressTickEventHandler
    Private TimerInterval_ As Integer
    Public Property TimerInterval() As Integer
        Get
            TimerInterval_ = Timer1.Interval
            Return TimerInterval_
        End Get
        Set(ByVal value As Integer)
            TimerInterval_ = value
            Timer1.Interval = value
        End Set
    End Property
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        RaiseEvent ProgressTick()
        System.Windows.Forms.Application.DoEvents()
        ' DoEvents lets queued messages run, and one of them may call StopProgress. In that case
        ' the tick ends here rather than lighting a label on a hidden control.
        If Not Timer1.Enabled Then Exit Sub
        ChangeAllLabelsBackColor(Color.Transparent)
        ChangeCurrentLabel()
        Dim _ctr As Control
        For Each _ctr In Controls
            If TypeOf _ctr Is Label Then
                Dim _lbl As Label
                _lbl = _ctr
                ' A label is lit when its Tag matches the current position as text, e.g. Tag "3"
                ' on the third step.
                If _lbl.Tag = currentLabelIndex.ToString Then
                    _lbl.BackColor = System.Drawing.Color.Navy
                End If
            End If
        Next
        Refresh()
    End Sub
    Private Sub ChangeCurrentLabel()
        ' Positions cycle 1 through 6 and wrap back to 1. From 0, the state on creation or after
        ' StopProgress, the first tick lands on 1.
        Select Case currentLabelIndex
            Case 0
                BeforeLabelIndex = 1
                currentLabelIndex = 1
                NextLabelIndex = 2
            Case 1
                BeforeLabelIndex = 1
                currentLabelIndex = 2
                NextLabelIndex = 3
            Case 2
                BeforeLabelIndex = 2
                currentLabelIndex = 3
                NextLabelIndex = 4
            Case 3
                BeforeLabelIndex = 3
                currentLabelIndex = 4
                NextLabelIndex = 5
            Case 4
                BeforeLabelIndex = 4
                currentLabelIndex = 5
                NextLabelIndex = 6
            Case 5
                BeforeLabelIndex = 5
                currentLabelIndex = 6
                NextLabelIndex = 7
            Case 6
                BeforeLabelIndex = 6
                currentLabelIndex = 1
                NextLabelIndex = 6
        End Select
    End Sub
    Private Sub ChangeAllLabelsBackColor(ByVal color_ As Color)
        lbl1.BackColor = color_
        lbl2.BackColor = color_
        lbl3.BackColor = color_
        lbl4.BackColor = color_
        lbl5.BackColor = color_
        lbl6.BackColor = color_
    End Sub
    ''' <summary>
    ''' The position is not reset here, so restarting without StopProgress continues from the last
    ''' lit label.
    ''' </summary>
    Sub StartProgress()
        ChangeAllLabelsBackColor(Color.Transparent)
        Timer1.Enabled = True
        Timer1.Start()
        Visible = True
        Refresh()
    End Sub
    Sub StopProgress()
        ChangeAllLabelsBackColor(Color.Transparent)
        Timer1.Enabled = False
        Timer1.Stop()
        currentLabelIndex = 0
        BeforeLabelIndex = 0
        NextLabelIndex = 1
        Visible = False
        Refresh()
    End Sub
End Class
