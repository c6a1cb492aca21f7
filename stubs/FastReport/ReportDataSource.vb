' Stand-in for the data sources of the FastReport reporting library, which can't be had: one piece
' of data registered with a FastReport.Report under a name.
Namespace FastReport.Data

    Public Class ReportDataSource

        Public ReadOnly Property Name As String
        Public ReadOnly Property Data As Object

        Friend Sub New(ByVal name As String, ByVal data As Object)
            Me.Name = name
            Me.Data = data
        End Sub

        ''' <summary>The data in a form a grid binds to: lists as they are, other sequences copied, a single object as one row.</summary>
        Friend Function Bindable() As Object
            If TypeOf Data Is ComponentModel.IListSource OrElse TypeOf Data Is IList Then Return Data
            Dim rows As New List(Of Object)
            If TypeOf Data Is IEnumerable AndAlso Not TypeOf Data Is String Then
                For Each o As Object In CType(Data, IEnumerable)
                    rows.Add(o)
                Next
            ElseIf Data IsNot Nothing Then
                rows.Add(Data)
            End If
            Return rows
        End Function

        ''' <summary>The table behind the data, whose column captions head the grid; Nothing if none.</summary>
        Friend Function Table() As DataTable
            If TypeOf Data Is DataView Then Return CType(Data, DataView).Table
            Return TryCast(Data, DataTable)
        End Function

    End Class

End Namespace
