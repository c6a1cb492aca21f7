' Reads and writes rows of AC_AccountTree, a tree in which each row points at its parent's RowID
' through AC_AccountTree_ID (NULL at the top level) and belongs to one company and financial year.
' Writing methods run on the caller's Connection_ and Transaction_. Read methods open a fresh
' connection from CnString, and most of them switch it to READ UNCOMMITTED. Insert_ chains three
' steps on the caller's transaction: the INSERT, then Update_FullRowCode to rebuild the
' dash-joined FullRowCode, FullRowName and RowLevel for the whole top-level branch, then
' Insert_Path to record the new row's ancestors through AC_AccountTreePath. SQL errors are mostly
' caught inside each method and reported on the shared Err_ object or through Msg.ErrSql, and the
' method then returns its starting value, such as False or -1.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.AppErrors

Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder

Imports System.Data.SqlClient

Namespace Accounting
''' <summary>
''' Each call reads the current company, financial year and user from the shared
''' CurrentCompanyInfo_, CurrentFinancialYearInfo_ and CurrentUserInfo_ at the moment it runs. The
''' exceptions are the overloads that take GN_Company_ID_ and AC_FinancialYear_ID_ as arguments. The
''' only state an instance keeps is the connection and transaction pair, so changing the current
''' company between calls changes which rows later calls see.
''' </summary>
Public Class AC_AccountTree

    ''' <summary>
    ''' Prefix for ErrRutine in the catch blocks. An error raised in Get_RowLevel, for example, is
    ''' recorded as ERP_DatabaseLayer.Accounting.AC_AccountTree.Get_RowLevel. Keep it in step with
    ''' the namespace and class name.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_AccountTree."

    ''' <summary>
    ''' Table name handed to Build_Insert_Command, Build_Update_Command, Build_Delete_Command,
    ''' Build_SelectAll_Command and Get_RowID_By_UniqueIdentifier. The hand-written SQL strings
    ''' below spell AC_AccountTree out directly, so renaming the table means changing both places.
    ''' </summary>
    Public Const [TableName_] As String = "AC_AccountTree"

    ''' <summary>
    ''' Column-name constants, used both as the field lists given to the SQL builders and as DataRow
    ''' indexers when results are read back. A name that does not match the table only shows up at
    ''' run time, as an SQL error or a missing-column exception.
    ''' </summary>
    Public Const [RowID] As String = "RowID"
    Public Const [GN_Company_ID] As String = "GN_Company_ID"
    Public Const [AC_FinancialYear_ID] As String = "AC_FinancialYear_ID"
    Public Const [AC_AccountGroup_ID] As String = "AC_AccountGroup_ID"
    ''' <summary>
    ''' Parent link: holds the RowID of the parent row, or NULL for top-level rows. In the VB
    ''' methods, -1 means no parent and is turned into DBNull before writing. Queries find top-level
    ''' rows with IS NULL because an = comparison never matches NULL.
    ''' </summary>
    Public Const [AC_AccountTree_ID] As String = "AC_AccountTree_ID"
    Public Const [RowCode] As String = "RowCode"
    ''' <summary>
    ''' Written on every insert and update from RowCode through GetRowCodeSort, so it is recomputed
    ''' whenever RowCode is saved through these methods.
    ''' </summary>
    Public Const [RowCodeSort] As String = "RowCodeSort"
    Public Const [RowName] As String = "RowName"
    ''' <summary>
    ''' Dash-joined codes and names from the top-level ancestor down to this row, for example 1-10-2
    ''' for code 2 under 10 under 1. Insert_ seeds them with the row's own code and name, and
    ''' Update_FullRowCode then rewrites them for the whole branch.
    ''' </summary>
    Public Const [FullRowCode] As String = "FullRowCode"
    Public Const [FullRowName] As String = "FullRowName"
    ''' <summary>
    ''' Depth in the tree, with top-level rows at 1. It is written only by Update_FullRowCode and is
    ''' read by Insert_Path and Get_RowLevel.
    ''' </summary>
    Public Const [RowLevel] As String = "RowLevel"
    Public Const [HasAccountFloat] As String = "HasAccountFloat"
    Public Const [HasProject] As String = "HasProject"
    Public Const [HasExpenseCenter] As String = "HasExpenseCenter"
    Public Const [IsActive] As String = "IsActive"
    Public Const [RowDesc] As String = "RowDesc"
    Public Const [InsertedBy] As String = "InsertedBy"
    Public Const [UpdatedBy] As String = "UpdatedBy"
    Public Const [FDateInsert] As String = "FDateInsert"
    Public Const [FDateUpdate] As String = "FDateUpdate"
    Public Const [FTimeInsert] As String = "FTimeInsert"
    Public Const [FTimeUpdate] As String = "FTimeUpdate"
    Public Const [InsertServerDateTime] As String = "InsertServerDateTime"
    Public Const [UpdateServerDateTime] As String = "UpdateServerDateTime"
    ''' <summary>
    ''' Version counter that the Update_ methods raise by one through an SQL expression;
    ''' Update_FullRowCode does not touch it.
    ''' </summary>
    Public Const [RowUpdateVersion] As String = "RowUpdateVersion"
    ''' <summary>
    ''' Caller-supplied value that lets Insert_ find the RowID of the row it has just inserted.
    ''' </summary>
    Public Const [UniqueIdentifierValue] As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Transaction used by every writing method (Insert_, the Update_ methods, Update_FullRowCode,
    ''' Delete_) and passed on to AC_AccountTreePath in Insert_Path. The read methods ignore it and
    ''' open their own connection from CnString.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Transaction_ As SqlTransaction

    ''' <summary>
    ''' Connection that the writing methods attach to their commands. It must already be open and,
    ''' when Transaction is set, must be the connection that transaction belongs to, as SqlCommand
    ''' requires.
    ''' </summary>
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    ''' <summary>
    ''' Left Nothing by the parameterless constructor. The read methods never use it, but each
    ''' writing method assigns it to its command, so those methods need the two-argument constructor
    ''' or the Connection property set first.
    ''' </summary>
    Private Connection_ As SqlConnection
    '---------------------------------
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)

        ' Stores the pair as given without opening or checking anything; opening, committing or
        ' rolling back, and closing all stay with the caller.
        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub
    '---------------------------------
    Sub New()

    End Sub
    '---------------------------------
    Function Insert_(ByVal AC_AccountGroup_ID_ As Object, ByVal AC_AccountTree_ID_ As Object, ByVal RowCode_ As String _
                          , ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Stays False unless the insert, the FullRowCode rebuild and the path insert all succeed.
        ' A False result leaves whatever was already written inside the caller's transaction, so
        ' the caller decides whether to roll back.
        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try
            ' Callers pass -1 for no group and for no parent. Both become DBNull so the columns
            ' hold NULL, which is what the IS NULL tests in the Kol queries and uniqueness checks
            ' look for to tell top-level rows apart.
            If AC_AccountGroup_ID_ = -1 Then AC_AccountGroup_ID_ = DBNull.Value
            If AC_AccountTree_ID_ = -1 Then AC_AccountTree_ID_ = DBNull.Value

            ' Company and financial year come from the shared current-session values, not from
            ' parameters, so the row lands in whichever company and year are current when Insert_
            ' runs.
            Dim RowID_ As Int32 = CurrentCompanyInfo_.RowID
            Dim AC_FinancialYear_ID_ As Int32 = CurrentFinancialYearInfo_.RowID

            ' The sort key is derived from the code here rather than passed in, so at insert time
            ' it always matches RowCode_.
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

            ' Audit fields: the current user, the date string from FarsiDate.strFarsiDate and a
            ' formatted time string, all taken on the client rather than from the server.
            Dim InsertedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' FieldsName and Values are paired by position, so adding a column means adding it at
            ' the same index in both arrays.
            Dim FieldsName() As Object = { _
                    GN_Company_ID _
                    , AC_FinancialYear_ID _
                    , AC_AccountGroup_ID _
                    , AC_AccountTree_ID _
                    , RowCode _
                    , RowCodeSort _
                    , RowName _
                    , FullRowCode _
                    , FullRowName _
                    , RowDesc _
                    , InsertedBy _
                    , FDateInsert _
                    , FTimeInsert _
                    , UniqueIdentifierValue _
                    }

            ' FullRowCode and FullRowName start as the row's own RowCode_ and RowName_, and
            ' Update_FullRowCode replaces them with the full dash-joined path once the row exists.
            ' RowLevel is not in the list at all; it is filled in by Update_FullRowCode, and
            ' Insert_Path depends on that value.
            Dim Values() As Object = { _
                    RowID_ _
                    , AC_FinancialYear_ID_ _
                    , AC_AccountGroup_ID_ _
                    , AC_AccountTree_ID_ _
                    , RowCode_ _
                    , RowCodeSort_ _
                    , RowName_ _
                    , RowCode_ _
                    , RowName_ _
                    , RowDesc_ _
                    , InsertedBy_ _
                    , FDateInsert_ _
                    , FTimeInsert_ _
                    , UniqueIdentifierValue_ _
                    }

            SqlCommand = Build_Insert_Command(TableName_, FieldsName, Values)

            With SqlCommand
                .Connection = Connection_
                ' Running on the caller's transaction keeps the insert and the later FullRowCode
                ' and path writes in one unit that the caller commits or rolls back together.
                .Transaction = Transaction_
            End With

            Dim Effected_Rows_Count As Int32 = SqlCommand.ExecuteNonQuery()

            ' Zero affected rows ends the method with False. Exit Try still runs Finally, so the
            ' command is disposed.
            If Effected_Rows_Count = 0 Then Exit Try

            ' The new RowID is looked up by the table name and UniqueIdentifierValue_ alone, so
            ' that value must be unique in the table; with a duplicate the lookup cannot tell the
            ' rows apart.
            Dim RowID__ As Int64 = General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            ' Must run before Insert_Path. The INSERT leaves RowLevel unwritten, and this call is
            ' what stores RowLevel for the new row. It also recomputes FullRowCode and FullRowName
            ' for the row's whole branch, from the top-level ancestor down.
            If Update_FullRowCode(RowID__) = False Then Exit Try

            ' Records the new row and each of its ancestors through AC_AccountTreePath on the same
            ' transaction.
            If Insert_Path(RowID__) = False Then Exit Try

            Result_ = True

        Catch ex As SqlException
            ' Only SqlException is caught. The translated text goes to the shared Err_.ErrDesc and
            ' the method returns False; other exception types propagate to the caller.
            Err_.ErrDesc = Msg.GetFarsiException(ex)
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_Kol(ByVal RowID_ As Int64, ByVal AC_AccountGroup_ID_ As Object, ByVal RowCode_ As String _
                        , ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean

        ' Writes the account group and the editable fields of the row with RowID_. Only the listed
        ' columns change, so FullRowCode, FullRowName, RowLevel and the path rows are not
        ' recomputed here even when RowCode or RowName changes.
        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try
            ' -1 means no group and is stored as NULL.
            If AC_AccountGroup_ID_ = -1 Then AC_AccountGroup_ID_ = DBNull.Value

            ' RowCodeSort is rebuilt from the new code so that sorting stays in line with RowCode.
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' These two values are SQL text tagged with <<Sql_Keyword>> and handed to
            ' Build_Update_Command in place of literal values. They give the server's GETDATE()
            ' and the stored RowUpdateVersion plus one, so a row at version 4 moves to 5.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldsName() As Object = { _
                    AC_AccountGroup_ID _
                    , RowCode _
                    , RowCodeSort _
                    , RowName _
                    , IsActive _
                    , RowDesc _
                    , UpdatedBy _
                    , FDateUpdate _
                    , FTimeUpdate _
                    , UpdateServerDateTime _
                    , RowUpdateVersion _
                    }

            Dim Values() As Object = { _
                    AC_AccountGroup_ID_ _
                    , RowCode_ _
                    , RowCodeSort_ _
                    , RowName_ _
                    , IsActive_ _
                    , RowDesc_ _
                    , UpdatedBy_ _
                    , FDateUpdate_ _
                    , FTimeUpdate_ _
                    , UpdateServerDateTime_ _
                    , RowUpdateVersion_ _
                    }

            ' The WHERE clause names @RowID, which is not among FieldsName, so that parameter is
            ' added to the command by hand below.
            SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Effected_Rows_Count As Int32 = SqlCommand.ExecuteNonQuery()

            ' True only if the RowID matched a row; an unknown RowID returns False without setting
            ' any error.
            If Effected_Rows_Count > 0 Then
                Result_ = True
            End If

        Catch ex As SqlException
            ' Unlike Update_, the SQL error here goes to Msg.ErrSql rather than to Err_.ErrDesc,
            ' so a caller reading Err_ after a False result will not find the message from this
            ' method.
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_(ByVal RowID_ As Int64, ByVal AC_AccountTree_ID_ As Object, ByVal RowCode_ As String _
                     , ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try

            ' Same as Update_Kol except that it writes the parent link instead of the account
            ' group; -1 stores NULL in the parent column. Changing the parent here does not
            ' refresh FullRowCode, FullRowName, RowLevel or the AC_AccountTreePath rows.
            If AC_AccountTree_ID_ = -1 Then AC_AccountTree_ID_ = DBNull.Value

            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldsName() As Object = { _
                    AC_AccountTree_ID _
                    , RowCode _
                    , RowCodeSort _
                    , RowName _
                    , IsActive _
                    , RowDesc _
                    , UpdatedBy _
                    , FDateUpdate _
                    , FTimeUpdate _
                    , UpdateServerDateTime _
                    , RowUpdateVersion _
                    }

            Dim Values() As Object = { _
                    AC_AccountTree_ID_ _
                    , RowCode_ _
                    , RowCodeSort_ _
                    , RowName_ _
                    , IsActive_ _
                    , RowDesc_ _
                    , UpdatedBy_ _
                    , FDateUpdate_ _
                    , FTimeUpdate_ _
                    , UpdateServerDateTime_ _
                    , RowUpdateVersion_ _
                    }

            SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Effected_Rows_Count As Int32 = SqlCommand.ExecuteNonQuery()

            If Effected_Rows_Count > 0 Then
                Result_ = True
            End If

        Catch ex As SqlException
            ' Errors are reported on Err_.ErrDesc, as in Insert_, and the method returns False.
            Err_.ErrDesc = Msg.GetFarsiException(ex)
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_HasAccountFloat(ByVal RowID_ As Int64, ByVal HasAccountFloat_ As Boolean) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try

            ' AC_DocD is created without this instance's transaction or connection, and it is used
            ' only for the existence checks below.
            Dim AC_DocD_ As New AC_DocD

            ' Turning the flag on needs two conditions. The row must have no child rows in the
            ' current company and year, and AC_DocD must report no existing lines for this account
            ' without a float. Either failure sets a user message on Err_.ErrDesc and returns
            ' False without writing anything.
            If HasAccountFloat_ = True Then
                ' Get_Count_SubNodes returns -1 when its own query fails; -1 is not greater than
                ' 0, so such a failure does not stop the change. A row with 3 children returns 3
                ' and is refused.
                If Get_Count_SubNodes(RowID_) > 0 Then
                    Err_.ErrDesc = "حساب دارای شناور باید در آخرین سطح حسابها باشد"
                    Exit Try
                End If

                If AC_DocD_.IsExist_AC_AccountTree_ID_Without_Any_AccountFloat(RowID_) = True Then
                    Err_.ErrDesc = "این حساب بدون حساب شناور گردش داشته است" & vbCrLf & "حساب دارای شناور نباید بدون حساب شناور گردش داشته باشد"
                    Exit Try
                End If
            End If

            ' Turning the flag off is refused when AC_DocD reports lines for this account that do
            ' carry a float. Only one of the two If blocks runs, because the flag is either True
            ' or False.
            If HasAccountFloat_ = False Then
                If AC_DocD_.IsExist_AC_AccountTree_ID_With_Any_AccountFloat(RowID_) = True Then
                    Err_.ErrDesc = "این حساب با حساب شناور گردش داشته است" & vbCrLf & "امکان بدون شناور کردن حساب موجود نیست"
                    Exit Try
                End If
            End If

            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Only the flag, the audit fields and the version are written.
            Dim FieldsName() As Object = { _
                    HasAccountFloat _
                    , UpdatedBy _
                    , FDateUpdate _
                    , FTimeUpdate _
                    , UpdateServerDateTime _
                    , RowUpdateVersion _
                    }

            Dim Values() As Object = { _
                    HasAccountFloat_ _
                    , UpdatedBy_ _
                    , FDateUpdate_ _
                    , FTimeUpdate_ _
                    , UpdateServerDateTime_ _
                    , RowUpdateVersion_ _
                    }

            SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' The affected-row count is not checked, so a RowID that matches no row still returns
            ' True.
            SqlCommand.ExecuteNonQuery()

            Result_ = True

        Catch ex As SqlException
            ' A local Err_ is bound to the shared PublicVariables.Err_. It receives the SQL
            ' message, the VB Err.Number joined by a slash to the SqlException's ErrorCode, and
            ' the routine name. Setting the local to Nothing afterwards affects only the local
            ' variable.
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_HasAccountFloat"
            Err_ = Nothing
        Catch ex As Exception
            ' Any other exception type, such as one thrown when Connection_ is Nothing or one from
            ' AC_DocD, is recorded from the VB Err object under the same routine name, and the
            ' method returns False.
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_HasAccountFloat"
            Err_ = Nothing
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_HasProject(ByVal RowID_ As Int64, ByVal HasProject_ As Boolean) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try

            Dim AC_DocD_ As New AC_DocD

            ' Same rules as Update_HasAccountFloat, applied to projects. Enabling requires no
            ' child rows and no existing AC_DocD lines for the account without a project;
            ' disabling requires no lines that have one.
            If HasProject_ = True Then
                If Get_Count_SubNodes(RowID_) > 0 Then
                    Err_.ErrDesc = "حساب دارای پروژه باید در آخرین سطح حسابها باشد"
                    Exit Try
                End If

                If AC_DocD_.IsExist_AC_AccountTree_ID_Without_Any_Project(RowID_) = True Then
                    Err_.ErrDesc = "این حساب بدون پروژه گردش داشته است" & vbCrLf & "حساب دارای پروژه نباید بدون پروژه گردش داشته باشد"
                    Exit Try
                End If
            End If

            If HasProject_ = False Then
                If AC_DocD_.IsExist_AC_AccountTree_ID_With_Any_Project(RowID_) = True Then
                    Err_.ErrDesc = "این حساب با پروژه گردش داشته است" & vbCrLf & "امکان بدون پروژه کردن حساب موجود نیست"
                    Exit Try
                End If
            End If

            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldsName() As Object = { _
                    HasProject _
                    , UpdatedBy _
                    , FDateUpdate _
                    , FTimeUpdate _
                    , UpdateServerDateTime _
                    , RowUpdateVersion _
                    }

            Dim Values() As Object = { _
                    HasProject_ _
                    , UpdatedBy_ _
                    , FDateUpdate_ _
                    , FTimeUpdate_ _
                    , UpdateServerDateTime_ _
                    , RowUpdateVersion_ _
                    }

            SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' As in the other flag updates, the affected-row count is ignored and True is returned
            ' once the command has run.
            SqlCommand.ExecuteNonQuery()

            Result_ = True

        Catch ex As SqlException
            ' Errors are recorded on the shared Err_ with Update_HasProject as the routine name.
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_HasProject"
            Err_ = Nothing
        Catch ex As Exception
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_HasProject"
            Err_ = Nothing
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_HasExpenseCenter(ByVal RowID_ As Int64, ByVal HasExpenseCenter_ As Boolean) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try

            Dim AC_DocD_ As New AC_DocD

            ' The same pattern applied to expense centres. Enabling needs a childless row with no
            ' AC_DocD lines lacking an expense centre; disabling needs no lines that carry one.
            If HasExpenseCenter_ = True Then
                If Get_Count_SubNodes(RowID_) > 0 Then
                    Err_.ErrDesc = "حساب دارای مرکز هزینه باید در آخرین سطح حسابها باشد"
                    Exit Try
                End If

                If AC_DocD_.IsExist_AC_AccountTree_ID_Without_Any_ExpenseCenter(RowID_) = True Then
                    Err_.ErrDesc = "این حساب بدون مرکز هزینه گردش داشته است" & vbCrLf & "حساب دارای مرکز هزینه نباید بدون مرکز هزینه گردش داشته باشد"
                    Exit Try
                End If
            End If

            If HasExpenseCenter_ = False Then
                If AC_DocD_.IsExist_AC_AccountTree_ID_With_Any_ExpenseCenter(RowID_) = True Then
                    Err_.ErrDesc = "این حساب با مرکز هزینه گردش داشته است" & vbCrLf & "امکان بدون مرکز هزینه کردن حساب موجود نیست"
                    Exit Try
                End If
            End If

            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldsName() As Object = { _
                    HasExpenseCenter _
                    , UpdatedBy _
                    , FDateUpdate _
                    , FTimeUpdate _
                    , UpdateServerDateTime _
                    , RowUpdateVersion _
                    }

            Dim Values() As Object = { _
                    HasExpenseCenter_ _
                    , UpdatedBy_ _
                    , FDateUpdate_ _
                    , FTimeUpdate_ _
                    , UpdateServerDateTime_ _
                    , RowUpdateVersion_ _
                    }

            SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SqlCommand.ExecuteNonQuery()

            Result_ = True

        Catch ex As SqlException
            ' Errors are recorded on the shared Err_ with Update_HasExpenseCenter as the routine
            ' name.
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_HasExpenseCenter"
            Err_ = Nothing
        Catch ex As Exception
            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_HasExpenseCenter"
            Err_ = Nothing
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Update_FullRowCode(ByVal RowID_ As Int64) As Boolean

        ' Rebuilds the derived path columns for every row in the branch that contains RowID_, not
        ' just for RowID_ itself. A row's FullRowCode depends on all its ancestors, and its
        ' descendants' values depend on it.
        Dim Result_ As Boolean = False

        ' Set when any row's update touches nothing; this stops the loop and makes the method
        ' return False.
        Dim Has_Error_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try
            ' Climbs to the top-level ancestor first, so the recursive query below starts at level
            ' 1 and yields absolute RowLevel values. For row 9 under 5 under 2, this returns 2.
            Dim MostUpperRowID_ As Int64 = Get_MostUpperRowID(RowID_)

            ' The rows come from a separate connection at READ UNCOMMITTED, which lets the query
            ' see a row that Insert_ has just written inside the still-open transaction.
            Dim MostUpperRowID_DataTable As DataTable = Select_AccountAndSubAccountsForUpdateFullRowCode(MostUpperRowID_)

            For Index_ As Int32 = 0 To MostUpperRowID_DataTable.Rows.Count - 1
                ' Each row of the CTE result already carries the path assembled by SQL. For
                ' example, top-level row 1 Assets, child 10 Cash and grandchild 2 Box give
                ' FullRowCode 1-10-2, FullRowName Assets-Cash-Box and RowLevel 3 for the
                ' grandchild.
                Dim RowID__ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(MostUpperRowID_DataTable.Rows(Index_)(RowID), -1))
                Dim FullRowCode_ As String = WelmeviaValidation.Validating.GetStringValue(MostUpperRowID_DataTable.Rows(Index_)(FullRowCode), "")
                Dim FullRowName_ As String = WelmeviaValidation.Validating.GetStringValue(MostUpperRowID_DataTable.Rows(Index_)(FullRowName), "")
                Dim RowLevel_ As Int32 = CInt(WelmeviaValidation.Validating.GetNumericValue(MostUpperRowID_DataTable.Rows(Index_)(RowLevel), -1))

                ' Only the three derived columns are written; the audit fields and
                ' RowUpdateVersion are left as they are.
                Dim FieldsName() As Object = { _
                        FullRowCode _
                        , FullRowName _
                        , RowLevel _
                        }

                Dim Values() As Object = { _
                        FullRowCode_ _
                        , FullRowName_ _
                        , RowLevel_ _
                        }

                ' One UPDATE per row, on the caller's transaction, so every one of them commits or
                ' rolls back with the surrounding Insert_.
                SqlCommand = Build_Update_Command(TableName_, FieldsName, Values, "(RowID = @RowID)")

                With SqlCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID__)
                End With

                Dim Effected_Rows_Count As Int32 = SqlCommand.ExecuteNonQuery()

                ' Stops at the first row that was not updated. Rows already updated in this loop
                ' stay changed within the transaction.
                If Effected_Rows_Count <= 0 Then
                    Has_Error_ = True
                    Exit For
                End If

            Next

            ' An empty branch, such as when RowID_ does not exist, runs the loop zero times and
            ' returns True.
            If Has_Error_ = False Then Result_ = True

        Catch ex As SqlException
            ' Catches the SqlException rethrown by
            ' Select_AccountAndSubAccountsForUpdateFullRowCode as well as failures of the updates.
            ' The message goes through Msg.ErrSql and the method returns False.
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlCommand As New SqlCommand

        Try

            ' Only RowID is given to the delete builder as the matching column. This method does
            ' not touch child rows or AC_AccountTreePath rows. If the database refuses the delete,
            ' the SqlException is passed to Msg.ErrSql and False is returned.
            Dim FieldsName() As Object = { _
                    RowID _
                    }

            Dim Values() As Object = { _
                    RowID_ _
                    }

            SqlCommand = Build_Delete_Command(TableName_, FieldsName, Values)

            With SqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Dim Effected_Rows_Count As Int32 = SqlCommand.ExecuteNonQuery()

            ' False when no row had that RowID.
            If Effected_Rows_Count > 0 Then
                Result_ = True
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()
        End Try

        Return Result_

    End Function
    '---------------------------------
    Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim SqlCommand As New SqlCommand
        ' Opens its own connection from CnString instead of using Connection_, so it reads outside
        ' the caller's transaction. Get_AC_AccountTree_ID and Insert_Path rely on it for
        ' single-row lookups.
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            SqlConnection.Open()

            ' Returns all columns of the one row whose RowID matches. No company or year filter is
            ' needed because RowID alone identifies the row.
            SqlCommand = Build_SelectAll_Command(TableName_ _
                                                 , "RowID = @RowID")

            With SqlCommand
                .Connection = SqlConnection
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            ' The connection is closed whether or not Fill failed.
            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        ' Fill creates a table even for zero rows, so no table here means the query failed. An
        ' empty DataTable is returned in that case, and callers test Rows.Count rather than
        ' Nothing.
        If DataSet.Tables.Count = 0 Then Return New DataTable

        Return DataSet.Tables(0)

    End Function
    '---------------------------------
    Function Select_All_Kol(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal AC_AccountGroup_ID_ As Int64 _
                            , ByVal Where_ As String) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            ' Maps the IsActive filter to an extra AND clause. All, or any value not listed, adds
            ' nothing.
            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "AND (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "AND (A.IsActive=0)"
            End Select

            Dim Sql_ As String = ""

            Sql_ &= "SELECT A.*" & vbCrLf
            ' Count_SubItems is the number of direct children of each row, so the caller can tell
            ' which rows have a branch below them.
            Sql_ &= ",(SELECT COUNT(*) FROM AC_AccountTree AT WHERE (AT.AC_AccountTree_ID = A.RowID)) AS Count_SubItems" & vbCrLf
            Sql_ &= ",AG.RowName AS AC_AccountGroup_ID_N" & vbCrLf
            Sql_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            ' The LEFT JOINs keep rows whose group or user links are NULL or point at missing
            ' rows; the joined names then come back as NULL.
            Sql_ &= "LEFT JOIN AC_AccountGroup AG ON A.AC_AccountGroup_ID = AG.RowID" & vbCrLf
            Sql_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            Sql_ &= "WHERE (1=1)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Passing -1 as AC_AccountGroup_ID_ makes the second test true for every row, which
            ' turns the group filter off. Any other value keeps only that group.
            Sql_ &= "AND ((A.AC_AccountGroup_ID = @AC_AccountGroup_ID) OR (@AC_AccountGroup_ID=-1))" & vbCrLf

            ' Keeps only top-level rows, those with no parent.
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= IsActiveString & vbCrLf

            Dim Sql2_ As String = ""
            ' READ UNCOMMITTED lets the list include rows written by transactions that have not
            ' committed yet, and the read does not wait on their locks.
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as derived table Q so that Where_ can filter on computed
            ' columns such as Count_SubItems and AC_AccountGroup_ID_N, which the inner WHERE
            ' cannot see.
            Sql2_ &= "(" & Sql_ & ")Q" & vbCrLf
            Sql2_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw SQL after WHERE (1=1). It must be empty or start with AND
            ' or OR, and it must use Q's column names, for example AND Count_SubItems = 0.
            Sql2_ &= Where_ & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AccountGroup_ID", AC_AccountGroup_ID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Select_All_Kol(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal GN_Company_ID_ As Int32 _
                            , ByVal AC_FinancialYear_ID_ As Int32, ByVal Where_ As String) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (A.IsActive=0)"
            End Select

            Dim Sql_ As String = ""

            Sql_ &= "SELECT A.*" & vbCrLf
            ' This overload takes company and year as arguments and adds the group code. It has no
            ' group filter, no user names and no Count_SubItems.
            Sql_ &= ",AG.RowCode AS AC_AccountGroup_ID_C" & vbCrLf
            Sql_ &= ",AG.RowName AS AC_AccountGroup_ID_N" & vbCrLf
            Sql_ &= "FROM AC_AccountTree A " & vbCrLf
            Sql_ &= "LEFT JOIN AC_AccountGroup AG ON A.AC_AccountGroup_ID = AG.RowID" & vbCrLf

            Sql_ &= "WHERE (1=1)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= IsActiveString & vbCrLf


            Sql_ &= vbCrLf

            Dim Sql2_ As String = ""
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= "SELECT * FROM " & vbCrLf
            Sql2_ &= "(" & Sql_ & ")Q" & vbCrLf
            Sql2_ &= "WHERE (1=1) " & vbCrLf
            Sql2_ &= Where_ & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                ' Values come from the arguments, not from the current session, so this overload
                ' can read another company or year.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Select_All_SubAccounts(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal GN_Company_ID_ As Int32 _
                            , ByVal AC_FinancialYear_ID_ As Int32, ByVal AC_AccountTree_ID_ As Int64, ByVal Where_ As String) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (A.IsActive=0)"
            End Select

            Dim Sql_ As String = ""

            Sql_ &= "SELECT A.*" & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf

            Sql_ &= "WHERE (1=1)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Returns direct children of AC_AccountTree_ID_ only; grandchildren are not included.
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            Dim Sql2_ As String = ""
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= "SELECT * FROM " & vbCrLf
            Sql2_ &= "(" & Sql_ & ")Q" & vbCrLf
            Sql2_ &= "WHERE (1=1) " & vbCrLf
            Sql2_ &= Where_ & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                ' Company and year come from the arguments here; the other overload uses the
                ' current session values.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Select_All_SubAccounts(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                            , ByVal AC_AccountTree_ID_ As Int64, ByVal Where_ As String) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (A.IsActive=0)"
            End Select

            Dim Sql_ As String = ""

            Sql_ &= "SELECT A.*" & vbCrLf

            ' Count_SubItems uses the alias AcT because AT is already taken by the parent join
            ' below.
            Sql_ &= ",(SELECT COUNT(*) FROM AC_AccountTree AcT WHERE (AcT.AC_AccountTree_ID = A.RowID)) AS Count_SubItems" & vbCrLf

            Sql_ &= ",AT.RowCode AS AC_AccountTree_ID_C" & vbCrLf
            Sql_ &= ",AT.RowName AS AC_AccountTree_ID_N" & vbCrLf
            Sql_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            ' Self-join to the parent row, which supplies AC_AccountTree_ID_C and
            ' AC_AccountTree_ID_N. Every returned row has the same parent, so these two columns
            ' repeat on each row.
            Sql_ &= "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            Sql_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            Sql_ &= "WHERE (1=1)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            Dim Sql2_ As String = ""
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= "SELECT * FROM " & vbCrLf
            Sql2_ &= "(" & Sql_ & ")Q" & vbCrLf
            Sql2_ &= "WHERE (1=1) " & vbCrLf
            Sql2_ &= Where_ & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                ' Company and year come from the current session in this overload.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Select_All_LastNode(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                         , ByVal FullRowCode_ As String _
                                         , ByVal FullRowName_ As String _
                                         , ByVal OnlyShowLastNodes_ As Boolean) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (A.IsActive=0)"
            End Select

            ' WithStr_ holds no CTE here, only a line break.
            Dim WithStr_ As String = ""
            WithStr_ &= vbCrLf
            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= WithStr_ & vbCrLf
            Sql_ &= "SELECT A.* " & vbCrLf

            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID) " & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID) " & vbCrLf
            ' When OnlyShowLastNodes_ is True, any row that some row names as its parent is
            ' dropped, leaving leaves only. The subquery scans the whole table without a company
            ' or year filter; that does not change the result, because parents are matched by
            ' RowID.
            If OnlyShowLastNodes_ = True Then
                ' ISNULL maps NULL parents to -1. NOT IN against a list containing NULL is never
                ' true and would drop every row. -1 is the no-parent value used throughout this
                ' class.
                Sql_ &= "AND(A.RowID NOT IN (SELECT ISNULL(AT.AC_AccountTree_ID,-1) FROM AC_AccountTree AT))" & vbCrLf
            End If

            ' The code test is a prefix match and the name tests are substring matches, all inside
            ' one parenthesised group so the ORs stay under the company and year conditions.
            ' '1-10' matches 1-10, 1-10-2 and also 1-100. An empty FullRowCode_ becomes '%' and
            ' matches every row, which makes the name tests irrelevant. A % or _ in the inputs
            ' acts as a wildcard.
            Sql_ &= "and  ((A.FullRowCode LIKE N'' + @FullRowCode + '%')" & vbCrLf
            Sql_ &= "or  ((A.FullRowName LIKE N'%' + @FullRowName + '%')" & vbCrLf
            Sql_ &= "or  (A.FullRowName LIKE N'%' + @FullRowName_Farsi + '%')" & vbCrLf
            Sql_ &= "or  (A.FullRowName LIKE N'%' + @FullRowName_Arabic + '%')))" & vbCrLf

            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)
                .Parameters.AddWithValue("@FullRowName", FullRowName_)
                ' The name is tried as typed and in its GetFarsi and GetArabic forms, so a stored
                ' name matches if it contains any one of the three.
                .Parameters.AddWithValue("@FullRowName_Farsi", WelmeviaValidation.Validating.GetFarsi(FullRowName_))
                .Parameters.AddWithValue("@FullRowName_Arabic", WelmeviaValidation.Validating.GetArabic(FullRowName_))

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------

    Function ___Select_All_LastNode_ExactlySame_FullRowCode(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                         , ByVal FullRowCode_ As String _
                                         , ByVal OnlyShowLastNodes_ As Boolean) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (CTE.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (CTE.IsActive=0)"
            End Select

            Dim WithStr_ As String = ""
            ' Computes FullRowCode, FullRowName and depth on the fly instead of reading the stored
            ' columns. The anchor takes the top-level rows of the current company and year at
            ' level 1. Each recursive step appends a child's code and name after a dash and adds 1
            ' to the level.
            WithStr_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_AccountTree_ID,IsActive, AccountLevel)" & vbCrLf
            WithStr_ &= "AS " & vbCrLf
            WithStr_ &= "(" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            ' The CAST to NVARCHAR(4000) gives the anchor the same type as the growing
            ' concatenation in the recursive part, which a recursive CTE requires for each column.
            WithStr_ &= ",CAST(AT.RowCode AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ",CAST(AT.RowName AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ", AT.AC_AccountTree_ID " & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", 1 AS AccountLevel" & vbCrLf
            WithStr_ &= "FROM dbo.AC_AccountTree AT" & vbCrLf
            WithStr_ &= "WHERE (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            WithStr_ &= "AND (AT.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            WithStr_ &= "AND (AT.AC_AccountTree_ID IS NULL)" & vbCrLf
            WithStr_ &= "UNION ALL" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            WithStr_ &= ", CTE.FullRowCode + '-' + AT.RowCode " & vbCrLf
            WithStr_ &= ", CTE.FullRowName + '-' +  AT.RowName " & vbCrLf
            WithStr_ &= ",AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", CTE.AccountLevel + 1" & vbCrLf
            WithStr_ &= "FROM CTE " & vbCrLf
            WithStr_ &= "INNER JOIN dbo.AC_AccountTree AT ON  CTE.RowID = AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ")" & vbCrLf
            WithStr_ &= vbCrLf

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' A WITH clause must follow a terminated statement, hence the semicolon placed before
            ' it.
            Sql_ &= ";" & WithStr_ & vbCrLf

            Sql_ &= "SELECT CTE.* " & vbCrLf

            Sql_ &= "FROM CTE" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            If OnlyShowLastNodes_ = True Then
                ' The leaf filter works on the CTE's own rows, so only rows reachable from a
                ' top-level row of this company and year count as parents. ISNULL keeps NOT IN
                ' from failing on NULL parents.
                Sql_ &= "AND(CTE.RowID NOT IN (SELECT ISNULL(A.AC_AccountTree_ID,-1) FROM CTE A))" & vbCrLf
            End If
            ' LIKE with no wildcard added compares the whole FullRowCode, so '1-10' matches 1-10
            ' but not 1-10-2. A % or _ typed in FullRowCode_ still acts as a wildcard.
            Sql_ &= "AND  (CTE.FullRowCode LIKE N'' + @FullRowCode + '')" & vbCrLf
            Sql_ &= vbCrLf
            Sql_ &= vbCrLf
            Sql_ &= vbCrLf
            ' The active filter is appended after blank lines but is still part of the same WHERE
            ' clause.
            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '----------------------------------
    Function Select_All_LastNode_ExactlySame_FullRowCode(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                         , ByVal FullRowCode_ As String _
                                         , ByVal OnlyShowLastNodes_ As Boolean) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (A.IsActive=0)"
            End Select

            Dim Sql_ As String = ""
            ' Returns the same columns as the CTE version above, but reads the stored FullRowCode,
            ' FullRowName and RowLevel. Results are therefore as current as the last
            ' Update_FullRowCode run on each branch.
            Sql_ &= "SELECT " & vbCrLf
            Sql_ &= "A.RowID " & vbCrLf
            Sql_ &= ",A.FullRowCode " & vbCrLf
            Sql_ &= ",A.FullRowName " & vbCrLf
            Sql_ &= ",A.AC_AccountTree_ID" & vbCrLf
            Sql_ &= ",A.IsActive" & vbCrLf
            ' RowLevel is renamed AccountLevel so callers get the same column names as from the
            ' CTE version.
            Sql_ &= ",A.RowLevel AS AccountLevel" & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf

            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            If OnlyShowLastNodes_ = True Then
                ' GROUP BY reduces the parent list to one entry per parent, and ISNULL turns the
                ' NULL group into -1 so that NOT IN still returns rows.
                Sql_ &= "AND (A.RowID NOT IN(SELECT ISNULL(AT.AC_AccountTree_ID,-1) FROM AC_AccountTree AT GROUP BY AT.AC_AccountTree_ID))" & vbCrLf
            End If
            ' Whole-value match on the stored path; a % or _ in the input still acts as a
            ' wildcard.
            Sql_ &= "AND (A.FullRowCode LIKE N'' + @FullRowCode + '')" & vbCrLf

            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            Dim Sql2_ As String = ""
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= "SELECT * FROM " & vbCrLf
            ' Wrapped in derived table Q like the list queries, although no caller filter is
            ' appended here.
            Sql2_ &= "(" & Sql_ & ")Q" & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '----------------------------------
    Function Select_By_RowCode_And_AccountLevel(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                         , ByVal RowCode_ As String _
                                         , ByVal AccountLevel_ As ERP_Common.Enums.AC_AccountLevel) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.ActiveItems
                    IsActiveString = "and (CTE.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActiveItems
                    IsActiveString = "and (CTE.IsActive=0)"
            End Select

            Dim WithStr_ As String = ""
            ' The same recursive CTE as the path queries, with each row's own RowCode carried
            ' alongside so it can be matched at a chosen depth.
            WithStr_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_AccountTree_ID,IsActive, AccountLevel,RowCode)" & vbCrLf
            WithStr_ &= "AS " & vbCrLf
            WithStr_ &= "(" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            WithStr_ &= ",CAST(AT.RowCode AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ",CAST(AT.RowName AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ", AT.AC_AccountTree_ID " & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", 1 AS AccountLevel" & vbCrLf
            WithStr_ &= ", AT.RowCode AS RowCode" & vbCrLf
            WithStr_ &= "FROM dbo.AC_AccountTree AT" & vbCrLf
            WithStr_ &= "WHERE (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            WithStr_ &= "AND (AT.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            WithStr_ &= "AND (AT.AC_AccountTree_ID IS NULL)" & vbCrLf
            WithStr_ &= "UNION ALL" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            WithStr_ &= ", CTE.FullRowCode + '-' + AT.RowCode " & vbCrLf
            WithStr_ &= ", CTE.FullRowName + '-' +  AT.RowName " & vbCrLf
            WithStr_ &= ",AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", CTE.AccountLevel + 1" & vbCrLf
            WithStr_ &= ", AT.RowCode AS RowCode" & vbCrLf
            WithStr_ &= "FROM CTE " & vbCrLf
            WithStr_ &= "INNER JOIN dbo.AC_AccountTree AT ON  CTE.RowID = AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ")" & vbCrLf
            WithStr_ &= vbCrLf

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= ";" & WithStr_ & vbCrLf

            Sql_ &= "SELECT CTE.* " & vbCrLf

            Sql_ &= "FROM CTE" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            ' Matches the row's own code, not its path, so several rows under different parents
            ' can match. RowCode '10' with level 2 returns every second-level row coded 10,
            ' whatever its parent.
            Sql_ &= "AND  (CTE.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "AND  (CTE.AccountLevel = @AccountLevel)" & vbCrLf
            Sql_ &= vbCrLf
            Sql_ &= vbCrLf
            Sql_ &= IsActiveString & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                ' The enum is passed as its numeric value and compared with the computed depth,
                ' where top-level rows are 1.
                .Parameters.AddWithValue("@AccountLevel", AccountLevel_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Get_FullPathInfo(ByVal RowID_ As Int64) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim WithStr_ As String = ""
            ' Walks upward from one row. The anchor is the row itself at level 1, and each
            ' recursive step joins the current row's parent and puts the parent's code and name in
            ' front. Row 2 under 10 under 1 yields 2 at level 1, 10-2 at level 2 and 1-10-2 at
            ' level 3.
            WithStr_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_AccountTree_ID, RowLevel)" & vbCrLf
            WithStr_ &= "AS " & vbCrLf
            WithStr_ &= "(" & vbCrLf
            WithStr_ &= "SELECT A.RowID" & vbCrLf
            WithStr_ &= ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ",CAST(A.RowName AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ",A.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ", 1 as RowLevel" & vbCrLf
            WithStr_ &= "FROM dbo.AC_AccountTree A" & vbCrLf
            ' Starts from a RowID, so no company or year filter is applied.
            WithStr_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            WithStr_ &= "UNION ALL" & vbCrLf

            WithStr_ &= "SELECT A.RowID" & vbCrLf
            WithStr_ &= ",A.RowCode + '-' + CTE.FullRowCode" & vbCrLf
            WithStr_ &= ",A.RowName + '-' + CTE.FullRowName " & vbCrLf
            WithStr_ &= ",A.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ",CTE.RowLevel + 1" & vbCrLf

            WithStr_ &= "FROM CTE " & vbCrLf

            WithStr_ &= "INNER JOIN AC_AccountTree A ON CTE.AC_AccountTree_ID = A.RowID" & vbCrLf

            WithStr_ &= ")" & vbCrLf
            WithStr_ &= vbCrLf

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= ";" & WithStr_ & vbCrLf

            ' TOP(1) by the highest level picks the step that reached the top-level ancestor,
            ' giving the full path 1-10-2 and RowLevel 3, which equals the row's depth. An unknown
            ' RowID gives an empty table.
            Sql_ &= "SELECT TOP(1) " & vbCrLf
            Sql_ &= "CTE.FullRowCode,CTE.FullRowName,CTE.RowLevel" & vbCrLf
            Sql_ &= "FROM CTE ORDER BY CTE.RowLevel DESC " & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Get_AccountLevel() As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim Sql_ As String = ""
            ' Lists each distinct AccountLevel that AC_AccountTree_View reports for rows of the
            ' current company and year, in ascending order; GROUP BY serves as DISTINCT.
            Sql_ &= "SELECT A.AccountLevel" & vbCrLf
            Sql_ &= "FROM AC_AccountTree_View A" & vbCrLf
            ' The view is joined back to the table only to apply the company and year filter
            ' through the table's columns.
            Sql_ &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
            Sql_ &= "WHERE (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (AT.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "GROUP BY A.AccountLevel" & vbCrLf
            Sql_ &= "ORDER BY A.AccountLevel ASC" & vbCrLf
            Sql_ &= vbCrLf

            Dim Sql2_ As String = ""
            Sql2_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql2_ &= Sql_ & vbCrLf
            Sql2_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql2_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '-------------------------------------------------------------
    Function Get_RowID(ByVal RowCode_ As String, ByVal RowName_ As String, ByVal AC_AccountTree_ID_ As Int64) As Int64

        ' Returned when nothing matches or the query fails.
        Dim RowID_ As Int64 = -1

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT RowID " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' RowCode is compared with LIKE and no added wildcard, which acts as an equality test
            ' except for a % or _ inside the code. Each of the three forms of the code is tried:
            ' as typed, after GetFarsi, and after GetArabic.
            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf

            ' RowName uses plain equality against the same three forms. Both the code and the name
            ' must match.
            Sql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

            ' -1 searches the top-level rows with IS NULL, because = @AC_AccountTree_ID would
            ' never match a NULL parent. The parameter is still added below, but the SQL then does
            ' not use it.
            If AC_AccountTree_ID_ = -1 Then
                Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Else
                Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            End If
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            ' ExecuteScalar returns the first column of the first row. With several matches, which
            ' one comes first is not fixed; with none, the result falls back to -1.
            RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, -1))

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return RowID_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Int64 _
                              , ByVal AC_AccountTree_ID_ As Int64) As Boolean

        ' Starts False, so a failed query reports the code as not unique.
        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Checks siblings only: rows of the current company and year with the same parent. The
            ' code is compared in its three forms, as in Get_RowID.
            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf

            ' Excludes the row being edited, so re-saving a row with its own unchanged code still
            ' counts as unique. For a row not yet saved, pass a RowID that matches no row.
            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            ' Equality never matches NULL, so this overload cannot check top-level rows;
            ' IsUnique_RowCode_Kol handles those with IS NULL.
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            ' True only when no other sibling has the code.
            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64 _
                              , ByVal AC_AccountTree_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            ' Name version of IsUnique_RowCode: equality on the name in its three forms among
            ' siblings, excluding RowID_.
            Sql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            ' Same NULL limit as IsUnique_RowCode; use IsUnique_RowName_Kol for top-level rows.
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowCode_Kol(ByVal RowCode_ As String, ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            ' Top-level check: the code is compared only against rows with no parent in the
            ' current company and year.
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowName_Kol(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            Sql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            ' Compares names of top-level rows only; a child row with the same name elsewhere in
            ' the tree does not count.
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Int64 _
                              , ByVal GN_Company_ID_ As Int32, ByVal AC_FinancialYear_ID_ As Int32 _
                              , ByVal AC_AccountTree_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                ' This overload checks against the company and year given as arguments rather than
                ' the current session values.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64 _
                              , ByVal GN_Company_ID_ As Int32, ByVal AC_FinancialYear_ID_ As Int32 _
                              , ByVal AC_AccountTree_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            Sql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                ' Sibling name check in the company and year given as arguments.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowCode_Kol(ByVal RowCode_ As String, ByVal GN_Company_ID_ As Int32 _
                                  , ByVal AC_FinancialYear_ID_ As Int32, ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                ' Top-level code check in the company and year given as arguments; in this
                ' overload RowID_ comes last in the parameter list.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsUnique_RowName_Kol(ByVal RowName_ As String, ByVal GN_Company_ID_ As Int32 _
                                  , ByVal AC_FinancialYear_ID_ As Int32, ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            Sql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.AC_AccountTree_ID IS NULL)" & vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                ' Top-level name check in the company and year given as arguments.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Int64) As DataTable

        Dim SqlCommand As New SqlCommand
        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlDataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet

        Try

            Dim WithStr_ As String = ""
            ' READ UNCOMMITTED on this separate connection lets the query see rows that the
            ' caller's open transaction has just inserted or updated. Update_FullRowCode needs
            ' that right after Insert_ writes the new row.
            WithStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            WithStr_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_AccountTree_ID,IsActive, RowLevel)" & vbCrLf
            WithStr_ &= "AS" & vbCrLf
            WithStr_ &= "(" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            WithStr_ &= ",CAST(AT.RowCode AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ",CAST(AT.RowName AS NVARCHAR(4000)) " & vbCrLf
            WithStr_ &= ", AT.AC_AccountTree_ID " & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", 1 AS RowLevel" & vbCrLf
            WithStr_ &= "FROM dbo.AC_AccountTree AT" & vbCrLf
            ' The anchor is the given row at level 1 with its own code and name. No company or
            ' year filter is needed because children are reached through their parent link.
            WithStr_ &= "WHERE AT.RowID = @RowID" & vbCrLf
            WithStr_ &= "UNION ALL" & vbCrLf
            WithStr_ &= "SELECT AT.RowID " & vbCrLf
            ' Each child's path is its parent's path, a dash, then its own code. With a top-level
            ' anchor this gives absolute paths and levels; with any other anchor the paths start
            ' at that row.
            WithStr_ &= ", CTE.FullRowCode + '-' + AT.RowCode " & vbCrLf
            WithStr_ &= ", CTE.FullRowName + '-' +  AT.RowName " & vbCrLf
            WithStr_ &= ",AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ", AT.IsActive" & vbCrLf
            WithStr_ &= ", CTE.RowLevel + 1" & vbCrLf
            WithStr_ &= "FROM CTE " & vbCrLf
            ' SQL Server's default limit of 100 recursion levels applies, so a deeper chain or a
            ' loop in the parent links ends in an SqlException.
            WithStr_ &= "INNER JOIN dbo.AC_AccountTree AT ON  CTE.RowID = AT.AC_AccountTree_ID" & vbCrLf
            WithStr_ &= ")" & vbCrLf

            Dim Sql_ As String = ""
            Sql_ &= WithStr_ & vbCrLf
            Sql_ &= "SELECT CTE.* " & vbCrLf

            Sql_ &= "FROM CTE" & vbCrLf
            Sql_ &= vbCrLf
            Sql_ &= vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            SqlDataAdapter.SelectCommand = SqlCommand

            SqlDataAdapter.Fill(DataSet)

        Catch ex As SqlException
            ' The exception is rethrown instead of reported, so Update_FullRowCode's own handler
            ' deals with it and returns False.
            Throw
        Finally
            SqlCommand.Dispose()

            SqlDataAdapter.Dispose()

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return DataSet.Tables(0)

    End Function
    '---------------------------------------------------------------------
    Function Get_MostUpperRowID(ByVal RowID_ As Int64) As Int64

        ' Starts with the row itself, so a top-level row returns its own RowID.
        Dim RowID_OutPut_ As Int64 = RowID_

        Dim FatherRowID_ As Int64 = Get_AC_AccountTree_ID(RowID_)

        If FatherRowID_ <> -1 Then RowID_OutPut_ = FatherRowID_

        ' Follows parent links one query at a time until a row has no parent. For 9 under 5 under
        ' 2, it reads parents 5, 2, then -1, and returns 2. The loop ends only when the chain
        ' reaches a row without a parent, so the parent links must not form a cycle.
        Do While FatherRowID_ <> -1

            FatherRowID_ = Get_AC_AccountTree_ID(FatherRowID_)

            If FatherRowID_ <> -1 Then RowID_OutPut_ = FatherRowID_

        Loop

        Return RowID_OutPut_

    End Function
    '---------------------------------------------------------------------
    Function Get_AC_AccountTree_ID(ByVal RowID_ As Int64) As Int64

        Dim FatherRowID_ As Int64 = -1

        ' Reads the whole row through Select_By_RowID and returns its parent RowID. A missing row
        ' and a NULL parent both give -1.
        Dim DataTable As DataTable = Select_By_RowID(RowID_)
        If DataTable.Rows.Count > 0 Then
            Dim FatherRowID__ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(AC_AccountTree_ID), -1))
            If FatherRowID__ <> -1 Then FatherRowID_ = FatherRowID__
        End If

        Return FatherRowID_

    End Function
    '---------------------------------------------------------------------
    Private Function Insert_Path(ByVal AC_AccountTree_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Try

            ' Path rows are written through AC_AccountTreePath on this instance's transaction and
            ' connection, so they commit or roll back together with the account row.
            Dim AC_AccountTreePath_ As New AC_AccountTreePath(Transaction_, Connection_)

            Dim AC_AccountTree_ID__ As Int64 = -1
            Dim RowLevel__ As Int32 = -1

            ' Reads the new row's parent and its RowLevel. The level must already have been stored
            ' by Update_FullRowCode, which is why Insert_ calls that method first.
            Dim DataTable As DataTable = Select_By_RowID(AC_AccountTree_ID_)
            If DataTable.Rows.Count > 0 Then
                AC_AccountTree_ID__ = CLng(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(AC_AccountTree_ID), -1))
                RowLevel__ = CInt(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(RowLevel), -1))
            End If

            Dim UniqueIdentifierValue_ As String = General.Functions.Get_UniqueIdentifier.ToString
            ' The first path row links the new row to itself at its own level.
            If AC_AccountTreePath_.Insert_(AC_AccountTree_ID_, RowLevel__, AC_AccountTree_ID_, UniqueIdentifierValue_) = False Then Exit Try

            Dim RowID_ As Int64

            ' AC_AccountTree_ID__ holds the next ancestor to record. Each pass reads that
            ' ancestor, records it with the ancestor's own level, and moves on to its parent,
            ' stopping after the top-level row, whose parent reads as -1. New row 9 at level 3
            ' under 5 under 2 gets the path rows (9, 3, 9), (9, 2, 5) and (9, 1, 2).
            Do While Not AC_AccountTree_ID__ <= -1

                DataTable = Nothing

                DataTable = Select_By_RowID(AC_AccountTree_ID__)

                RowID_ = -1

                If DataTable.Rows.Count > 0 Then
                    RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(AC_AccountTree.RowID), -1))
                    AC_AccountTree_ID__ = CLng(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(AC_AccountTree_ID), -1))
                    RowLevel__ = CInt(WelmeviaValidation.Validating.GetNumericValue(DataTable.Rows(0)(RowLevel), -1))
                End If

                ' Each path row gets a fresh unique identifier.
                UniqueIdentifierValue_ = General.Functions.Get_UniqueIdentifier.ToString()

                If AC_AccountTreePath_.Insert_(AC_AccountTree_ID_, RowLevel__, RowID_, UniqueIdentifierValue_) = False Then Exit Try

            Loop

            Result_ = True

        Catch ex As SqlException
            ' SQL errors go to Err_.ErrDesc and the method returns False.
            Err_.ErrDesc = Msg.GetFarsiException(ex)
        Finally

        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_Count_SubNodes(ByVal RowID_ As Int64) As Int64

        ' -1 signals a failed query and is distinct from 0 children.
        Dim Result_ As Int64 = -1

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            ' Counts direct children only, limited to the current company and year.
            Sql_ &= "AND (A.AC_AccountTree_ID = @AC_AccountTree_ID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_AccountTree_ID", RowID_)

            End With

            Result_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, -1))

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_SubNodes"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_SubNodes"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_FullRowCode(ByVal RowID_ As Int64) As String

        ' Returns the stored path, or an empty string when the row does not exist or the query
        ' fails. No company or year filter is used because RowID identifies the row.
        Dim Result_ As String = ""

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.FullRowCode " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                ' CommandTimeout is in seconds, so this waits up to 2000 seconds instead of the
                ' default 30.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Result_ = WelmeviaValidation.Validating.GetStringValue(SqlCommand.ExecuteScalar, "")

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_FullRowCode"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_FullRowCode"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_FullRowName(ByVal RowID_ As Int64) As String

        Dim Result_ As String = ""

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.FullRowName " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            ' Falls back to the empty string given to GetStringValue for a missing row, a NULL
            ' name or a failed query.
            Result_ = WelmeviaValidation.Validating.GetStringValue(SqlCommand.ExecuteScalar, "")

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_FullRowName"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_FullRowName"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_HasAccountFloat(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT HasAccountFloat " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            ' False is returned for a missing row or a failed query as well as for a cleared flag,
            ' so callers cannot tell these cases apart from the result alone.
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(SqlCommand.ExecuteScalar, False)

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_HasAccountFloat"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_HasAccountFloat"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_HasProject(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT HasProject " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            ' Same read as Get_HasAccountFloat, applied to the HasProject column, with the same
            ' False fallback.
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(SqlCommand.ExecuteScalar, False)

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_HasProject"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_HasProject"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_HasExpenseCenter(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT HasExpenseCenter " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            ' Same read as Get_HasAccountFloat, applied to the HasExpenseCenter column, with the
            ' same False fallback.
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(SqlCommand.ExecuteScalar, False)

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_HasExpenseCenter"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_HasExpenseCenter"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function IsExist_FullRowCode(ByVal FullRowCode_ As String) As Boolean

        Dim Result_ As Boolean = False

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID) " & vbCrLf
            ' Exact equality on the stored path within the current company and year, so '1-10'
            ' does not match 1-10-2. It reflects the stored values, which Update_FullRowCode
            ' rewrites.
            Sql_ &= "AND (A.FullRowCode = @FullRowCode) " & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)

            End With

            Dim Count_ As Int64 = 0

            Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, 0))

            ' True when one or more rows have that path; a failed query leaves False.
            If Count_ > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "IsExist_FullRowCode"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "IsExist_FullRowCode"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_RowID_By_FullRowCode(ByVal FullRowCode_ As String) As Int64

        Dim Result_ As Int64 = -1

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT RowID " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            ' Same exact match as IsExist_FullRowCode, returning the RowID instead of a count.
            Sql_ &= "AND (A.FullRowCode = @FullRowCode)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)

            End With

            ' -1 when no row has the path; if several do, ExecuteScalar takes whichever comes
            ' first.
            Result_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, -1))

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_FullRowCode"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_FullRowCode"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------
    Function Get_RowLevel(ByVal RowID_ As Int64) As Int32

        Dim Result_ As Int32 = -1

        Dim SqlConnection As New SqlConnection(CnString)
        Dim SqlCommand As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Reads the stored depth, with top-level rows at 1, as written by Update_FullRowCode.
            Sql_ &= "SELECT A.RowLevel " & vbCrLf
            Sql_ &= "FROM AC_AccountTree A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection.Open()

            With SqlCommand
                .Connection = SqlConnection
                .CommandType = CommandType.Text
                .CommandText = Sql_

                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            ' -1 for a missing row, a NULL level or a failed query.
            Result_ = CInt(WelmeviaValidation.Validating.GetNumericValue(SqlCommand.ExecuteScalar, -1))

        Catch ex As SqlException

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RowLevel"
            Err_ = Nothing

        Catch ex As Exception

            Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RowLevel"
            Err_ = Nothing

        Finally
            SqlCommand = Nothing

            If SqlConnection.State = ConnectionState.Open Then SqlConnection.Close()
        End Try

        Return Result_

    End Function
    '---------------------------------------------------------------------

End Class
End Namespace
