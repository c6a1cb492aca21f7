' Loads the tables returned by Excel_Read into a DataSet, lists each table's name in a combo box,
' and on View builds grid columns for the chosen table and binds it to the grid. Open File must
' run before View, and View reads the combo box's selected index as a table index, so the combo
' order must match ds_.Tables. After binding, View_Complete lets a host use CurrentTable and
' CurrentGridEX.
Imports ERP_Common.MicrosoftOfficeTools

Public Class ucReadExcel
    ''' <summary>
    ''' Raised only after a successful bind in btnView_Click, never on its early exits.
    ''' </summary>
    Public Event View_Complete()
    ''' <summary>
    ''' Replaced on each Open File, and becomes Nothing if GetDataFromExcel returns Nothing.
    ''' </summary>
    Private ds_ As New DataSet
    Private currentTable_ As DataTable
    Private OwnerForm_ As Form
    Public ReadOnly Property DS() As DataSet
        Get
            Return ds_
        End Get
    End Property
    Public ReadOnly Property CurrentTable() As DataTable
        Get
            Return currentTable_
        End Get
    End Property
    Public Property OwnerForm() As Form
        Get
            Return OwnerForm_
        End Get
        Set(ByVal Value As Form)
            OwnerForm_ = Value
        End Set
    End Property
    Public Property CurrentGridEX() As Janus.Windows.GridEX.GridEX
        Get
            Return GridEX1
        End Get
        Set(ByVal value As Janus.Windows.GridEX.GridEX)
            GridEX1 = value
        End Set
    End Property
    ''' <summary>
    ''' These color properties return the legend labels' BackColor, so changing a label in the
    ''' designer changes what the host gets.
    ''' </summary>
    Public ReadOnly Property InsertdCorrectly_Color() As Drawing.Color
        Get
            Return lblInsertdCorrectly.BackColor
        End Get
    End Property
    Public ReadOnly Property InsertedWithError_Color() As Drawing.Color
        Get
            Return lblInsertedWithError.BackColor
        End Get
    End Property
    Public ReadOnly Property NotInserted_Color() As Drawing.Color
        Get
            Return lblNotInserted.BackColor
        End Get
    End Property
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GridEX1.KeepRowSettings = True
    End Sub
    Private Sub btnOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Dim f_excel_ As New Excel_Read
        ' Cleared before loading so an empty or failed load leaves no stale table names.
        ComboBoxEx1.Items.Clear()
        ds_ = f_excel_.GetDataFromExcel
        If Not IsNothing(ds_) Then
            For i As Integer = 0 To ds_.Tables.Count - 1
                ComboBoxEx1.Items.Add(ds_.Tables(i).TableName)
            Next
            If ComboBoxEx1.Items.Count > 0 Then
                ' Preselecting the first table lets View work without the user picking one.
                ComboBoxEx1.SelectedIndex = 0
            End If
        End If

    End Sub
    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView.Click
        ' Unbinding and clearing first means any early exit below leaves an empty grid, not the
        ' previous table.
        GridEX1.DataSource = Nothing
        GridEX1.CurrentTable.Columns.Clear()
        If ComboBoxEx1.Items.Count = 0 Then
            Exit Sub
        End If
        If ComboBoxEx1.SelectedIndex = -1 Then
            Exit Sub
        End If
        If IsNothing(ds_) Then
            Exit Sub
        End If
        ' Item i of the combo box was added from ds_.Tables(i), so the index maps directly.
        currentTable_ = DS.Tables(ComboBoxEx1.SelectedIndex)
        Dim j As Integer = 0
        For Each dc As DataColumn In currentTable_.Columns
            j = j + 1
            Dim GridEXColumn As New Janus.Windows.GridEX.GridEXColumn
            With GridEXColumn
                ' Keys count from 1 in column order, e.g. the third column gets "Column3".
                .Key = "Column" & j.ToString
                .DataMember = dc.ColumnName
                .Caption = dc.Caption
            End With
            GridEX1.CurrentTable.Columns.Add(GridEXColumn)
        Next
        GridEX1.DataSource = currentTable_
        RaiseEvent View_Complete()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
        End Select
    End Sub
    Private Sub btnFieldChooser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFieldChooser.Click
        ' OwnerForm_ becomes the owner of the chooser window, shown with a fixed caption.
        GridEX1.ShowFieldChooser(OwnerForm_, "نمایش ستونهای مخفی")
    End Sub
End Class
