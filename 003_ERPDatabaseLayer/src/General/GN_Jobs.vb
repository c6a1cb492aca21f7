' Reads and adds the job rows of GN_Jobs for the company in PublicVariables.CurrentCompanyInfo_.
' Insert_ writes through the connection and transaction given to the constructor, so the caller
' owns the commit or rollback. The read methods open their own connection from
' PublicVariables.CnString through Fill_ and work outside that transaction. No method throws: a
' failure is written to the shared PublicVariables.Err_ and shows up as False or as an empty
' table. Callers must read Err_ to tell a failure apart from "no rows".
Imports System.Data.SqlClient
Imports ERP_Common

Namespace General

    ''' <summary>
    ''' The jobs (occupations) a person's GN_Jobs_ID points at: the list the job picker
    ''' (GN_FrmNewReturnJobs) shows and adds to, and the name the customer screens show.
    ''' </summary>
    Public Class GN_Jobs
        ''' <summary>
        ''' Prefix for ErrRutine, so an entry in Err_ names this class and the failing method.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Jobs."
        Public Const TableName_ As String = "GN_Jobs"

        ''' <summary>
        ''' Each constant is both a column name and, behind "@", a parameter name, as in
        ''' Select_By_RowID.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const RowName As String = "RowName"
        Public Const IsActive As String = "IsActive"
        Public Const RowDesc As String = "RowDesc"
        Public Const InsertedBy As String = "InsertedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Only Insert_ uses these two fields. The reads never touch them, so a job inserted in an
        ''' open transaction is seen only through the dirty read that Select_All and
        ''' IsUnique_RowName allow.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Fits read-only use. Insert_ on an instance built this way runs with no connection, so
        ''' ExecuteNonQuery fails and the call returns False with the error in Err_.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim result As Boolean = False
            Dim cmd As New SqlCommand
            Try
                ' _LArg and _RArg are paired by index, so a column and its value must sit at the
                ' same position in both arrays.
                Dim _LArg() As Object = New Object() {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
                ' The company, inserting user, Persian date and time come from shared state, not
                ' from the caller. IsActive is not written here.
                Dim _RArg() As Object = New Object() {PublicVariables.CurrentCompanyInfo_.RowID, RowName_, RowDesc_, UniqueIdentifierValue_, PublicVariables.CurrentUserInfo_.RowID, WelmeviaLibrary.FarsiDate.strFarsiDate, WelmeviaLibrary.Common.Common.MyFormatTime}
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _LArg, _RArg)
                cmd.Connection = Connection_
                cmd.Transaction = Transaction_
                ' True only when the statement reports an affected row; zero rows gives False
                ' without an Err_ entry.
                If cmd.ExecuteNonQuery() > 0 Then result = True
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Exp.Message
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                cmd.Dispose()
            End Try
            Return result
        End Function

        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            ' Fill_ sets the connection afterwards, so this command carries only its text and the
            ' @RowID parameter.
            Dim cmd As SqlCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            cmd.Parameters.AddWithValue("@" & RowID, RowID_)
            Return Fill_(cmd, "Select_By_RowID")
        End Function

        ''' <summary>The jobs of the current company; Where_ goes after the filters ("AND ...").</summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
            ' READ UNCOMMITTED makes the read skip waiting on locks, and it can return rows other
            ' transactions have not yet committed.
            Dim _Query As String = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            _Query &= "SELECT * FROM GN_Jobs A" & vbCrLf
            _Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Any other value, such as All, adds no IsActive filter.
            Select Case IsActive_
                Case Enums.IsActive.Yes
                    _Query &= "AND (A.IsActive = 1)" & vbCrLf
                Case Enums.IsActive.No
                    _Query &= "AND (A.IsActive = 0)" & vbCrLf
            End Select
            ' Where_ goes in as raw text after the filters and before ORDER BY, so it must start
            ' with AND and may use the alias A. An example is "AND (A.RowDesc <> '')"; an empty
            ' string adds nothing.
            _Query &= Where_ & vbCrLf
            _Query &= "ORDER BY A.RowName" & vbCrLf
            Dim cmd As New SqlCommand(_Query)
            cmd.Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
            Return Fill_(cmd, "Select_All")
        End Function

        ''' <summary>True when no other job of the company (RowID_ aside) has this name, in its Persian or Arabic letters.</summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
            ' Pass RowID_ of the job being edited so it does not clash with itself. For a new job,
            ' pass an ID no row has.
            Dim _Query As String = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            _Query &= "SELECT COUNT(*) FROM GN_Jobs A" & vbCrLf
            _Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The empty strings joined around each parameter leave its value unchanged, so each
            ' test is a plain equality with one of the three spellings.
            _Query &= "AND ((A.RowName = N'' + @RowName + '') OR (A.RowName = N'' + @RowName_Farsi + '') OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            _Query &= "AND (A.RowID <> @RowID)" & vbCrLf
            Dim cmd As New SqlCommand(_Query)
            With cmd.Parameters
                .AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .AddWithValue("@RowName", RowName_)
                .AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .AddWithValue("@RowID", RowID_)
            End With
            Dim dt As DataTable = Fill_(cmd, "IsUnique_RowName")
            ' A failed query leaves Fill_'s empty table with no rows, so the method then answers
            ' False ("not unique"), never True.
            Return dt.Rows.Count > 0 AndAlso WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(0), 1D) = 0
        End Function

        ''' <summary>
        ''' Every read goes through here. It opens a fresh connection, fills one table, and always
        ''' disposes the command and closes the connection, even after an error.
        ''' </summary>
        Private Function Fill_(ByVal cmd As SqlCommand, ByVal Rutine_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Try
                cn.Open()
                cmd.Connection = cn
                da.Fill(ds)
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Exp.Message
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & Rutine_
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            ' When Fill throws before any table exists, an empty table without columns is added.
            ' Callers therefore always get a DataTable and never Nothing.
            If ds.Tables.Count = 0 Then ds.Tables.Add()
            Return ds.Tables(0)
        End Function
    End Class

End Namespace
