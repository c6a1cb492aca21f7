' Reads and writes the line rows of a request-from-warehouse document in the
' WH_RequestFromWarehouseD table, using the column-name constants below with the WelmeviaSQL
' builders. The public Insert_, Update_ and Delete_ methods wrap private helpers that run on the
' caller's Connection and Transaction. When a line's good is of type Value02_IsMarkett, they also
' keep a set of child rows, one per component, whose WH_RequestFromWarehouseD_ID points at the
' parent line. Read methods open their own connection from PublicVariables.CnString instead. Every
' method catches its own exceptions, writes them into Err_ and signals failure through its return
' value (False, -1, 0 or an empty table) rather than throwing.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Warehouse
Public Class WH_RequestFromWarehouseD
    ''' <summary>
    ''' Prefix joined with a method name to fill Err_.ErrRutine, so a recorded error carries the
    ''' name of a routine in this class.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseD."

    ''' <summary>
    ''' Table name passed to every SQL builder call and to the unique-identifier lookup in Insert_;
    ''' the hand-written queries below spell the table name out themselves, so a rename must touch
    ''' both.
    ''' </summary>
    Public Const TableName_ As String = "WH_RequestFromWarehouseD"

#Region "Table Fields"
    'DECLARATIONS - FIELDS
    '__________________________________________________
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Column-name constants; each write method pairs them by position with a Values array, so the
    ''' order in Fields and Values must match exactly.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WH_RequestFromWarehouseH_ID As String = "WH_RequestFromWarehouseH_ID"
    ''' <summary>
    ''' Self reference to another line of the same table: NULL on an ordinary line, and the parent
    ''' line's RowID on a component row that Insert_ or Update_ generated.
    ''' </summary>
    Public Const WH_RequestFromWarehouseD_ID As String = "WH_RequestFromWarehouseD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    ''' <summary>
    ''' Main measure unit of the good, copied from CM_Good at write time; Quantity_Claculated holds
    ''' Quantity expressed in this unit.
    ''' </summary>
    Public Const CM_MeasureUnit_ID_Main As String = "CM_MeasureUnit_ID_Main"
    Public Const Quantity As String = "Quantity"
    ''' <summary>
    ''' Quantity converted into CM_MeasureUnit_ID_Main by Insert_2 and Update_2, and read back by
    ''' Get_Quantity_Claculated.
    ''' </summary>
    Public Const Quantity_Claculated As String = "Quantity_Claculated"
    ''' <summary>
    ''' Set to True with a reason by Update_NotAccepted and back to NULL by
    ''' Update_NotAccepted_Cancel; Select_For_Response only offers lines where it is NULL.
    ''' </summary>
    Public Const NotAccepted As String = "NotAccepted"
    Public Const NotAcceptedReason As String = "NotAcceptedReason"
    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' String stored with each inserted row so that Insert_ can find the new RowID again through
    ''' Get_RowID_By_UniqueIdentifier.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region "Public Variables"
    ''' <summary>
    ''' Transaction shared by every write command of this instance. The class never commits or rolls
    ''' it back, so the caller owns its outcome and can make several Insert_, Update_ and Delete_
    ''' calls atomic together.
    ''' </summary>
    Public Property Transaction As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Transaction_ As SqlClient.SqlTransaction

    ''' <summary>
    ''' Connection used by the write methods, which must be the one Transaction belongs to; the read
    ''' methods ignore it and open their own connection.
    ''' </summary>
    Public Property Connection As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property
    Private Connection_ As SqlClient.SqlConnection
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Use this constructor, or set both properties, before any write method; reads work with
    ''' either constructor.
    ''' </summary>
    Public Sub New(_Transaction As SqlTransaction, _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction_ and Connection_ as Nothing. A write then fails when its command executes
    ''' without a connection, and that exception is recorded in Err_ with False returned.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Adds one request line and, for a good of type Value02_IsMarkett, one child row per component
    ''' of that good. CM_GoodTechnicalNoH_ID_ and WH_RequestFromWarehouseD_ID_ accept -1 for NULL.
    ''' UniqueIdentifierValue_ must be unique in the table, because it is how the method finds the
    ''' RowID of the row just written. Returns False after the first failing insert; rows already
    ''' written are left for the caller's transaction to keep or roll back.
    ''' </summary>
    Public Function Insert_(ByVal WH_RequestFromWarehouseH_ID_ As Long,
                            ByVal CM_Good_ID_ As Long,
                            ByVal CM_GoodTechnicalNoH_ID_ As Object,
                            ByVal CM_MeasureUnit_ID_ As Long,
                            ByVal WH_RequestFromWarehouseD_ID_ As Object,
                            ByVal Quantity_ As Decimal,
                            ByVal RowDesc_ As String,
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        Insert_ = False

        Try
            If Insert_2(WH_RequestFromWarehouseH_ID_,
                        CM_Good_ID_,
                        CM_GoodTechnicalNoH_ID_,
                        CM_MeasureUnit_ID_,
                        WH_RequestFromWarehouseD_ID_,
                        Quantity_,
                        RowDesc_,
                        UniqueIdentifierValue_) = False Then Exit Try

            ' The builder's insert does not hand back the new key, so the row is looked up by the
            ' identifier just stored; this RowID becomes the parent reference of every component
            ' row.
            Dim WH_RequestFromWarehouseD_ID_New As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_))

            Dim _CM_Good As New CommodityManagement.CM_Good
            ' Only goods of type Value02_IsMarkett are expanded; for any other type the method
            ' ends after the single line.
            If _CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = CommodityManagement.CM_Good.Const_CM_Fix_GoodType1.Value02_IsMarkett Then
                Dim _CM_GoodComponents As New CommodityManagement.CM_GoodComponents
                ' An empty component list inserts no child rows and still returns True.
                Dim dt_CM_GoodComponents As DataTable = _CM_GoodComponents.Select_All(CM_Good_ID_, "")

                For i As Integer = 0 To dt_CM_GoodComponents.Rows.Count - 1
                    ' Each component field is read with -1 as the GetNumericValue fallback.
                    Dim CM_Good_ID_Component_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)("CM_Good_ID_Component"), Decimal.MinusOne))
                    Dim CM_MeasureUnit_ID_Component_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)(CM_MeasureUnit_ID), Decimal.MinusOne))
                    Dim ComponentQuantity_ As Decimal = WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)("ComponentQuantity"), Decimal.MinusOne)
                    ' A fresh identifier per child keeps the unique-identifier lookup unambiguous
                    ' for every row written.
                    Dim UniqueIdentifierValue_Component_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

                    ' Child quantity scales with the line: a parent quantity of 3 and a
                    ' ComponentQuantity of 2 give a child row of 6, in the component's own unit,
                    ' which Insert_2 then converts to that component's main unit.
                    Dim Quantity_Component_ As Decimal = Quantity_ * ComponentQuantity_
                    ' Children get -1 for the technical number, stored as NULL, and an empty
                    ' description; the component's unit comes from the component list, not from
                    ' the parent line.
                    If Insert_2(WH_RequestFromWarehouseH_ID_,
                                CM_Good_ID_Component_,
                                -1,
                                CM_MeasureUnit_ID_Component_,
                                WH_RequestFromWarehouseD_ID_New,
                                Quantity_Component_,
                                "",
                                UniqueIdentifierValue_Component_) = False Then Exit Try
                Next
            End If

            Insert_ = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Writes exactly one row inside Transaction_, computing the main-unit columns on the way;
    ''' Insert_ and Update_ call it for parent lines and component rows alike.
    ''' </summary>
    Private Function Insert_2(ByVal WH_RequestFromWarehouseH_ID_ As Long,
                              ByVal CM_Good_ID_ As Long,
                              ByVal CM_GoodTechnicalNoH_ID_ As Object,
                              ByVal CM_MeasureUnit_ID_ As Long,
                              ByVal WH_RequestFromWarehouseD_ID_ As Object,
                              ByVal Quantity_ As Decimal,
                              ByVal RowDesc_ As String,
                              ByVal UniqueIdentifierValue_ As String) As Boolean
        Insert_2 = False

        Dim cmd As New SqlClient.SqlCommand
        Try

            ' -1 is the caller's marker for NULL; any other value is written as given.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If
            If WH_RequestFromWarehouseD_ID_ = -1 Then
                WH_RequestFromWarehouseD_ID_ = DBNull.Value
            End If

            ' If the good is not found in CM_Good, the main unit stays -1 and the conversion
            ' branch below is taken with -1 as the target unit.
            Dim CM_MeasureUnit_ID_Main_ As Long = -1
            Dim Quantity_Claculated_ As Decimal = 0

            Dim _CM_Good As New CommodityManagement.CM_Good
            Dim dt_CM_Good As DataTable = _CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt_CM_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_Good.Rows(0)(CM_MeasureUnit_ID_Main), Decimal.MinusOne))
            End If

            ' Same unit: the quantity is copied unchanged. Different unit: it is multiplied by the
            ' factor Get_ConvertValue returns for the from/to pair, so 5 in a unit whose factor to
            ' the main unit is 12 stores 60.
            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then
                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_
                Quantity_Claculated_ = Quantity_
            Else
                Dim _CM_ConvertValue As New CommodityManagement.CM_MeasureConvert
                Dim ConvertValue_ As Decimal = _CM_ConvertValue.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * ConvertValue_
            End If

            ' The company comes from the session-wide current company, not from a parameter, so
            ' every row is stamped with whichever company is active when the call runs.
            Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            ' Fields and Values are matched by index in Build_Insert_Command; RowID is not written
            ' here.
            Dim Fields() As Object = {GN_Company_ID,
                                      WH_RequestFromWarehouseH_ID,
                                      CM_Good_ID,
                                      CM_MeasureUnit_ID,
                                      Quantity,
                                      CM_MeasureUnit_ID_Main,
                                      Quantity_Claculated,
                                      CM_GoodTechnicalNoH_ID,
                                      WH_RequestFromWarehouseD_ID,
                                      RowDesc,
                                      UniqueIdentifierValue}

            Dim Values() As Object = {GN_Company_ID_,
                                      WH_RequestFromWarehouseH_ID_,
                                      CM_Good_ID_,
                                      CM_MeasureUnit_ID_,
                                      Quantity_,
                                      CM_MeasureUnit_ID_Main_,
                                      Quantity_Claculated_,
                                      CM_GoodTechnicalNoH_ID_,
                                      WH_RequestFromWarehouseD_ID_,
                                      RowDesc_,
                                      UniqueIdentifierValue_}

            ' Connection, transaction and a 300-second timeout are attached after the builder
            ' returns, so the insert runs inside the caller's transaction.
            cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            ' The affected-row count is not checked; True below means only that no exception
            ' occurred.
            cmd.ExecuteNonQuery()

            Insert_2 = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Rewrites a parent line and rebuilds its component rows from the good's current component
    ''' list. Existing children are removed first, the line is updated, then new children are
    ''' inserted just as Insert_ does. The header link, UniqueIdentifierValue and the NotAccepted
    ''' columns are not touched.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long,
                            ByVal CM_Good_ID_ As Long,
                            ByVal CM_GoodTechnicalNoH_ID_ As Object,
                            ByVal CM_MeasureUnit_ID_ As Long,
                            ByVal Quantity_ As Decimal,
                            ByVal RowDesc_ As String) As Boolean
        Update_ = False

        Try
            ' Children are deleted before the update, because the good or quantity may change and
            ' old child rows would no longer match it; if this fails nothing else runs.
            If Delete_2(RowID_) = False Then Exit Try
            If Update_2(RowID_,
                        CM_Good_ID_,
                        CM_GoodTechnicalNoH_ID_,
                        CM_MeasureUnit_ID_,
                        Quantity_,
                        RowDesc_) = False Then Exit Try

            Dim _CM_Good As New CommodityManagement.CM_Good
            If _CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = CommodityManagement.CM_Good.Const_CM_Fix_GoodType1.Value02_IsMarkett Then
                ' Rebuilt children point at the existing RowID, so the parent key stays the same
                ' across updates.
                Dim WH_RequestFromWarehouseD_ID_ As Long = RowID_
                Dim WH_RequestFromWarehouseH_ID_ As Long = -1
                ' Update_ is not given the header ID, so it is read back from the stored row
                ' through Select_By_RowID on a separate connection; with no row found it stays -1.
                Dim dt_RequestFromWarehouseD As DataTable = Select_By_RowID(RowID_)
                If dt_RequestFromWarehouseD.Rows.Count > 0 Then
                    WH_RequestFromWarehouseH_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_RequestFromWarehouseD.Rows(0)(WH_RequestFromWarehouseH_ID), Decimal.MinusOne))
                End If

                Dim _CM_GoodComponents As New CommodityManagement.CM_GoodComponents
                Dim dt_CM_GoodComponents As DataTable = _CM_GoodComponents.Select_All(CM_Good_ID_, "")

                For i As Integer = 0 To dt_CM_GoodComponents.Rows.Count - 1
                    Dim CM_Good_ID_Component_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)("CM_Good_ID_Component"), Decimal.MinusOne))
                    Dim CM_MeasureUnit_ID_Component_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)(CM_MeasureUnit_ID), Decimal.MinusOne))
                    Dim ComponentQuantity_ As Decimal = WelmeviaValidation.Validating.GetNumericValue(dt_CM_GoodComponents.Rows(i)("ComponentQuantity"), Decimal.MinusOne)
                    Dim UniqueIdentifierValue_Component_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

                    ' Same scaling as in Insert_: the new quantity times each ComponentQuantity.
                    Dim Quantity_Component_ As Decimal = Quantity_ * ComponentQuantity_
                    If Insert_2(WH_RequestFromWarehouseH_ID_,
                                CM_Good_ID_Component_,
                                -1,
                                CM_MeasureUnit_ID_Component_,
                                WH_RequestFromWarehouseD_ID_,
                                Quantity_Component_,
                                "",
                                UniqueIdentifierValue_Component_) = False Then Exit Try
                Next
            End If

            Update_ = True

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
    End Function

    ''' <summary>
    ''' Mirrors Insert_2 for an existing row, recomputing CM_MeasureUnit_ID_Main and
    ''' Quantity_Claculated from the new good, unit and quantity; header, company and self-reference
    ''' columns are left as they are.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Long,
                              ByVal CM_Good_ID_ As Long,
                              ByVal CM_GoodTechnicalNoH_ID_ As Object,
                              ByVal CM_MeasureUnit_ID_ As Long,
                              ByVal Quantity_ As Decimal,
                              ByVal RowDesc_ As String) As Boolean
        Update_2 = False

        Dim cmd As New SqlClient.SqlCommand
        Try
            ' -1 clears the technical number to NULL.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If

            Dim CM_MeasureUnit_ID_Main_ As Long = -1
            Dim Quantity_Claculated_ As Decimal = 0

            Dim _CM_Good As New CommodityManagement.CM_Good
            Dim dt_CM_Good As DataTable = _CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt_CM_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_CM_Good.Rows(0)(CM_MeasureUnit_ID_Main), Decimal.MinusOne))
            End If

            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then
                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_
                Quantity_Claculated_ = Quantity_
            Else
                Dim _CM_ConvertValue As New CommodityManagement.CM_MeasureConvert
                Dim ConvertValue_ As Decimal = _CM_ConvertValue.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * ConvertValue_
            End If

            Dim Fields() As Object = {CM_Good_ID,
                                      CM_MeasureUnit_ID,
                                      Quantity,
                                      CM_MeasureUnit_ID_Main,
                                      Quantity_Claculated,
                                      CM_GoodTechnicalNoH_ID,
                                      RowDesc}

            Dim Values() As Object = {CM_Good_ID_,
                                      CM_MeasureUnit_ID_,
                                      Quantity_,
                                      CM_MeasureUnit_ID_Main_,
                                      Quantity_Claculated_,
                                      CM_GoodTechnicalNoH_ID_,
                                      RowDesc_}

            ' The WHERE text names @RowID, which is bound on the command below once the builder
            ' has returned it.
            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' An update whose RowID matches no row still returns True, since the affected-row
            ' count is ignored.
            cmd.ExecuteNonQuery()

            Update_2 = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Marks one line as not accepted and stores the reason, inside Transaction_; from then on
    ''' Select_For_Response skips it. Component rows of the line are not updated.
    ''' </summary>
    Public Function Update_NotAccepted(ByVal RowID_ As Long,
                                       ByVal NotAcceptedReason_ As String) As Boolean
        Update_NotAccepted = False

        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {NotAccepted,
                                      NotAcceptedReason}

            Dim Values() As Object = {True, NotAcceptedReason_}

            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            cmd.ExecuteNonQuery()

            Update_NotAccepted = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted"
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Reverses Update_NotAccepted for one line, inside Transaction_.
    ''' </summary>
    Public Function Update_NotAccepted_Cancel(ByVal RowID_ As Long) As Boolean
        Update_NotAccepted_Cancel = False

        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {NotAccepted,
                                      NotAcceptedReason}

            ' NotAccepted goes back to NULL rather than False, since Select_For_Response filters
            ' on IS NULL and would keep hiding a line set to False; Select_All reports either as
            ' NotAccepted_Bit 0.
            Dim Values() As Object = {DBNull.Value, ""}

            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            cmd.ExecuteNonQuery()

            Update_NotAccepted_Cancel = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted_Cancel"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted_Cancel"
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Deletes a line together with its component rows; children are removed first so no component
    ''' row is left pointing at a missing parent.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Delete_ = False

        Try
            If Delete_2(RowID_) = False Then Exit Try
            If Delete_3(RowID_) = False Then Exit Try

            Delete_ = True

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
    End Function

    ''' <summary>
    ''' Deletes the component rows of one parent line, found by their WH_RequestFromWarehouseD_ID,
    ''' and leaves the parent itself; Delete_ uses it, and so does Update_ before children are
    ''' rebuilt.
    ''' </summary>
    Private Function Delete_2(ByVal WH_RequestFromWarehouseD_ID_ As Long) As Boolean
        Delete_2 = False

        Try
            ' Select_All_2 reads on its own connection at READ UNCOMMITTED, so it also sees child
            ' rows written earlier in the still-open Transaction_.
            Dim dt As DataTable = Select_All_2(WH_RequestFromWarehouseD_ID_, "")
            If dt.Columns.Count = 0 Then Exit Try 'the select failed; Err_ holds its error
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)(RowID), Decimal.MinusOne))
                ' The first failed delete stops the loop; rows deleted before it stay deleted
                ' unless the caller rolls back.
                If Delete_3(RowID_) = False Then Exit Try
            Next

            Delete_2 = True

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
    End Function

    ''' <summary>
    ''' Removes the row with the given RowID through Build_Delete_Command, inside Transaction_, with
    ''' no handling of children.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Long) As Boolean
        Delete_3 = False

        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {RowID}
            Dim Values() As Object = {RowID_}

            cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cmd.ExecuteNonQuery()

            Delete_3 = True

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes every parent line of a header through Delete_, so their component rows go too;
    ''' Select_All returns only parent lines, which is why each Delete_ call does the child cleanup.
    ''' An empty table, whether the header has no lines or the select failed, skips the loop and
    ''' returns True.
    ''' </summary>
    Public Function Delete_4(ByVal WH_RequestFromWarehouseH_ID_ As Long) As Boolean
        Delete_4 = False

        Try
            Dim dt As DataTable = Select_All(WH_RequestFromWarehouseH_ID_, "")
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)(RowID), Decimal.MinusOne))
                If Delete_(RowID_) = False Then Exit Try
            Next

            Delete_4 = True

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
    End Function

    ''' <summary>
    ''' Returns the raw table row for one RowID, without joined names, read on a fresh connection
    ''' outside Transaction_; Update_ uses it to read back the stored header ID.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand

        Try
            Cn.Open()

            cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            cmd.Dispose()
            da.Dispose()
            ' The connection is closed in Finally, so it is released whether or not the fill
            ' succeeded.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' A failed fill leaves the DataSet without tables; a fresh DataTable with no columns
        ' spares callers a Nothing check while still letting them tell failure from an empty
        ' result.
        If ds.Tables.Count = 0 Then Return New DataTable
        Dim dt As DataTable = ds.Tables(0)
        Return dt
    End Function

    ''' <summary>
    ''' Lists the parent lines of one header with display columns joined in: barcode in the
    ''' company's default coding system, good and unit names, technical number, the number of
    ''' component rows and the quantity already delivered through WH_OutputDocD. Where_ is optional
    ''' extra filter text.
    ''' </summary>
    Public Function Select_All(ByVal WH_RequestFromWarehouseH_ID_ As Long,
                               Optional ByVal Where_ As String = "") As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim Str_Where As String = ""
            ' The batch first finds the default coding system of the current company. With none,
            ' @CM_CodingSystems_ID stays NULL, the barcode join matches nothing and Barcode comes
            ' back NULL on every line; with several defaults, the variable takes one of them.
            Str_Where &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Where &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Where &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Where &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Where &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Where &= "" & vbCrLf

            Dim strSQL As String = ""
            strSQL &= "SELECT A.*" & vbCrLf
            ' NotAccepted_Bit turns the NULL of a never-rejected line into 0 so it can be used as
            ' a plain flag.
            strSQL &= ",ISNULL(A.NotAccepted,0) AS NotAccepted_Bit" & vbCrLf
            strSQL &= ",GC.Barcode" & vbCrLf
            strSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            strSQL &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            strSQL &= ",GTNH.TechnicalNo" & vbCrLf
            ' Count_DocD counts the component rows whose self reference points at this line; it is
            ' 0 for a good without components.
            strSQL &= ",(SELECT COUNT(*) FROM WH_RequestFromWarehouseD DD WHERE (DD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            ' Sum_Delivered totals Quantity from WH_OutputDocD rows linked to this line, and is 0
            ' when there are none.
            strSQL &= ",(SELECT ISNULL(SUM(OPDD.Quantity),0) FROM WH_OutputDocD OPDD WHERE (OPDD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Sum_Delivered" & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A " & vbCrLf
            strSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            strSQL &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            strSQL &= "WHERE (A.WH_RequestFromWarehouseH_ID = @WH_RequestFromWarehouseH_ID)" & vbCrLf
            ' Component rows are filtered out here, so only lines entered directly are listed.
            strSQL &= "AND (A.WH_RequestFromWarehouseD_ID IS NULL)" & vbCrLf
            strSQL &= "" & vbCrLf

            Dim strSQL_Main As String = ""
            ' Reads at READ UNCOMMITTED for this session, so the query neither waits on rows
            ' locked by an open write transaction nor is limited to committed rows.
            strSQL_Main &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Main &= Str_Where & vbCrLf
            strSQL_Main &= "SELECT * FROM " & vbCrLf
            ' The query is wrapped as derived table Q so that Where_ can filter on computed
            ' aliases such as Sum_Delivered or CM_Good_ID_N, not only on base columns.
            strSQL_Main &= "(" & strSQL & ")Q" & vbCrLf
            strSQL_Main &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended verbatim after WHERE (1=1), so non-empty text must start with a
            ' connector such as AND and may only use parameters this method binds.
            strSQL_Main &= Where_ & vbCrLf
            strSQL_Main &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Main
                .Parameters.AddWithValue("@WH_RequestFromWarehouseH_ID", WH_RequestFromWarehouseH_ID_)
                ' The company comes from the current session, the same value Insert_2 stamps on
                ' new rows.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            cmd.Dispose()
            da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Dim dt As DataTable = ds.Tables(0)
        Return dt
    End Function

    ''' <summary>
    ''' Lists the component rows of one parent line, found by WH_RequestFromWarehouseD_ID, with the
    ''' same joined names as Select_All but without NotAccepted_Bit or Sum_Delivered; Delete_2 uses
    ''' it to find the children to delete.
    ''' </summary>
    Public Function Select_All_2(ByVal WH_RequestFromWarehouseD_ID_ As Long,
                                Optional ByVal Where_ As String = "") As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim Str_Where As String = ""
            Str_Where &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Where &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Where &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Where &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Where &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Where &= "" & vbCrLf

            Dim strSQL As String = ""
            strSQL &= "SELECT A.*" & vbCrLf
            strSQL &= ",GC.Barcode" & vbCrLf
            strSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            strSQL &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            strSQL &= ",GTNH.TechnicalNo" & vbCrLf
            ' Here Count_DocD counts rows that point at each listed component row.
            strSQL &= ",(SELECT COUNT(*) FROM WH_RequestFromWarehouseD DD WHERE (DD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A " & vbCrLf
            strSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            strSQL &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            strSQL &= "WHERE (A.WH_RequestFromWarehouseD_ID = @WH_RequestFromWarehouseD_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Dim strSQL_Main As String = ""
            strSQL_Main &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Main &= Str_Where & vbCrLf
            strSQL_Main &= "SELECT * FROM " & vbCrLf
            strSQL_Main &= "(" & strSQL & ")Q" & vbCrLf
            strSQL_Main &= "WHERE (1=1) " & vbCrLf
            strSQL_Main &= Where_ & vbCrLf
            strSQL_Main &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Main
                .Parameters.AddWithValue("@WH_RequestFromWarehouseD_ID", WH_RequestFromWarehouseD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Finally
            cmd.Dispose()
            da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Dim dt As DataTable = ds.Tables(0)
        Return dt
    End Function

    ''' <summary>
    ''' Returns the header ID of one line, or -1 when the query throws; -1 is also the fallback
    ''' given to GetNumericValue for the scalar, which is Nothing when no row matches.
    ''' </summary>
    Public Function Get_WH_RequestFromWarehouseH_ID(ByVal RowID_ As Long) As Long
        Get_WH_RequestFromWarehouseH_ID = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT WH_RequestFromWarehouseH_ID " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_WH_RequestFromWarehouseH_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.MinusOne))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_WH_RequestFromWarehouseH_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_WH_RequestFromWarehouseH_ID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one line's stored quantity in the good's main unit, with 0 as both the starting
    ''' value and the GetNumericValue fallback.
    ''' </summary>
    Public Function Get_Quantity_Claculated(ByVal RowID_ As Long) As Decimal
        Get_Quantity_Claculated = 0

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT Quantity_Claculated " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_Quantity_Claculated = WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.Zero)

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Quantity_Claculated"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Quantity_Claculated"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the good of one line, with -1 as the starting value and the fallback.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long
        Get_CM_Good_ID = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT CM_Good_ID " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_CM_Good_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.MinusOne))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Counts every row of the header, component rows included, unlike Select_All, which lists
    ''' parent lines only; -1 means the query failed. No CommandTimeout is set here, so the
    ''' SqlCommand default of 30 seconds applies.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal WH_RequestFromWarehouseH_ID_ As Long) As Long
        Get_Count_RowID = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT COUNT(A.RowID) " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "WHERE (A.WH_RequestFromWarehouseH_ID = @WH_RequestFromWarehouseH_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@WH_RequestFromWarehouseH_ID", WH_RequestFromWarehouseH_ID_)
            End With
            Get_Count_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.MinusOne))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Lists the parent lines still waiting to be issued from a given warehouse to a given
    ''' organization-chart unit. These are lines of the current company whose header matches both
    ''' IDs, that are not marked NotAccepted and whose Quantity exceeds what WH_OutputDocD has
    ''' delivered so far.
    ''' </summary>
    Public Function Select_For_Response(ByVal WH_Warehouse_ID_ As Long,
                                        ByVal HO_OrganizationChart_ID_ As Long,
                                        Optional ByVal Where_ As String = "") As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim Str_Where As String = ""
            Str_Where &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Where &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Where &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Where &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Where &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Where &= "" & vbCrLf

            Dim strSQL As String = ""
            strSQL &= "SELECT A.*" & vbCrLf
            strSQL &= ",RFWH.DocNo" & vbCrLf
            strSQL &= ",RFWH.FDate" & vbCrLf
            strSQL &= ",PFPT.RowCode AS GN_Person_GN_Fix_PersonType_ID_C" & vbCrLf
            strSQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            strSQL &= ",GC.Barcode" & vbCrLf
            strSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            strSQL &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            strSQL &= ",(SELECT ISNULL(SUM(OPDD.Quantity),0) FROM WH_OutputDocD OPDD WHERE (OPDD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Sum_Delivered" & vbCrLf
            ' Sum_NotDelivered is the remainder: a line of 10 with 4 delivered shows 6, and once
            ' deliveries reach 10 the filter below drops the line. Both use Quantity in the line's
            ' own unit, not Quantity_Claculated.
            strSQL &= ",(A.Quantity - (SELECT ISNULL(SUM(OPDD.Quantity),0) FROM WH_OutputDocD OPDD WHERE (OPDD.WH_RequestFromWarehouseD_ID = A.RowID))) AS Sum_NotDelivered" & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            ' INNER JOIN: a line whose header row is missing never appears, while the person, good
            ' and unit joins are LEFT, so missing lookups only give NULL names.
            strSQL &= "INNER JOIN WH_RequestFromWarehouseH RFWH ON A.WH_RequestFromWarehouseH_ID =RFWH.RowID" & vbCrLf
            strSQL &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT ON RFWH.GN_Person_GN_Fix_PersonType_ID = PFPT.RowID" & vbCrLf
            strSQL &= "LEFT JOIN GN_Person P ON PFPT.GN_Person_ID = P.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            strSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            strSQL &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            strSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= "AND (RFWH.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbCrLf
            strSQL &= "AND (RFWH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            strSQL &= "AND (A.WH_RequestFromWarehouseD_ID IS NULL)" & vbCrLf
            ' Only a NULL NotAccepted passes, so a line is offered again after
            ' Update_NotAccepted_Cancel.
            strSQL &= "AND (A.NotAccepted IS NULL)" & vbCrLf
            strSQL &= "AND (A.Quantity > (SELECT ISNULL(SUM(OPDD.Quantity),0) FROM WH_OutputDocD OPDD WHERE (OPDD.WH_RequestFromWarehouseD_ID = A.RowID)))" & vbCrLf
            strSQL &= "" & vbCrLf

            Dim strSQL_Main As String = ""
            strSQL_Main &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Main &= Str_Where & vbCrLf
            strSQL_Main &= "SELECT * FROM " & vbCrLf
            strSQL_Main &= "(" & strSQL & ")Q" & vbCrLf
            strSQL_Main &= "WHERE (1=1) " & vbCrLf
            strSQL_Main &= Where_ & vbCrLf
            strSQL_Main &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Main
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_For_Response"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_For_Response"
        Finally
            cmd.Dispose()
            da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Dim dt As DataTable = ds.Tables(0)
        Return dt
    End Function

    ''' <summary>
    ''' Reports whether a line can still be changed: it cannot once WH_OutputDocD reports a row
    ''' referring to it. With IsShowMsg_ True the refusal is shown through Err_.MsgErr; otherwise
    ''' the caller reads Err_.ErrDesc.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowMsg_ As Boolean) As Boolean
        CanEdit = False
        ' Err_ is cleared first, so the description left after a refusal is the one set below.
        Err_.ClearErr()

        Dim _WH_OutputDocD As New WH_OutputDocD
        If _WH_OutputDocD.IsExist_WH_RequestFromWarehouseD_ID(RowID_) = True Then
            Err_.ErrDesc = "این درخواست در حواله ها استفاده شده است، امکان ویرایش وجود ندارد"
        Else
            CanEdit = True
        End If

        If CanEdit = False Then
            If IsShowMsg_ = True Then Err_.MsgErr()
        End If
    End Function

    ''' <summary>
    ''' Returns the warehouse of the line's header; because of the INNER JOIN the scalar is Nothing
    ''' when either the line or its header is missing, and -1 is both the GetNumericValue fallback
    ''' and the result on error.
    ''' </summary>
    Public Function Get_WH_Warehouse_ID(ByVal RowID_ As Long) As Long
        Get_WH_Warehouse_ID = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT RFWH.WH_Warehouse_ID " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "INNER JOIN WH_RequestFromWarehouseH RFWH ON A.WH_RequestFromWarehouseH_ID = RFWH.RowID" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_WH_Warehouse_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.MinusOne))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as Get_WH_Warehouse_ID for the header's organization-chart unit; together the
    ''' two give the pair of IDs Select_For_Response filters on.
    ''' </summary>
    Public Function Get_HO_OrganizationChart_ID(ByVal RowID_ As Long) As Long
        Get_HO_OrganizationChart_ID = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT RFWH.HO_OrganizationChart_ID " & vbCrLf
            strSQL &= "FROM WH_RequestFromWarehouseD A" & vbCrLf
            strSQL &= "INNER JOIN WH_RequestFromWarehouseH RFWH ON A.WH_RequestFromWarehouseH_ID = RFWH.RowID" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Cn.Open()

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_HO_OrganizationChart_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, Decimal.MinusOne))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

#End Region
End Class
End Namespace
