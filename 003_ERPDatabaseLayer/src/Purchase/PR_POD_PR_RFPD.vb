' Stores and queries rows of PR_POD_PR_RFPD, each linking a purchase-order detail ID to a
' request-for-purchase detail ID. Insert_ and Delete_ run on the connection and transaction held
' in this object, so they take part in the caller's unit of work. The four read methods each open
' and close their own connection from PublicVariables.CnString, and three of them read with READ
' UNCOMMITTED. On failure every method writes PublicVariables.Err_, tagged with ClassFullName_
' plus the method name. The write and check methods then return False, while the two select
' methods rethrow.
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaNCC
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaExceptions
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Purchase


Public Class PR_POD_PR_RFPD

#Region "Base_Members"
    ''' <summary>
    ''' Prefixed to the method name in ErrRutine so a logged error shows which routine failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_POD_PR_RFPD."
    Public Const TableName_ As String = "PR_POD_PR_RFPD"
    ''' <summary>
    ''' Used by Delete_ as the field-name array, so it must match the key column's real name.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_PurchaseOrderD_ID As String = "PR_PurchaseOrderD_ID"
    Public Const PR_RequestForPurchaseD_ID As String = "PR_RequestForPurchaseD_ID"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Only Insert_ and Delete_ read these two fields. The caller owns them, and nothing in this
    ''' class opens, commits or closes them.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods. Before
    ''' Insert_ or Delete_, set the properties; otherwise ExecuteNonQuery throws, the exception is
    ''' logged, and the method returns False.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region


    Public Function Insert_(ByVal PR_PurchaseOrderD_ID_ As Long _
                        , ByVal PR_RequestForPurchaseD_ID_ As Long _
                        , ByVal RowDesc_ As String _
                        , ByVal UniqueIdentifierValue_ As String _
                        ) As Boolean

        Dim Ok As Boolean = False
        Dim cmd As New SqlCommand

        Try
            ' The company is always taken from the global current-company info, not from a
            ' parameter, so every inserted row is stamped with the logged-in company.
            Dim CurrentCompanyID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            ' ArrFN and ArrFV are paired by position: name i goes with value i. Adding a column
            ' means adding to both arrays at the same index.
            Dim ArrFN() As Object = {GN_Company_ID _
            , PR_PurchaseOrderD_ID _
                        , PR_RequestForPurchaseD_ID _
                        , RowDesc _
                        , UniqueIdentifierValue _
                        }
            Dim ArrFV() As Object = {CurrentCompanyID _
               , PR_PurchaseOrderD_ID_ _
                        , PR_RequestForPurchaseD_ID_ _
                        , RowDesc_ _
                        , UniqueIdentifierValue_ _
                        }
            ' The builder supplies the command text. Only the connection, transaction and a fixed
            ' 300-second timeout are set here.
            cmd = SQL_Builder.Build_Insert_Command(TableName_, ArrFN, ArrFV)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cmd.ExecuteNonQuery()
            ' Set only when ExecuteNonQuery returns without throwing. The affected-row count is
            ' not checked.
            Ok = True
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            ' Stored as "Err.Number/ErrorCode" text, while the general branch below stores
            ' Err.Number alone.
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ + "Insert_"
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ + "Insert_"
        Finally
            ' Disposes only the command. The caller's connection and transaction stay open for
            ' further work.
            cmd.Dispose()
        End Try
        Return Ok
    End Function
    ''' <summary>
    ''' Deletes by RowID alone, with no company filter. A RowID that matches no row still returns
    ''' True, because the row count is ignored.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Ok As Boolean = False
        Dim cmd As New SqlCommand

        Try
            Dim ArrFN() As Object = {RowID}
            Dim ArrFV() As Object = {RowID_}
            cmd = SQL_Builder.Build_Delete_Command(TableName_, ArrFN, ArrFV)

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cmd.ExecuteNonQuery()
            Ok = True
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ + "Delete_"
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ + "Delete_"
        Finally
            cmd.Dispose()
        End Try
        Return Ok
    End Function
    ''' <summary>
    ''' Returns the first result table. Because both catch blocks rethrow, the final Return is
    ''' reached only on success. No company filter is applied.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long _
                           ) As DataTable

        Dim MyDs As New DataSet
        Dim MyDa As New SqlDataAdapter
        Dim MyCn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            MyCn.Open()

            ' The filter text names @RowID, which must match the parameter name added below.
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = MyCn
                .CommandTimeout = PublicVariables.CnCommandTimeout
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            MyDa.SelectCommand = Cmd
            MyDa.Fill(MyDs)

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ + "Select_By_RowID"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Select_By_RowID"
            End With
            Throw
        Finally
            Cmd.Dispose()
            MyDa.Dispose()
            ' If Open failed, the state is not Open, so Close is skipped.
            If MyCn.State = ConnectionState.Open Then
                MyCn.Close()
            End If
        End Try
        Return MyDs.Tables(0)
    End Function
    ''' <summary>
    ''' Counts other rows with the same request detail ID, across all companies, leaving out RowID_.
    ''' When editing row 7 that points at detail 42, pass 7; if no other row uses 42, the count is 0
    ''' and the result is True. Errors are logged and return False, so a False result means either a
    ''' duplicate or a failure; check Err_ to tell them apart.
    ''' </summary>
    Public Function IsUnique_PR_RequestForPurchaseD_ID(ByVal PR_RequestForPurchaseD_ID_ As Long _
                         , ByVal RowID_ As Long _
                         ) As Boolean
        Dim IsUnq_ As Boolean = False

        Dim MyCn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim MyCount As Long = 0


            Dim Stn As String = ""
            ' Rows inserted by other transactions but not yet committed are counted too.
            Stn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Stn &= "SELECT COUNT(*) " & vbCrLf
            Stn &= "FROM PR_POD_PR_RFPD A" & vbCrLf
            Stn &= "WHERE (A.PR_RequestForPurchaseD_ID = @PR_RequestForPurchaseD_ID)" & vbCrLf
            Stn &= "AND (A.RowID <> @RowID)" & vbCrLf
            Stn &= "" & vbCrLf

            MyCn.Open()

            With Cmd
                .Connection = MyCn
                ' A fixed 2000-second timeout, unlike the PublicVariables.CnCommandTimeout used by
                ' the select methods.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Stn
                .Parameters.AddWithValue("@PR_RequestForPurchaseD_ID", PR_RequestForPurchaseD_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            MyCount = 0
            MyCount = Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            If MyCount = 0 Then
                IsUnq_ = True
            Else
                IsUnq_ = False
                ' Exit Try jumps to Finally with IsUnq_ already set.
                Exit Try
            End If
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ + "IsUnique_PR_RequestForPurchaseD_ID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "IsUnique_PR_RequestForPurchaseD_ID"
            End With
        Finally
            ' The command is only released here, not disposed.
            Cmd = Nothing
            If MyCn.State = ConnectionState.Open Then
                MyCn.Close()
            End If
        End Try
        Return IsUnq_
    End Function

    ''' <summary>
    ''' Returns the links for one purchase-order detail, joined with each request detail's header
    ''' date, document number, header ID, accepted quantity, need date and measure-unit name. The
    ''' INNER JOINs drop any link whose request detail, header or measure unit row is missing.
    ''' </summary>
    Public Function Select_All(ByVal PR_PurchaseOrderD_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim MyDs As New DataSet
        Dim MyDa As New SqlDataAdapter
        Dim MyCn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim MyHavingH As String = ""
            Dim MyStn As String = ""

            MyStn = ""
            MyStn &= "SELECT A.*" & vbCrLf
            MyStn &= ",RFPH.FDate AS RFPH_FDate" & vbCrLf
            MyStn &= ",RFPH.DocNo AS RFPH_DocNo" & vbCrLf
            MyStn &= ",RFPD.PR_RequestForPurchaseH_ID" & vbCrLf
            MyStn &= ",RFPD.QuantityAccepted" & vbCrLf
            MyStn &= ",RFPD.FDateNeed" & vbCrLf
            MyStn &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            MyStn &= "FROM PR_POD_PR_RFPD A " & vbCrLf
            MyStn &= "INNER JOIN PR_RequestForPurchaseD RFPD ON A.PR_RequestForPurchaseD_ID = RFPD.RowID" & vbCrLf
            MyStn &= "INNER JOIN PR_RequestForPurchaseH RFPH ON RFPD.PR_RequestForPurchaseH_ID = RFPH.RowID" & vbCrLf
            MyStn &= "INNER JOIN CM_MeasureUnit MU ON RFPD.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            MyStn &= "WHERE (A.PR_PurchaseOrderD_ID = @PR_PurchaseOrderD_ID)" & vbCrLf
            MyStn &= "" & vbCrLf

            Dim Stn As String = ""
            Stn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Stn &= MyHavingH & vbCrLf
            ' Wrapping the query as derived table Q lets Where_ filter on the computed aliases,
            ' such as RFPH_DocNo or CM_MeasureUnit_ID_N, which the inner WHERE could not
            ' reference.
            Stn &= "SELECT * FROM " & vbCrLf
            Stn &= "(" & MyStn & ")Q" & vbCrLf
            Stn &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw text after "WHERE (1=1)", so it must be empty or begin
            ' with AND and use Q's column names. For example, " AND RFPH_DocNo = 5" keeps only
            ' rows from that request document.
            Stn &= Where_ & vbCrLf
            Stn &= "" & vbCrLf

            MyCn.Open()

            With Cmd
                .Connection = MyCn
                .CommandTimeout = PublicVariables.CnCommandTimeout
                .CommandType = CommandType.Text
                .CommandText = Stn
                .Parameters.AddWithValue("@PR_PurchaseOrderD_ID", PR_PurchaseOrderD_ID_)
            End With

            MyDa.SelectCommand = Cmd
            MyDa.Fill(MyDs)

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ + "Select_All"
            End With
            ' Rethrows after logging, so callers must handle the exception as well as read Err_.
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Select_All"
            End With
            Throw
        Finally
            Cmd.Dispose()
            MyDa.Dispose()
            If MyCn.State = ConnectionState.Open Then
                MyCn.Close()
            End If
        End Try
        ' A purchase-order detail with no links yields a table with no rows rather than Nothing.
        Return MyDs.Tables(0)
    End Function
    ''' <summary>
    ''' True when the current company has at least one link for this purchase-order detail. Errors
    ''' are logged and return False, the same as "no link".
    ''' </summary>
    Public Function IsExist_PR_PurchaseOrderD_ID(ByVal PR_PurchaseOrderD_ID_ As Long) As Boolean

        Dim Exist As Boolean = False

        Dim MyCn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim MyCount As Long = 0


            Dim Stn As String = ""
            Stn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Stn &= "SELECT COUNT(*) " & vbCrLf
            Stn &= "FROM PR_POD_PR_RFPD A" & vbCrLf
            Stn &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Stn &= "AND (A.PR_PurchaseOrderD_ID = @PR_PurchaseOrderD_ID) " & vbCrLf
            Stn &= "" & vbCrLf

            MyCn.Open()

            With Cmd
                .Connection = MyCn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Stn
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@PR_PurchaseOrderD_ID", PR_PurchaseOrderD_ID_)
            End With

            MyCount = 0
            MyCount = Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            If MyCount > 0 Then
                Exist = True
                ' Exit Try leaves for Finally with Exist already True, so the connection is still
                ' closed.
                Exit Try
            Else
                Exist = False
            End If
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ + "IsExist_PR_PurchaseOrderD_ID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "IsExist_PR_PurchaseOrderD_ID"
            End With
        Finally
            Cmd = Nothing
            If MyCn.State = ConnectionState.Open Then
                MyCn.Close()
            End If
        End Try

        Return Exist
    End Function

End Class
End Namespace
