' Stores and reads purchase-order detail lines in the PR_PurchaseOrderD table. A row is either a
' top-level line under an order header or a component line whose PR_PurchaseOrderD_ID points at a
' parent detail row. Insert_ and Update_ write the line through the private Insert_2 and Update_2.
' When the good's type id is 2, they also add one child row per component of that good, with its
' quantity scaled by the parent quantity. Deletes remove child rows before their parent. Writes
' run on the caller's Connection and Transaction, while selects and lookups open their own
' connection from CnString and read uncommitted data; failures are recorded in Err_ and reported
' as False or -1, and the DataTable selects also rethrow.
Imports ERP_Common
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Namespace Purchase
Public Class PR_PurchaseOrderD
    'Const
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD." 'Ù†Ø§Ù… Ú©Ø§Ù…Ù„ Ú©Ù„Ø§Ø³

    'Const Table
    Public Const TableName_ As String = "PR_PurchaseOrderD"

    'Const Fields
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_PurchaseOrderH_ID As String = "PR_PurchaseOrderH_ID"
    ''' <summary>
    ''' Self-reference column: NULL on top-level lines and the parent line's RowID on component
    ''' lines. Select_All filters on IS NULL and Select_All_2 on equality with a given parent.
    ''' </summary>
    Public Const PR_PurchaseOrderD_ID As String = "PR_PurchaseOrderD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    Public Const Quantity As String = "Quantity"
    ''' <summary>
    ''' Written only by Update_FDateNeed, which stores it as the string it is given; no insert or
    ''' other update sets it.
    ''' </summary>
    Public Const FDateNeed As String = "FDateNeed"
    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Every insert writes a fresh value here, so Insert_ can find the RowID of the row it just
    ''' added; the insert command itself returns nothing.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Set by the caller and attached to every insert, update and delete command. They must be set
    ''' before those methods are used. The select and Get methods ignore them and open their own
    ''' connection.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
    Public Property Connection() As SqlConnection

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction = _Transaction
        Connection = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing, which is enough for the select and Get methods
    ''' only.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Inserts one top-level or child line and returns True only when that row and all its
    ''' component rows were written. Pass -1 for CM_GoodTechnicalNoH_ID_ or PR_PurchaseOrderD_ID_ to
    ''' store NULL. UniqueIdentifierValue_ must not already exist in the table, because it is used
    ''' to read back the new RowID. On a failure part-way through, rows already inserted stay in the
    ''' caller's transaction, and the caller decides whether to keep them.
    ''' </summary>
    Public Function Insert_(ByVal PR_PurchaseOrderH_ID_ As Long _
                                 , ByVal CM_Good_ID_ As Long _
                                 , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                 , ByVal CM_MeasureUnit_ID_ As Long _
                                 , ByVal PR_PurchaseOrderD_ID_ As Object _
                                 , ByVal Quantity_ As Decimal _
                                 , ByVal RowDesc_ As String _
                                 , ByVal UniqueIdentifierValue_ As String _
                                 ) As Boolean
        Dim IsDone As Boolean = False
        Try
            ' A failed insert of the line itself leaves IsDone False, and no component rows are
            ' attempted.
            If Insert_2(PR_PurchaseOrderH_ID_ _
                                   , CM_Good_ID_ _
                                   , CM_GoodTechnicalNoH_ID_ _
                                   , CM_MeasureUnit_ID_ _
                                   , PR_PurchaseOrderD_ID_ _
                                   , Quantity_ _
                                   , RowDesc_ _
                                   , UniqueIdentifierValue_) = False Then Exit Try
            ' The insert gives back no identity value, so the new row is located by its unique
            ' identifier. Its RowID becomes the parent id stored on each component row.
            Dim PR_PurchaseOrderD_ID_Row As Long = General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            '---«ê— ﬂê«·« ” ﬂ«—€Ì »«‘œ A·«„ ” ﬂ «—€Ì â⁄œÌ »—«Ì ﬂ«—çÌœ‰ ” ﬂ «—€Ì ÅÌ œ« „Ì‘Êœ
            Dim CM_Good As New CommodityManagement.CM_Good
            ' Only goods whose type id from CM_Good is 2 are expanded into components; for any
            ' other type the method finishes after the single insert.
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then '2 = Kartexi(∑—˜Ì»Ì)
                Dim CM_GoodComponents_ As New CommodityManagement.CM_GoodComponents
                Dim Components As DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")
                ' An empty components table means the loop body never runs, and the method still
                ' returns True.
                For I As Integer = 0 To Components.Rows.Count - 1

                    ' GetNumericValue falls back to -1 when the component column cannot be read as
                    ' a number.
                    Dim CM_Good_ID_Component_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity_Row As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item("ComponentQuantity"), -1)
                    ' Each component row needs its own identifier, since the column is used for
                    ' lookup by identifier.
                    Dim UniqueIdentifierValue_Row As String = General.Functions.Get_UniqueIdentifier().ToString
                    ' Component quantity is per unit of the parent: ordering 5 of a good whose
                    ' component row has ComponentQuantity 3 stores 5 * 3 = 15 on that child line.
                    Dim Quantity_Row As Decimal = Quantity_ * ComponentQuantity_Row

                    ' Component rows share the header id with their parent, have no technical
                    ' number (-1 becomes NULL), and have an empty description. They are inserted
                    ' through Insert_2 directly, so a component is never expanded again.
                    If Insert_2(PR_PurchaseOrderH_ID_ _
                                   , CM_Good_ID_Component_Row _
                                   , -1 _
                                   , CM_MeasureUnit_ID_Component_Row _
                                   , PR_PurchaseOrderD_ID_Row _
                                   , Quantity_Row _
                                   , "" _
                                   , UniqueIdentifierValue_Row _
                                   ) = False Then Exit Try
                Next
            End If

            IsDone = True
        Catch ex As SqlException
            ' Database errors are recorded rather than rethrown, and the method returns False.
            ' ErrNumber joins the VB Err number with the SqlException error code, separated by a
            ' slash.
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            ' Any other exception is recorded from the VB Err object and likewise ends in a False
            ' return.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally

        End Try
        Return IsDone
    End Function
    ''' <summary>
    ''' Writes exactly one row and reports success as a Boolean. Errors raised here are recorded
    ''' under the routine name Insert_, so Err_ does not tell which of the two insert methods
    ''' failed.
    ''' </summary>
    Private Function Insert_2(ByVal PR_PurchaseOrderH_ID_ As Long _
                                 , ByVal CM_Good_ID_ As Long _
                                 , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                 , ByVal CM_MeasureUnit_ID_ As Long _
                                 , ByVal PR_PurchaseOrderD_ID_ As Object _
                                 , ByVal Quantity_ As Decimal _
                                 , ByVal RowDesc_ As String _
                                 , ByVal UniqueIdentifierValue_ As String _
                                 ) As Boolean

        Dim IsDone As Boolean = False
        Dim sqlComm As New SqlCommand
        Try

            ' -1 is the sentinel for "no value"; it is turned into DBNull so that the column is
            ' stored as NULL.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If
            If PR_PurchaseOrderD_ID_ = -1 Then
                PR_PurchaseOrderD_ID_ = DBNull.Value
            End If

            ' The company column always comes from the current company info, never from the
            ' caller's arguments.
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            ' Fields_ and Values_ are matched by position: index 4 is Quantity in one array and
            ' Quantity_ in the other. Adding a column means inserting into both arrays at the same
            ' index.
            Dim Fields_() As Object = {GN_Company_ID _
                                         , PR_PurchaseOrderH_ID _
                                         , CM_Good_ID _
                                         , CM_MeasureUnit_ID _
                                         , Quantity _
                                         , CM_GoodTechnicalNoH_ID _
                                         , PR_PurchaseOrderD_ID _
                                         , RowDesc _
                                         , UniqueIdentifierValue _
                                         }
            Dim Values_() As Object = {GN_Company_ID_ _
                                         , PR_PurchaseOrderH_ID_ _
                                         , CM_Good_ID_ _
                                         , CM_MeasureUnit_ID_ _
                                         , Quantity_ _
                                         , CM_GoodTechnicalNoH_ID_ _
                                         , PR_PurchaseOrderD_ID_ _
                                         , RowDesc_ _
                                         , UniqueIdentifierValue_ _
                                         }
            ' SQL_Builder returns a new command that replaces the one created above. That new
            ' command is the one disposed in Finally.
            sqlComm = SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)
            With sqlComm
                .Connection = Connection
                .Transaction = Transaction
                ' Writes wait up to 300 seconds; the select methods use 2000.
                .CommandTimeout = 300
            End With
            sqlComm.ExecuteNonQuery()

            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' The command is disposed on both the success and the failure path; the connection
            ' belongs to the caller and stays open.
            sqlComm.Dispose()
        End Try
        Return IsDone
    End Function

    ''' <summary>
    ''' Rewrites a line in a fixed order. First its existing child rows are deleted, then the line's
    ''' own columns are updated, and finally fresh component rows are created if the good is of type
    ''' 2. Example: a line changed from 5 to 8 units whose component has ComponentQuantity 3 ends
    ''' with a single child of 24. Switching to a good of another type leaves the line with no
    ''' children.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                                 , ByVal CM_Good_ID_ As Long _
                                 , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                 , ByVal CM_MeasureUnit_ID_ As Long _
                                 , ByVal Quantity_ As Decimal _
                                 , ByVal RowDesc_ As String _
                                 ) As Boolean
        Dim IsDone As Boolean = False
        Try
            '---«ê— ﬂê«·« ” ﬂ«—€Ì »«‘œ A·«„ ” ﬂ «—€Ì â⁄œÌ »—«Ì ﬂ«—çÌœ‰ ” ﬂ «—€Ì ÅÌ œ« „Ì‘Êœ
            If Delete_2(RowID_) = False Then Exit Try

            '---Õ–› ”ÿ—  «„Ì
            If Update_2(RowID_ _
                           , CM_Good_ID_ _
                           , CM_GoodTechnicalNoH_ID_ _
                           , CM_MeasureUnit_ID_ _
                           , Quantity_ _
                           , RowDesc_ _
                           ) = False Then Exit Try

            '---«ê— ﬂê«·« ” ﬂ«—€Ì »«‘œ  —€Ì»Ì »«‘œ «Ì‰ »÷⁄ œ«Œ· ” ‰œ üÂ «÷«›Â „Ì⁄‰Ì ‰„ÌùŒÊ«” Â ‘Êœ
            Dim CM_Good As New CommodityManagement.CM_Good
            ' Same type-2 test as in Insert_, applied to the new good id passed in, not to the one
            ' previously stored.
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then
                ' Component rows point at the line being updated, so its RowID is their parent id.
                Dim PR_PurchaseOrderD_ID_Row As Long = RowID_
                Dim PR_PurchaseOrderH_ID_Row As Long = -1
                ' The header id is not a parameter, so it is read back from the stored row. If no
                ' row is found it stays -1, and that value goes into the component inserts.
                Dim DT_EXECORD As DataTable = Select_By_RowID(RowID_)
                If DT_EXECORD.Rows.Count > 0 Then
                    PR_PurchaseOrderH_ID_Row = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_EXECORD.Rows(0).Item(PR_PurchaseOrderH_ID), -1)
                End If

                Dim CM_GoodComponents_ As New CommodityManagement.CM_GoodComponents
                Dim Components As DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")
                For I As Integer = 0 To Components.Rows.Count - 1

                    Dim CM_Good_ID_Component_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity_Row As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Components.Rows(I).Item("ComponentQuantity"), -1)
                    Dim UniqueIdentifierValue_Row As String = General.Functions.Get_UniqueIdentifier().ToString
                    ' Scaled the same way as in Insert_: the new parent quantity times the
                    ' per-unit component quantity.
                    Dim Quantity_Row As Decimal = Quantity_ * ComponentQuantity_Row

                    If Insert_2(PR_PurchaseOrderH_ID_Row _
                                   , CM_Good_ID_Component_Row _
                                   , -1 _
                                   , CM_MeasureUnit_ID_Component_Row _
                                   , PR_PurchaseOrderD_ID_Row _
                                   , Quantity_Row _
                                   , "" _
                                   , UniqueIdentifierValue_Row _
                                   ) = False Then Exit Try
                Next
            End If

            ' Reached only when the delete, the update and every component insert all returned
            ' True.
            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally

        End Try

        Return IsDone
    End Function
    ''' <summary>
    ''' Updates only the good, unit, quantity, technical number and description of one row. Header,
    ''' company, parent link, unique identifier and FDateNeed are left unchanged.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Long _
                                     , ByVal CM_Good_ID_ As Long _
                                     , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                     , ByVal CM_MeasureUnit_ID_ As Long _
                                     , ByVal Quantity_ As Decimal _
                                     , ByVal RowDesc_ As String _
                                     ) As Boolean

        Dim IsDone As Boolean = False
        Dim sqlComm As New SqlCommand
        Try

            ' Same -1 sentinel as Insert_2: it stores NULL in the technical-number column.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If

            Dim Fields_() As Object = {CM_Good_ID _
                                         , CM_MeasureUnit_ID _
                                         , Quantity _
                                         , CM_GoodTechnicalNoH_ID _
                                         , RowDesc _
                                         }
            Dim Values_() As Object = {CM_Good_ID_ _
                                         , CM_MeasureUnit_ID_ _
                                         , Quantity_ _
                                         , CM_GoodTechnicalNoH_ID_ _
                                         , RowDesc_ _
                                         }
            ' The WHERE clause names @RowID, and its value is added to the command just below.
            ' Without that parameter the command cannot run.
            sqlComm = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With sqlComm
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            sqlComm.ExecuteNonQuery()

            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ' Reported as Update_, the same routine name as the public method.
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            sqlComm.Dispose()
        End Try
        Return IsDone
    End Function

    ''' <summary>
    ''' Changes only the FDateNeed column of one row, leaving its component rows as they are.
    ''' Returns False if the command fails. A RowID that matches no row still returns True.
    ''' </summary>
    Public Function Update_FDateNeed(ByVal RowID_ As Long _
                                        , ByVal FDateNeed_ As String _
                                        ) As Boolean

        Dim IsDone As Boolean = False
        Dim sqlComm As New SqlCommand
        Try


            Dim Fields_() As Object = {FDateNeed}
            Dim Values_() As Object = {FDateNeed_}
            ' Built like Update_2, with a one-element field list and the same @RowID filter.
            sqlComm = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With sqlComm
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            sqlComm.ExecuteNonQuery()

            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_FDateNeed"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_FDateNeed"
        Finally

        End Try
        Return IsDone
    End Function

    ''' <summary>
    ''' Removes a detail line together with its direct component rows. Children go first, then the
    ''' line itself, and everything runs in the caller's transaction.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim IsDone As Boolean = False
        Try
            ' If removing children fails, the line itself is not deleted.
            If Delete_2(RowID_) = False Then Exit Try
            If Delete_3(RowID_) = False Then Exit Try
            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally

        End Try
        Return IsDone
    End Function
    ''' <summary>
    ''' Deletes every row whose parent id equals the given line id, one row at a time. Only rows
    ''' that point directly at that line are affected.
    ''' </summary>
    Private Function Delete_2(ByVal PR_PurchaseOrderD_ID_ As Long) As Boolean

        Dim IsDone As Boolean = False
        Try

            ' The children are listed with Select_All_2, which reads through its own connection
            ' outside the caller's transaction.
            Dim DT As DataTable = Select_All_2(PR_PurchaseOrderD_ID_, "")
            For I As Integer = 0 To DT.Rows.Count - 1
                Dim RowID_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(I).Item(RowID), -1)
                ' The first failed delete stops the loop and returns False; rows already deleted
                ' stay deleted within the transaction.
                If Delete_3(RowID_Row) = False Then Exit Try
            Next

            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Finally

        End Try
        Return IsDone
    End Function
    ''' <summary>
    ''' Deletes a single row by RowID with a command built by SQL_Builder from a one-column filter.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Long) As Boolean
        Dim IsDone As Boolean = False
        Dim sqlComm As New SqlCommand
        Try
            Dim Fields_() As Object = {RowID}
            Dim Values_() As Object = {RowID_}
            sqlComm = SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
            With sqlComm
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
            End With
            sqlComm.ExecuteNonQuery()
            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Finally
            sqlComm.Dispose()
        End Try
        Return IsDone
    End Function
    ''' <summary>
    ''' Deletes all lines of a purchase-order header. Select_All returns only the top-level lines,
    ''' and each is removed through Delete_, which also removes its components. The loop stops at
    ''' the first failure.
    ''' </summary>
    Public Function Delete_4(ByVal PR_PurchaseOrderH_ID_ As Long) As Boolean
        Dim IsDone As Boolean = False
        Try
            Dim DT As DataTable = Select_All(PR_PurchaseOrderH_ID_, "")
            For I As Integer = 0 To DT.Rows.Count - 1
                ' Rows whose RowID cannot be read come through as -1 and are passed to Delete_ as
                ' such.
                Dim RowID_Row As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(I).Item(RowID), -1)
                If Delete_(RowID_Row) = False Then Exit Try
            Next


            IsDone = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Finally

        End Try
        Return IsDone
    End Function

    ''' <summary>
    ''' Returns all columns of one row, or an empty table when no row has that RowID. Errors are
    ''' recorded in Err_ and then rethrown to the caller.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlDataAdapter
        ' Each select opens a private connection from CnString, so the write Transaction does not
        ' cover these reads.
        Dim sqlConnection_ As New SqlConnection(CnString)
        Dim Comm_ As New SqlCommand
        Try
            sqlConnection_.Open()
            Comm_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Comm_
                .Connection = sqlConnection_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da_.SelectCommand = Comm_
            ' Fill puts the result into the first table of Ds_, which is what the method returns.
            Da_.Fill(Ds_)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Finally
            Comm_.Dispose()
            Da_.Dispose()
            ' Closing in Finally releases the connection whether the query succeeded or threw.
            If sqlConnection_.State = ConnectionState.Open Then sqlConnection_.Close()
        End Try
        Return Ds_.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the top-level lines of one header with display columns added: barcode, good name, unit
    ''' name, technical number, and Count_DocD, the number of component rows under each line. Where_
    ''' is appended as raw SQL after WHERE (1=1), so it must be empty or begin with AND. It may
    ''' refer to any column of the derived table Q.
    ''' </summary>
    Public Function Select_All(ByVal PR_PurchaseOrderH_ID_ As Long _
                                      , ByVal Where_ As String _
                                      ) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlDataAdapter
        Dim sqlConnection_ As New SqlConnection(CnString)
        Dim Comm_ As New SqlCommand
        Try

            Dim OS As String = ""
            ' Picks the company's default coding system into a variable. If none is marked
            ' default, the variable stays NULL and the Barcode column comes back NULL.
            OS &= "DECLARE @CM_CodingSystems_ID AS INT" & vbNewLine
            OS &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbNewLine
            OS &= "FROM CM_CodingSystems CS" & vbNewLine
            OS &= "WHERE (CS.IsDefault = 1)" & vbNewLine
            OS &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            OS &= "" & vbNewLine

            Dim OQ As String = ""
            OQ &= "SELECT A.*" & vbNewLine
            OQ &= ",GC.Barcode" & vbNewLine
            OQ &= ",G.RowName AS CM_Good_ID_N" & vbNewLine
            OQ &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbNewLine
            OQ &= ",GTNH.TechnicalNo" & vbNewLine
            ' Counts rows whose parent id is this line's RowID, which gives how many component
            ' lines it carries.
            OQ &= ",(SELECT COUNT(*) FROM PR_PurchaseOrderD DD WHERE (DD.PR_PurchaseOrderD_ID = A.RowID)) AS Count_DocD" & vbNewLine
            OQ &= "FROM PR_PurchaseOrderD A " & vbNewLine
            ' LEFT JOINs keep a line in the result even when its good, code, unit or technical
            ' number has no matching row.
            OQ &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbNewLine
            OQ &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbNewLine
            OQ &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbNewLine
            OQ &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbNewLine
            OQ &= "WHERE (A.PR_PurchaseOrderH_ID = @PR_PurchaseOrderH_ID)" & vbNewLine
            ' Component rows are excluded here; they are read through Select_All_2 instead.
            OQ &= "AND (A.PR_PurchaseOrderD_ID IS NULL)" & vbNewLine
            OQ &= "" & vbNewLine


            Dim O_ As String = ""
            ' Reads uncommitted data, so rows written by a transaction that has not yet committed
            ' can appear in the result.
            O_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            O_ &= OS & vbNewLine
            O_ &= "SELECT * FROM " & vbNewLine
            ' Wrapping the query as derived table Q lets Where_ filter on computed and aliased
            ' columns such as Count_DocD or CM_Good_ID_N.
            O_ &= "(" & OQ & ")Q" & vbNewLine
            O_ &= "WHERE (1=1) " & vbNewLine
            O_ &= Where_ & vbNewLine
            O_ &= "" & vbNewLine
            sqlConnection_.Open()
            With Comm_
                .Connection = sqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = O_
                .Parameters.AddWithValue("@PR_PurchaseOrderH_ID", PR_PurchaseOrderH_ID_)
                ' Feeds the coding-system lookup at the top of the batch.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Da_.SelectCommand = Comm_
            Da_.Fill(Ds_)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Finally
            Comm_.Dispose()
            Da_.Dispose()
            If sqlConnection_.State = ConnectionState.Open Then sqlConnection_.Close()
        End Try
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Same query shape as Select_All, but it returns the component rows whose parent is the given
    ''' detail line. Delete_2 uses it to find the children to remove.
    ''' </summary>
    Public Function Select_All_2(ByVal PR_PurchaseOrderD_ID_ As Long _
                                      , ByVal Where_ As String _
                                      ) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlDataAdapter
        Dim sqlConnection_ As New SqlConnection(CnString)
        Dim Comm_ As New SqlCommand
        Try

            Dim OS As String = ""
            OS &= "DECLARE @CM_CodingSystems_ID AS INT" & vbNewLine
            OS &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbNewLine
            OS &= "FROM CM_CodingSystems CS" & vbNewLine
            OS &= "WHERE (CS.IsDefault = 1)" & vbNewLine
            OS &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            OS &= "" & vbNewLine

            Dim OQ As String = ""
            OQ &= "SELECT A.*" & vbNewLine
            OQ &= ",GC.Barcode" & vbNewLine
            OQ &= ",G.RowName AS CM_Good_ID_N" & vbNewLine
            OQ &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbNewLine
            OQ &= ",GTNH.TechnicalNo" & vbNewLine
            OQ &= ",(SELECT COUNT(*) FROM PR_PurchaseOrderD DD WHERE (DD.PR_PurchaseOrderD_ID = A.RowID)) AS Count_DocD" & vbNewLine
            OQ &= "FROM PR_PurchaseOrderD A " & vbNewLine
            OQ &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbNewLine
            OQ &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbNewLine
            OQ &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbNewLine
            OQ &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbNewLine
            ' There is no header filter here: the parent line id alone selects the children.
            OQ &= "WHERE (A.PR_PurchaseOrderD_ID = @PR_PurchaseOrderD_ID)" & vbNewLine
            OQ &= "" & vbNewLine


            Dim O_ As String = ""
            O_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            O_ &= OS & vbNewLine
            O_ &= "SELECT * FROM " & vbNewLine
            O_ &= "(" & OQ & ")Q" & vbNewLine
            O_ &= "WHERE (1=1) " & vbNewLine
            O_ &= Where_ & vbNewLine
            O_ &= "" & vbNewLine
            sqlConnection_.Open()
            With Comm_
                .Connection = sqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = O_
                .Parameters.AddWithValue("@PR_PurchaseOrderD_ID", PR_PurchaseOrderD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Da_.SelectCommand = Comm_
            Da_.Fill(Ds_)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw
        Finally
            Comm_.Dispose()
            Da_.Dispose()
            If sqlConnection_.State = ConnectionState.Open Then sqlConnection_.Close()
        End Try
        Return Ds_.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the header id of one detail row. The result is -1 when the row is missing, the value
    ''' is NULL, or the query fails; failures are recorded in Err_ and not rethrown.
    ''' </summary>
    Public Function Get_PR_PurchaseOrderH_ID(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim sqlConn As New SqlConnection(CnString)
        Dim sqlComm As New SqlCommand
        Try

            Dim O_ As String = ""
            O_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            O_ &= "SELECT PR_PurchaseOrderH_ID " & vbNewLine
            O_ &= "FROM PR_PurchaseOrderD A" & vbNewLine
            O_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
            O_ &= "" & vbNewLine

            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = O_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar returns the first column of the first row, and GetNumericValue maps a
            ' missing or non-numeric value to -1.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sqlComm.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_PR_PurchaseOrderH_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_PR_PurchaseOrderH_ID"
        Finally
            sqlComm = Nothing
            If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
        End Try
        Return Result
    End Function


    ''' <summary>
    ''' Returns the good id of one detail row, with the same -1 result for a missing row or an
    ''' error.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim sqlConn As New SqlConnection(CnString)
        Dim sqlComm As New SqlCommand
        Try

            Dim O_ As String = ""
            O_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            O_ &= "SELECT CM_Good_ID " & vbNewLine
            O_ &= "FROM PR_PurchaseOrderD A" & vbNewLine
            O_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
            O_ &= "" & vbNewLine

            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = O_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sqlComm.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            sqlComm = Nothing
            If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Counts every row under the header, component rows included, so it can exceed the number of
    ''' rows Select_All returns. Example: two top-level lines with three components each give 8. No
    ''' CommandTimeout is set, so the ADO.NET default of 30 seconds applies.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal PR_PurchaseOrderH_ID_ As Long) As Long
        Dim Result As Long = -1
        Dim sqlConn As New SqlConnection(CnString)
        Dim sqlComm As New SqlCommand
        Try

            Dim O_ As String = ""
            O_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            O_ &= "SELECT COUNT(A.RowID) " & vbNewLine
            O_ &= "FROM PR_PurchaseOrderD A" & vbNewLine
            O_ &= "WHERE (A.PR_PurchaseOrderH_ID = @PR_PurchaseOrderH_ID)" & vbNewLine
            O_ &= "" & vbNewLine

            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandType = CommandType.Text
                .CommandText = O_
                .Parameters.AddWithValue("@PR_PurchaseOrderH_ID", PR_PurchaseOrderH_ID_)
            End With
            ' COUNT always yields a number, so -1 here means the query failed.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sqlComm.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            sqlComm = Nothing
            If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
        End Try
        Return Result
    End Function

End Class
End Namespace
