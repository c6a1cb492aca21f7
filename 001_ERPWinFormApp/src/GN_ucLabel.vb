''' <summary>
''' A user control made of a main label and eight small resize labels, which are shown only while
''' EditMode is true. Pressing the left button on a resize label records that label in
''' SelectedResizeLabel. The shared MouseUp handler then reads that record, changes the width only
''' when the recorded label is lblResize2, and clears the record. Do_Resize lets outside code send a
''' mouse-up down the same path. Clicks on the main label are raised again as LabelMain_Click,
''' passing the control itself. Text, size, location and font are plain stored values, and of the
''' stored values only OwnerForm is read here, by the resize logic.
''' </summary>
Public Class GN_ucLabel
    Private OwnerForm_ As Form
    Private TextValue_ As String = ""
    Private SizeValue_ As Size
    Private LocationValue_ As Point
    Private FontValue_ As Font

    Private EditMode_ As Boolean = False
    ''' <summary>
    ''' Set by MouseDown and read, then cleared, by MouseUp. While it is Nothing, a mouse-up from
    ''' the control or from the main label changes no size.
    ''' </summary>
    Private SelectedResizeLabel As Label = Nothing

    Public Property OwnerForm() As Form
        Get
            Return OwnerForm_
        End Get
        Set(ByVal value As Form)
            OwnerForm_ = value
        End Set
    End Property
    Public Property TextValue() As String
        Get
            Return TextValue_
        End Get
        Set(ByVal value As String)
            TextValue_ = value
        End Set
    End Property
    Public Property SizeValue() As Size
        Get
            Return SizeValue_
        End Get
        Set(ByVal value As Size)
            SizeValue_ = value
        End Set
    End Property
    Public Property LocationValue() As Point
        Get
            Return LocationValue_
        End Get
        Set(ByVal value As Point)
            LocationValue_ = value
        End Set
    End Property
    Public Property FontValue() As Font
        Get
            Return FontValue_
        End Get
        Set(ByVal value As Font)
            FontValue_ = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the flag makes all eight resize labels visible or hidden together, while getting it
    ''' only returns the stored value.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return EditMode_
        End Get
        Set(ByVal value As Boolean)
            EditMode_ = value

            If EditMode_ = True Then
                lblResize1.Visible = True
                lblResize2.Visible = True
                lblResize3.Visible = True
                lblResize4.Visible = True
                lblResize5.Visible = True
                lblResize6.Visible = True
                lblResize7.Visible = True
                lblResize8.Visible = True
            Else
                lblResize1.Visible = False
                lblResize2.Visible = False
                lblResize3.Visible = False
                lblResize4.Visible = False
                lblResize5.Visible = False
                lblResize6.Visible = False
                lblResize7.Visible = False
                lblResize8.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes an outside mouse-up to the shared handler. The sender must be a Control and Me.Parent
    ''' must be set, because the handler maps e.Location from the sender's coordinates into the
    ''' parent's coordinates.
    ''' </summary>
    Public Sub Do_Resize(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        lblResize1_MouseUp(sender, e)
    End Sub
    ''' <summary>
    ''' Only a left press records a resize label, so a press with another button leaves any earlier
    ''' choice in place.
    ''' </summary>
    Private Sub lblResize1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblResize1.MouseDown, lblResize2.MouseDown, lblResize3.MouseDown, lblResize4.MouseDown, lblResize5.MouseDown, lblResize6.MouseDown, lblResize7.MouseDown, lblResize8.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            SelectedResizeLabel = DirectCast(sender, Label)
        End If
    End Sub

    Private Sub lblResize1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblResize1.MouseMove

    End Sub
    Private Sub lblResize1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, lblMain.MouseUp, lblResize1.MouseUp, lblResize2.MouseUp, lblResize3.MouseUp, lblResize4.MouseUp, lblResize5.MouseUp, lblResize6.MouseUp, lblResize7.MouseUp, lblResize8.MouseUp
        ' NewX is the mouse X mapped from whichever control raised MouseUp into the parent's
        ' coordinates and is compared with Me.Right below; NewY is e.Location.Y shifted by 40.
        Dim NewX As Integer = Me.Parent.PointToClient(DirectCast(sender, Control).PointToScreen(e.Location)).X
        Dim NewY As Integer = e.Location.Y + 40
        If SelectedResizeLabel IsNot Nothing Then
            ' The recorded label is matched by its upper-cased name. Only lblResize2 has code, and
            ' that code moves the right edge, so a release after pressing any other resize label
            ' only clears the record.
            Select Case SelectedResizeLabel.Name.ToUpper
                Case lblResize1.Name.ToUpper

                Case lblResize2.Name.ToUpper
                    ' When NewX equals Me.Right, neither branch runs and the width stays the same.
                    If NewX > Me.Right Then
                        Dim NewWidth As Integer = Me.Width + (NewX - Me.Right)
                        ' OwnerForm must be set before a widening drag reaches here. Example: Left
                        ' 100, Width 234, NewX 354 gives NewWidth 254, capped at
                        ' OwnerForm.Right - 20.
                        If NewWidth > OwnerForm_.Right Then
                            NewWidth = OwnerForm_.Right - 20
                        End If
                        Me.Width = NewWidth
                    ElseIf NewX < Me.Right Then
                        ' Example: Left 100, Width 234, NewX 294 gives NewWidth 194,
                        ' floored at 20.
                        Dim NewWidth As Integer = Me.Width - (Me.Right - NewX)
                        If NewWidth < 20 Then
                            NewWidth = 20
                        End If
                        Me.Width = NewWidth
                    End If

                Case lblResize3.Name.ToUpper

                Case lblResize4.Name.ToUpper

                Case lblResize5.Name.ToUpper

                Case lblResize6.Name.ToUpper

                Case lblResize7.Name.ToUpper

                Case lblResize8.Name.ToUpper

            End Select
        End If
        ' The record is cleared after every mouse-up, whichever control raised it, so each resize
        ' needs a new MouseDown on a resize label.
        SelectedResizeLabel = Nothing
    End Sub

    ''' <summary>
    ''' Handlers receive the user control itself rather than the inner label, so they can read its
    ''' properties straight away.
    ''' </summary>
    Public Event LabelMain_Click(ByVal sender As GN_ucLabel)
    Private Sub lblMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMain.Click
        RaiseEvent LabelMain_Click(Me)
    End Sub
End Class
