' Part of the stand-in for the FastReport reporting library, which can't be had: the plain preview
' window that FastReport.Report.Show opens, one tab with a read-only grid for each registered source.
Namespace FastReport

    Friend Class PreviewForm
        Inherits Form

        Friend Sub New(ByVal sources As IEnumerable(Of Data.ReportDataSource))
            Text = "پیش نمایش گزارش"
            RightToLeft = RightToLeft.Yes
            StartPosition = FormStartPosition.CenterScreen
            Size = New Size(800, 600)
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            For Each s As Data.ReportDataSource In sources
                Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
                    .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
                Dim table As DataTable = s.Table()
                AddHandler grid.DataBindingComplete,
                    Sub()
                        If table Is Nothing Then Exit Sub
                        For Each c As DataGridViewColumn In grid.Columns
                            If table.Columns.Contains(c.DataPropertyName) Then c.HeaderText = table.Columns(c.DataPropertyName).Caption
                        Next
                    End Sub
                grid.DataSource = s.Bindable()
                Dim page As New TabPage(s.Name)
                page.Controls.Add(grid)
                tabs.TabPages.Add(page)
            Next
            Controls.Add(tabs)
        End Sub

    End Class

End Namespace
