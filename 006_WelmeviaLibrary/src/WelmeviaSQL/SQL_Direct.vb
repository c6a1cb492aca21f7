Namespace WelmeviaSQL

    ''' <summary>Runs a ready SQL text on its own connection, opened and closed for the one call.</summary>
    Public NotInheritable Class SQL_Direct

        ''' <summary>Fills a DataSet with the rows of Query_; the first table is named TableName_.</summary>
        Public Shared Function ReturnDataset(ByVal ConnectionString_ As String, ByVal Query_ As String, ByVal TableName_ As String) As DataSet
            Dim DataSet_ As New DataSet
            Using Connection_ As New SqlConnection(ConnectionString_)
                Using Command_ As New SqlCommand(Query_, Connection_)
                    Command_.CommandTimeout = 2000
                    Using Adapter_ As New SqlDataAdapter(Command_)
                        Connection_.Open()
                        If TableName_ Is Nothing OrElse TableName_.Trim = "" Then
                            Adapter_.Fill(DataSet_)
                        Else
                            Adapter_.Fill(DataSet_, TableName_)
                        End If
                    End Using
                End Using
            End Using
            Return DataSet_
        End Function

        ''' <summary>
        ''' Runs CommandText_ and returns the rows it touched. A script is run batch by batch, split
        ''' at its lines that hold only GO.
        ''' </summary>
        Public Shared Function ExecuteNonQuery_(ByVal ConnectionString_ As String, ByVal CommandText_ As String) As Integer
            Dim Result_ As Integer = 0
            Dim Batches_ As String() = System.Text.RegularExpressions.Regex.Split(If(CommandText_, ""), "^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Using Connection_ As New SqlConnection(ConnectionString_)
                Connection_.Open()
                For Each Batch_ As String In Batches_
                    If Batch_.Trim = "" Then Continue For
                    Using Command_ As New SqlCommand(Batch_, Connection_)
                        Command_.CommandTimeout = 2000
                        Dim Rows_ As Integer = Command_.ExecuteNonQuery()
                        If Rows_ > 0 Then Result_ += Rows_
                    End Using
                Next
            End Using
            Return Result_
        End Function

    End Class

End Namespace
