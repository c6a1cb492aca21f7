Namespace MicrosoftOfficeTools
    ''' <summary>
    ''' Reads back a sheet that the program itself exported (WelmeviaLibrary.JanusGridEX.Save_In_XLS):
    ''' Unicode text with a byte-order mark, one line a row, cells separated by tabs, the first line
    ''' the column captions.
    ''' </summary>
    Public Class Excel_Read

        ''' <summary>
        ''' Asks for a file and returns it as a DataSet with one table named after the file, every
        ''' cell as text; Nothing when the user cancels.
        ''' </summary>
        Public Function GetDataFromExcel() As DataSet
            Using Dialog_ As New OpenFileDialog
                Dialog_.Filter = "Excel (*.xls)|*.xls|All files (*.*)|*.*"
                If Dialog_.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return Read_File(Dialog_.FileName)
            End Using
        End Function

        Private Function Read_File(ByVal FileName_ As String) As DataSet
            Dim Lines_ As New System.Collections.Generic.List(Of String)(System.IO.File.ReadAllLines(FileName_, System.Text.Encoding.Unicode))
            While Lines_.Count > 0 AndAlso Lines_(Lines_.Count - 1).Trim = ""
                Lines_.RemoveAt(Lines_.Count - 1)
            End While
            Dim Table_ As New DataTable(System.IO.Path.GetFileNameWithoutExtension(FileName_))
            If Lines_.Count > 0 Then
                For Each Caption_ As String In Lines_(0).Split(ControlChars.Tab)
                    Dim Name_ As String = Caption_.Trim
                    If Name_ = "" OrElse Table_.Columns.Contains(Name_) Then Name_ = "Column" & (Table_.Columns.Count + 1).ToString
                    Table_.Columns.Add(Name_, GetType(String)).Caption = Caption_.Trim
                Next
                For i As Integer = 1 To Lines_.Count - 1
                    Dim Cells_() As String = Lines_(i).Split(ControlChars.Tab)
                    Dim Row_ As DataRow = Table_.NewRow
                    For c As Integer = 0 To Math.Min(Cells_.Length, Table_.Columns.Count) - 1
                        Row_(c) = Cells_(c)
                    Next
                    Table_.Rows.Add(Row_)
                Next
            End If
            Dim Ds_ As New DataSet
            Ds_.Tables.Add(Table_)
            Return Ds_
        End Function

    End Class
End Namespace
