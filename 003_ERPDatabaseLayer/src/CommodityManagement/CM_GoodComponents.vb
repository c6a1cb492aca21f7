' Stores and reads the component rows of a good in the CM_GoodComponents table, scoped to the
' current company. Each row holds a good, a component good, a unit and a quantity. Insert_,
' Update_ and Delete_ run on the caller's Connection and Transaction, so those must be set through
' the two-argument constructor or the properties before any write. The read and check methods
' ignore them and open and close their own connection from CnString. Every method catches its own
' exceptions, records message, number and routine on Err_, and returns False, -1 or an empty table
' instead of throwing, so callers must check the result or Err_. Select_All and the three count
' checks read at READ UNCOMMITTED, so they also see rows that a pending transaction has written
' but not committed.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace CommodityManagement
Public Class CM_GoodComponents

    ''' <summary>
    ''' Joined with a method name to fill Err_.ErrRutine, so a recorded error names the class and
    ''' the method that caught it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents."

#Region " CM_GoodComponents Schema "

    ''' <summary>
    ''' The table and column names are passed straight to the command builders by Insert_, Update_
    ''' and Delete_, so they must match the database names exactly.
    ''' </summary>
    Public Const TableName_ As String = "CM_GoodComponents"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_Good_ID_Component As String = "CM_Good_ID_Component"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    Public Const ComponentQuantity As String = "ComponentQuantity"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

    ''' <summary>
    ''' Used only by the write methods. Nothing here opens, commits or closes them, so the caller
    ''' owns their lifetime and must keep the transaction on the same connection.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction

        Get

            Return Transaction_

        End Get
        Set(ByVal value As SqlTransaction)

            Transaction_ = value

        End Set
    End Property

    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection

        Get

            Return Connection_

        End Get
        Set(ByVal value As SqlConnection)

            Connection_ = value

        End Set

    End Property

    ''' <summary>
    ''' Sets the connection and transaction pair that every write method runs on.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)

        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. Reads and checks still work, but a write fails
    ''' inside ExecuteNonQuery, is caught by the general handler and returns False, until the
    ''' properties are set.
    ''' </summary>
    Sub New()


    End Sub

    '===================================================== Insert_
    Public Function Insert_(ByVal CM_Good_ID_ As Long, _
                            ByVal CM_Good_ID_Component_ As Long, _
                            ByVal CM_MeasureUnit_ID_ As Long, _
                            ByVal ComponentQuantity_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Stays False unless ExecuteNonQuery finishes, so any failure while building or running
        ' the command returns False.
        Dim Result_ As Boolean = False

        Dim Cmd As New SqlCommand
        Try
            ' The company is not a parameter: each row is stamped with the current company's
            ' RowID, the same value the reads filter on.
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID

            ' Names and values are paired by position, so both arrays must keep the same order and
            ' length. RowID is not supplied.
            Dim ColumnsName_() As Object = {GN_Company_ID, _
                                            CM_Good_ID, _
                                            CM_Good_ID_Component, _
                                            CM_MeasureUnit_ID, _
                                            ComponentQuantity, _
                                            RowDesc, _
                                            UniqueIdentifierValue}

            Dim FieldsValue_() As Object = {GN_Company_ID_, _
                                            CM_Good_ID_, _
                                            CM_Good_ID_Component_, _
                                            CM_MeasureUnit_ID_, _
                                            ComponentQuantity_, _
                                            RowDesc_, _
                                            UniqueIdentifierValue_}

            ' The built command replaces the one created above, and it is the one disposed in
            ' Finally.
            Cmd = Build_Insert_Command(TableName_, ColumnsName_, FieldsValue_)

            With Cmd

                .Connection = Connection_
                .Transaction = Transaction_
                ' Writes allow 300 seconds; the reads below allow 2000.
                .CommandTimeout = 300

            End With

            Cmd.ExecuteNonQuery()

            ' True only means the INSERT ran; commit or rollback is left to whoever owns
            ' Transaction_.
            Result_ = True

        Catch ex As SqlException
            ' For SQL errors, the server message is kept and the VB error number is joined with
            ' the SqlException ErrorCode as "number/code". Other errors take their description and
            ' number from the VB Err object.
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"

            End With

        Finally
            Cmd.Dispose()

        End Try

        Return (Result_)

    End Function

    '=====================================================  Update_
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal CM_MeasureUnit_ID_ As Long, _
                            ByVal ComponentQuantity_ As Decimal, _
                            ByVal RowDesc_ As String) As Boolean

        ' Only the unit, quantity and description can change. Company, good and component stay as
        ' inserted, so moving a component to another good means a delete and an insert.
        Dim Result_ As Boolean = False

        Dim Cmd As New SqlCommand
        Try
            Dim ColumnsName_() As Object = {CM_MeasureUnit_ID, _
                                            ComponentQuantity, _
                                            RowDesc}

            Dim FieldsValue_() As Object = {CM_MeasureUnit_ID_, _
                                            ComponentQuantity_, _
                                            RowDesc_}

            ' The builder gets only the filter text, so the @RowID value that the filter refers to
            ' is added to the command afterwards.
            Cmd = Build_Update_Command(TableName_, ColumnsName_, FieldsValue_, "(RowID = @RowID)")

            With Cmd

                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Cmd.ExecuteNonQuery()
            ' True even when no row has that RowID, because the affected-row count from
            ' ExecuteNonQuery is not checked.
            Result_ = True

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"

            End With

        Finally

            Cmd.Dispose()

        End Try

        Return (Result_)

    End Function

    '--------------------------------------------------- Delete_
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Result_ As Boolean = False

        Dim Cmd As New SqlCommand

        Try
            ' RowID is handed to the delete builder as the single column/value pair to match on.
            Dim ColumnsName_() As Object = {RowID}
            Dim FieldsValue_() As Object = {RowID_}

            Cmd = Build_Delete_Command(TableName_, ColumnsName_, FieldsValue_)

            With Cmd

                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

            End With

            Cmd.ExecuteNonQuery()

            ' As in Update_, True is returned even if no row was deleted.
            Result_ = True

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"

            End With

        Finally

            Cmd.Dispose()

        End Try

        Return (Result_)

    End Function

    '--------------------------------------------------- Select_By_RowID
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        ' Opens its own connection from CnString rather than using Connection_, so it stays
        ' outside the caller's transaction. Unlike Select_All, it sets no isolation level and runs
        ' at the connection's default.
        Dim Ds As New DataSet

        Dim Da As New SqlDataAdapter()
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Cn.Open()
            ' Filters on RowID only, without the company condition the other reads apply.
            Cmd = Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Cmd

                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"

            End With

        Finally

            Cmd.Dispose()
            Da.Dispose()

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

        ' Fill adds a table even for zero rows, so no table means the query failed. An empty
        ' DataTable named after the table is returned instead of Nothing.
        If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return (Ds.Tables(0))

    End Function

    '--------------------------------------------------- Select_All
    Public Function Select_All(ByVal CM_Good_ID_ As Long, ByVal Where_ As String) As DataTable

        ' The base query lists one good's components for the current company and adds display
        ' names for the component good and the unit.
        Dim Ds As New DataSet

        Dim Da As New SqlDataAdapter()
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim Str_ As String = ""
            Str_ &= "SELECT A.*" & vbCrLf
            Str_ &= ",G.RowName AS CM_Good_ID_Component_N" & vbCrLf
            Str_ &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            Str_ &= "FROM CM_GoodComponents A " & vbCrLf
            ' The LEFT JOINs keep a component row even when its good or unit row is missing; the
            ' matching _N column is then null.
            Str_ &= "LEFT JOIN CM_Good G ON A.CM_Good_ID_Component = G.RowID" & vbCrLf
            Str_ &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_ &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            Str_ &= "" & vbCrLf

            Dim Str2_ As String = ""
            ' At this level the query takes no shared locks and does not wait on writers.
            ' Uncommitted rows, including those written through Connection_, are returned.
            Str2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str2_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the base query as derived table Q lets Where_ filter on any of its output
            ' columns without table prefixes. These include the joined CM_Good_ID_Component_N and
            ' CM_MeasureUnit_ID_N.
            Str2_ &= "(" & Str_ & ")Q" & vbCrLf
            Str2_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as text after WHERE (1=1), so it must start with AND or OR, for
            ' example "AND ComponentQuantity > 2". An empty string adds no filter.
            Str2_ &= Where_ & vbCrLf
            Str2_ &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str2_

                ' Company and good are bound as parameters; only Where_ is built into the text.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)

            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"

            End With

        Finally

            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return (Ds.Tables(0))

    End Function

    '--------------------------------------------------- IsUnique_CM_Good_ID_Component
    Public Function IsUnique_CM_Good_ID_Component(ByVal CM_Good_ID_Component_ As Long, ByVal CM_Good_ID_ As Long, ByVal RowID_ As Long) As Boolean

        ' Starts False, so a failed query reports the component as not unique.
        Dim IsUnique_ As Boolean = False
        Dim Count_ As Long

        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim Str_ As String = ""
            Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ &= "SELECT COUNT(*) " & vbCrLf
            Str_ &= "FROM CM_GoodComponents A" & vbCrLf
            Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_ &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            Str_ &= "AND (A.CM_Good_ID_Component = @CM_Good_ID_Component)" & vbCrLf
            ' Excludes the row being edited so it does not count against itself. Example: editing
            ' RowID 7, which links good 3 to component 15, while RowID 9 links the same pair gives
            ' a count of 1 and False. If only RowID 7 holds the pair, the count is 0 and True. For
            ' a new row, pass a RowID that matches no row.
            Str_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Str_ &= "" & vbCrLf

            Cn.Open()

            With Cmd

                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@CM_Good_ID_Component", CM_Good_ID_Component_)
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Count_ = 0
            Count_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, 0))

            ' Any count above zero, including several existing duplicates, gives False.
            If Count_ = 0 Then

                IsUnique_ = True

            Else

                IsUnique_ = False

            End If

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_CM_Good_ID_Component"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_CM_Good_ID_Component"

            End With

        Finally

            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

        Return (IsUnique_)

    End Function

    '--------------------------------------------------- Get_Count_RowID
    Public Function Get_Count_RowID(ByVal CM_Good_ID_ As Long) As Long

        ' Stays -1 when the query fails, so -1 marks an error while 0 means the good has no
        ' components.
        Dim Count_ As Long = -1

        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim Str_ As String = ""
            Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ &= "SELECT COUNT(A.RowID) " & vbCrLf
            Str_ &= "FROM CM_GoodComponents A" & vbCrLf
            ' Filters on the good only, with no GN_Company_ID condition, unlike the other queries.
            ' No CommandTimeout is set, so SqlCommand's 30-second default applies instead of 2000.
            Str_ &= "WHERE (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            Str_ &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str_

                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)

            End With

            Count_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, -1))

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Count_RowID"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Count_RowID"

            End With

        Finally

            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return (Count_)

    End Function

    '--------------------------------------------------- IsExist_CM_Good_ID_Component
    Public Function IsExist_CM_Good_ID_Component(ByVal CM_Good_ID_Component_ As Long) As Boolean

        ' Reports whether a good is used as a component of any good in the current company.
        Dim IsExist_ As Boolean = False
        Dim Count_ As Long

        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim Str_ As String = ""
            Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ &= "SELECT COUNT(*) " & vbCrLf
            Str_ &= "FROM CM_GoodComponents A" & vbCrLf
            Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_ &= "AND (A.CM_Good_ID_Component = @CM_Good_ID_Component) " & vbCrLf
            Str_ &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@CM_Good_ID_Component", CM_Good_ID_Component_)

            End With

            Count_ = 0
            Count_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, 0))

            ' One or more rows give True. Zero rows or a failed query give False, so only Err_
            ' tells an error apart from no use.
            If Count_ > 0 Then

                IsExist_ = True

            Else

                IsExist_ = False

            End If

        Catch ex As SqlException
            With Err_

                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsExist_CM_Good_ID_Component"

            End With

        Catch ex As Exception
            With Err_

                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsExist_CM_Good_ID_Component"

            End With

        Finally

            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

        Return (IsExist_)

    End Function

End Class
End Namespace
