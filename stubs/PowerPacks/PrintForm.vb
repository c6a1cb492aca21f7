' Stand-in for PrintForm of the Visual Basic Power Packs (Microsoft.VisualBasic.PowerPacks.Printing),
' which can't be had. Only the members the program calls: it takes a picture of the form's client
' area with its controls and prints it, previews it or prints it to a file, as PrintAction says,
' with its own PrinterSettings (a new one where it is given Nothing).
Namespace Microsoft.VisualBasic.PowerPacks.Printing

    Public Class PrintForm
        Inherits ComponentModel.Component

        Private PrinterSettings_ As New Drawing.Printing.PrinterSettings
        Private Picture_ As Bitmap

        Public Property DocumentName As String = "document"
        Public Property Form As Form
        Public Property PrintAction As Drawing.Printing.PrintAction = Drawing.Printing.PrintAction.PrintToPrinter
        Public Property PrintFileName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As ComponentModel.IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property PrinterSettings As Drawing.Printing.PrinterSettings
            Get
                Return PrinterSettings_
            End Get
            Set(ByVal value As Drawing.Printing.PrinterSettings)
                If value Is Nothing Then value = New Drawing.Printing.PrinterSettings
                PrinterSettings_ = value
            End Set
        End Property

        Public Sub Print()
            If Form Is Nothing Then Exit Sub
            If Form.ClientSize.Width <= 0 OrElse Form.ClientSize.Height <= 0 Then Exit Sub
            Picture_ = New Bitmap(Form.ClientSize.Width, Form.ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(Picture_)
                g.Clear(Form.BackColor)
                If Form.BackgroundImage IsNot Nothing Then g.DrawImage(Form.BackgroundImage, Point.Empty)
                DrawChildren(Form, g, Point.Empty)
            End Using
            Using Doc_ As New Drawing.Printing.PrintDocument
                Doc_.DocumentName = DocumentName
                Doc_.PrinterSettings = PrinterSettings_
                Doc_.DefaultPageSettings = PrinterSettings_.DefaultPageSettings
                AddHandler Doc_.PrintPage, AddressOf PrintPage
                Select Case PrintAction
                    Case Drawing.Printing.PrintAction.PrintToPreview
                        Using Dlg_ As New PrintPreviewDialog
                            Dlg_.Document = Doc_
                            Dlg_.ShowDialog(Form)
                        End Using
                    Case Drawing.Printing.PrintAction.PrintToFile
                        PrinterSettings_.PrintToFile = True
                        If Not String.IsNullOrEmpty(PrintFileName) Then PrinterSettings_.PrintFileName = PrintFileName
                        Doc_.Print()
                    Case Else
                        Doc_.Print()
                End Select
            End Using
            Picture_.Dispose()
            Picture_ = Nothing
        End Sub

        ''' <summary>Draws each visible child, bottom of the z-order first, then its own children over it.</summary>
        Private Shared Sub DrawChildren(ByVal Parent_ As Control, ByVal g As Graphics, ByVal Offset_ As Point)
            For i As Integer = Parent_.Controls.Count - 1 To 0 Step -1
                Dim c As Control = Parent_.Controls(i)
                If Not c.Visible OrElse c.Width <= 0 OrElse c.Height <= 0 Then Continue For
                Dim At_ As New Point(Offset_.X + c.Left, Offset_.Y + c.Top)
                Using b As New Bitmap(c.Width, c.Height)
                    c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
                    g.DrawImage(b, At_)
                End Using
                DrawChildren(c, g, At_)
            Next
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
            e.Graphics.DrawImage(Picture_, e.MarginBounds.Location)
            e.HasMorePages = False
        End Sub

    End Class

End Namespace
