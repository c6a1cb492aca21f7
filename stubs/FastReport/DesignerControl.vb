' Stand-in for FastReport.Design.StandardDesigner.DesignerControl of the FastReport reporting
' library, which can't be had. A report designer is not rebuilt: the control shows the report's
' definition as text, and an edit is written back into the report when the report is read again.
Namespace FastReport.Design.StandardDesigner

    Public Class DesignerControl
        Inherits UserControl
        Implements ComponentModel.ISupportInitialize

        Private ReadOnly txtDefinition As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both,
            .WordWrap = False, .AcceptsTab = True, .Dock = DockStyle.Fill, .RightToLeft = RightToLeft.No}

        Private ReportValue As Report

        Public Sub New()
            Controls.Add(txtDefinition)
        End Sub

        Public Property Report As Report
            Get
                If ReportValue IsNot Nothing AndAlso txtDefinition.Modified Then
                    ReportValue.DefinitionText = txtDefinition.Text
                    txtDefinition.Modified = False
                End If
                Return ReportValue
            End Get
            Set(ByVal value As Report)
                ReportValue = value
                txtDefinition.Text = If(value Is Nothing, "", value.DefinitionText)
                txtDefinition.Modified = False
            End Set
        End Property

        ''' <summary>Kept only; the hosting form asks about saving itself.</summary>
        Public Property AskSave As Boolean

        ''' <summary>Kept only; the text designer has no panels to lay out.</summary>
        Public Property LayoutState As String

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
