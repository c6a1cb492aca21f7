' Reads and writes rows of the PR_RequestForPurchaseD table, which holds two levels of lines: main
' lines with a NULL PR_RequestForPurchaseD_ID, and component lines whose PR_RequestForPurchaseD_ID
' points at a main line. Insert_ and Update_ write a main line and, when the good's type id is 2,
' add one component line per entry from CM_GoodComponents; Delete_, Delete_4 and Update_ remove
' those component lines first. Write methods run on the caller's Connection and Transaction, while
' each read opens its own connection from CnString at READ UNCOMMITTED. Accept state lives in two
' columns: NotAccepted and QuantityAccepted. Errors are not rethrown; each method records them in
' Err_ and returns False, -1 or its default.
Imports ERP_Common.PublicVariables

Namespace Purchase
Public Class PR_RequestForPurchaseD
    ''' <summary>
    ''' Prefix joined to a method name and stored in Err_.ErrRutine, so a recorded error shows which
    ''' routine of this class set it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD."
    '------------------------------------------------------------------------------------
    Public Const TableName_ As String = "PR_RequestForPurchaseD"

    ''' <summary>
    ''' Column names of the table. The same constants name the columns in the field arrays passed to
    ''' SQL_Builder and index DataRow items read back from the select methods, so renaming a column
    ''' means changing only its constant.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_RequestForPurchaseH_ID As String = "PR_RequestForPurchaseH_ID"
    Public Const PR_RequestForPurchaseD_ID As String = "PR_RequestForPurchaseD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    Public Const Quantity As String = "Quantity"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const FDateNeed As String = "FDateNeed"
    Public Const NotAccepted As String = "NotAccepted"
    Public Const NotAcceptedReason As String = "NotAcceptedReason"
    Public Const QuantityAccepted As String = "QuantityAccepted"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


    ''' <summary>
    ''' Transaction that every insert, update and delete command joins. It must belong to
    ''' Connection; the read methods ignore it and open their own connection.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property
    Private Transaction_ As SqlClient.SqlTransaction

    ''' <summary>
    ''' Connection that every write command runs on. The caller owns it and must open it; no method
    ''' here opens or closes it.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property
    Private Connection_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Takes the caller's open transaction and its connection, so that a series of writes, such as
    ''' a main line and all its component lines, commit or roll back together.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods. A write
    ''' command run with no connection throws inside its Try, so the write returns False and Err_
    ''' holds the message.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts one main line and then, for a good of type 2, one component line per
    ''' CM_GoodComponents row, all within the caller's transaction. It returns True only when every
    ''' insert succeeds. On the first failure it stops and returns False, leaving any rows already
    ''' written for the caller to roll back. PR_RequestForPurchaseD_ID_ and CM_GoodTechnicalNoH_ID_
    ''' accept -1 for "none".
    ''' </summary>
    Public Function Insert_(ByVal PR_RequestForPurchaseH_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Long, ByVal PR_RequestForPurchaseD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim rtn As Boolean = False

        Try
            'INSERT MAIN ROW
            If Not Insert_2(PR_RequestForPurchaseH_ID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, PR_RequestForPurchaseD_ID_, Quantity_, UnitPrice_, RowDesc_, UniqueIdentifierValue_) Then Exit Try
            ' The new line's RowID is found again through the unique identifier passed in. Callers
            ' must therefore supply a value that no other row carries, because component lines use
            ' this id as their parent link.
            Dim PR_RequestForPurchaseD_ID_Created As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            'ADD Components
            Dim PCM_Good As New CommodityManagement.CM_Good
            ' Component lines are added only when Get_CM_Fix_GoodType1_ID returns 2 for the good.
            ' For any other value the method writes just the main line.
            If (PCM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2) Then
                Dim P As New CommodityManagement.CM_GoodComponents
                ' Reads the component list of the main good. Its rows supply a component good id,
                ' a measure unit and a per-unit ComponentQuantity.
                Dim T As DataTable = P.Select_All(CM_Good_ID_, "")
                Dim i As Integer
                For i = 0 To T.Rows.Count - 1
                    ' Component columns are read with -1 as the fallback value passed to
                    ' GetNumericValue. CM_Good_ID_Component and ComponentQuantity are named as
                    ' literals here because this class has no constants for them.
                    Dim CM_Good_ID_Component As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item("ComponentQuantity"), -1)

                    ' Each component line gets its own fresh unique identifier. This keeps the
                    ' UniqueIdentifierValue column distinct per row, even though the component
                    ' RowIDs are never looked up again here.
                    Dim UniqueIdentifierValue_Component As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    ' The component's quantity scales with the main line's quantity. For example,
                    ' a main Quantity_ of 3 and a ComponentQuantity of 2 give a component line
                    ' quantity of 6.
                    Dim Quantity_Component As Decimal = Quantity_ * ComponentQuantity

                    ' Component lines carry the same header id, no technical number (-1 becomes
                    ' NULL in Insert_2), the new main line's RowID as parent, a unit price of 0
                    ' (so TotalPrice is 0) and an empty description.
                    If Not Insert_2(PR_RequestForPurchaseH_ID_, CM_Good_ID_Component, -1, CM_MeasureUnit_ID_Component, PR_RequestForPurchaseD_ID_Created, Quantity_Component, 0, "", UniqueIdentifierValue_Component) Then Exit Try
                Next
            End If

            ' Reached only when the main insert and every component insert returned True, because
            ' each failure leaves the Try early through Exit Try.
            rtn = True

        Catch ex As SqlClient.SqlException
            ' SQL errors keep the server message and combine the VB error number with the
            ' exception's ErrorCode, separated by a slash. Other exceptions store the VB Err
            ' description and number instead.
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Builds and runs one INSERT for a single line, either main or component, on the shared
    ''' connection and transaction. It returns False and fills Err_ on any exception.
    ''' </summary>
    Private Function Insert_2(ByVal PR_RequestForPurchaseH_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Long, ByVal PR_RequestForPurchaseD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            ' -1 is the "none" marker for the two Object parameters. It is swapped for DBNull here
            ' so the column is stored as NULL; a main line needs a NULL PR_RequestForPurchaseD_ID
            ' to be picked up by Select_All and the accept queries.
            If (CM_GoodTechnicalNoH_ID_ = -1) Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            If (PR_RequestForPurchaseD_ID_ = -1) Then PR_RequestForPurchaseD_ID_ = DBNull.Value

            ' TotalPrice is derived, never passed in. For example, Quantity_ 4 and UnitPrice_ 2.5
            ' store a TotalPrice of 10. Select_For_Accept later filters on this stored value.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            ' The company id comes from the current company info, not from the caller. Every
            ' inserted line therefore belongs to the signed-in company, which Select_For_Accept
            ' and Select_For_PO filter on.
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID

            ' FieldsName and FieldsValue are matched by position, eleven entries each. Adding,
            ' removing or reordering a column means changing both arrays in step, or values land
            ' in the wrong columns.
            Dim FieldsName() As Object = {GN_Company_ID, PR_RequestForPurchaseH_ID, CM_Good_ID, CM_MeasureUnit_ID, Quantity, UnitPrice, TotalPrice, CM_GoodTechnicalNoH_ID, PR_RequestForPurchaseD_ID, RowDesc, UniqueIdentifierValue}
            Dim FieldsValue() As Object = {GN_Company_ID_, PR_RequestForPurchaseH_ID_, CM_Good_ID_, CM_MeasureUnit_ID_, Quantity_, UnitPrice_, TotalPrice_, CM_GoodTechnicalNoH_ID_, PR_RequestForPurchaseD_ID_, RowDesc_, UniqueIdentifierValue_}

            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsName, FieldsValue)

            ' The built command is bound to the caller's connection and transaction. Without the
            ' transaction, SQL Server would reject the command while a transaction is open on that
            ' connection.
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' The 300-second timeout applies to each write. The read methods use 2000 seconds
                ' instead.
                .CommandTimeout = 300

            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' The command is disposed in Finally, so it is released on success and on failure
            ' alike.
            cmd.Dispose()
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Rewrites a main line in place and rebuilds its component lines. First every existing
    ''' component line is deleted, then the main line's columns are updated, then components are
    ''' added again for the new good when its type id is 2. Like Insert_, it stops at the first
    ''' failure and returns False, leaving rollback to the caller.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Long, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim rtn As Boolean = False

        Try
            ' Components are cleared before anything else, whatever the old or new good is.
            ' Switching a line to a good that is not of type 2 therefore leaves it with no
            ' component lines.
            If Not Delete_2(RowID_) Then Exit Try
            ' Only the editable columns change. The header, the company and the unique identifier
            ' of the main line stay as they were.
            If Not Update_2(RowID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, Quantity_, UnitPrice_, RowDesc_) Then Exit Try

            'ADD Components
            Dim PCM_Good As New CommodityManagement.CM_Good
            ' The type check uses the new good passed in, so components come from the good the
            ' line holds after the update.
            If (PCM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2) Then
                ' The main line's own RowID becomes the parent id of every new component line.
                Dim PR_RequestForPurchaseD_ID_ As Long = RowID_
                Dim PR_RequestForPurchaseH_ID_ As Long = -1

                ' The header id is not a parameter, so it is read back from the row.
                ' Select_By_RowID runs on its own connection at READ UNCOMMITTED, so it can see
                ' this row without waiting on the caller's open transaction.
                Dim T_ As DataTable = Select_By_RowID(RowID_)
                If (T_.Rows.Count > 0) Then
                    ' If the row is not found, the header id stays -1, and the component lines are
                    ' inserted with -1 as their header id.
                    PR_RequestForPurchaseH_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T_.Rows(0).Item(PR_RequestForPurchaseH_ID), -1)
                End If

                Dim P As New CommodityManagement.CM_GoodComponents
                Dim T As DataTable = P.Select_All(CM_Good_ID_, "")
                Dim i As Integer
                For i = 0 To T.Rows.Count - 1
                    Dim CM_Good_ID_Component As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item("ComponentQuantity"), -1)

                    Dim UniqueIdentifierValue_Component As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    ' Same scaling as in Insert_. For example, a new Quantity_ of 5 and a
                    ' ComponentQuantity of 0.5 give 2.5 on the component line.
                    Dim Quantity_Component As Decimal = Quantity_ * ComponentQuantity

                    If Not Insert_2(PR_RequestForPurchaseH_ID_, CM_Good_ID_Component, -1, CM_MeasureUnit_ID_Component, PR_RequestForPurchaseD_ID_, Quantity_Component, 0, "", UniqueIdentifierValue_Component) Then Exit Try
                Next
            End If

            ' True only when the delete, the update and every component insert all succeeded.
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Runs one UPDATE on the main line's good, unit, quantities, price, technical number and
    ''' description, matched by RowID. It recalculates TotalPrice from the new quantity and price.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Long, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            ' As in Insert_2, -1 is stored as NULL for the technical number.
            If (CM_GoodTechnicalNoH_ID_ = -1) Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_

            ' Seven columns, matched by position to FieldsValue. The accept columns (NotAccepted,
            ' NotAcceptedReason, QuantityAccepted) and FDateNeed are left untouched by an edit.
            Dim FieldsName() As Object = {CM_Good_ID, CM_MeasureUnit_ID, Quantity, UnitPrice, TotalPrice, CM_GoodTechnicalNoH_ID, RowDesc}
            Dim FieldsValue() As Object = {CM_Good_ID_, CM_MeasureUnit_ID_, Quantity_, UnitPrice_, TotalPrice_, CM_GoodTechnicalNoH_ID_, RowDesc_}

            ' The WHERE text refers to @RowID, and that parameter is added below. The builder's
            ' own parameters for the SET values must not use the same name.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                ' If no row has this RowID, the UPDATE changes nothing and the method still
                ' returns True.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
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
        Return rtn
    End Function

    ''' <summary>
    ''' Sets only the FDateNeed column of one line. The value is passed as the string the caller
    ''' supplies, with no parsing or checking here, and Select_For_Accept and Select_For_PO compare
    ''' it with BETWEEN.
    ''' </summary>
    Public Function Update_FDateNeed(ByVal RowID_ As Long, ByVal FDateNeed_ As String) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try

            Dim FieldsName() As Object = {FDateNeed}
            Dim FieldsValue() As Object = {FDateNeed_}


            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_FDateNeed"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_FDateNeed"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Marks a line as rejected: NotAccepted becomes True, the reason is stored, and
    ''' QuantityAccepted is cleared. A line is therefore never left both rejected and accepted by
    ''' this method.
    ''' </summary>
    Public Function Update_NotAccepted(ByVal RowID_ As Long, ByVal NotAcceptedReason_ As String) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim FieldsName() As Object = {NotAccepted, NotAcceptedReason, QuantityAccepted}
            ' Clearing QuantityAccepted matters because Select_For_PO lists lines whose
            ' QuantityAccepted is not NULL. Without this step, a rejected line that had been
            ' accepted before would still be offered for purchase orders.
            Dim FieldsValue() As Object = {True, NotAcceptedReason_, DBNull.Value}

            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Undoes a rejection. NotAccepted goes back to NULL and the reason becomes an empty string, so
    ''' the line again matches the "NotAccepted IS NULL AND QuantityAccepted IS NULL" test of
    ''' Select_For_Accept and IsAcceptedOrCanceled.
    ''' </summary>
    Public Function Update_NotAccepted_Cancel(ByVal RowID_ As Long) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim FieldsName() As Object = {NotAccepted, NotAcceptedReason}
            ' NotAccepted is set to DBNull rather than False, because every query here tests it
            ' with IS NULL; a stored 0 would still count as reviewed.
            Dim FieldsValue() As Object = {DBNull.Value, ""}

            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted_Cancel"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_NotAccepted_Cancel"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Records the accepted quantity and clears both rejection columns. This is the reverse of
    ''' Update_NotAccepted, so the two states exclude each other.
    ''' </summary>
    Public Function Update_QuantityAccepted(ByVal RowID_ As Long, ByVal QuantityAccepted_ As Decimal) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim FieldsName() As Object = {QuantityAccepted, NotAccepted, NotAcceptedReason}
            ' Once QuantityAccepted is non-NULL, the line drops out of Select_For_Accept and can
            ' appear in Select_For_PO until it is linked in PR_POD_PR_RFPD.
            Dim FieldsValue() As Object = {QuantityAccepted_, DBNull.Value, DBNull.Value}

            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_QuantityAccepted"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_QuantityAccepted"
        Finally

        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Deletes one line together with its component lines in the caller's transaction. It returns
    ''' False at the first failed delete.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim rtn As Boolean = False

        Try
            ' Children go first, then the line itself. Deleting the parent first would leave
            ' component lines pointing at a RowID that no longer exists.
            If Not Delete_2(RowID_) Then Exit Try
            If Not Delete_3(RowID_) Then Exit Try

            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Deletes every line whose PR_RequestForPurchaseD_ID equals the given id, that is, the
    ''' component lines of one main line. With no children, the loop does nothing and the method
    ''' returns True.
    ''' </summary>
    Private Function Delete_2(ByVal PR_RequestForPurchaseD_ID_ As Long) As Boolean
        Dim rtn As Boolean = False

        Try
            'Select All PR_RequestForPurchaseD_ID_
            Dim T As DataTable = Select_All_2(PR_RequestForPurchaseD_ID_, "")
            Dim i As Integer
            Dim RowID_ As Long
            ' Select_All_2 reads the child ids on its own connection at READ UNCOMMITTED.
            ' Component lines inserted earlier in the same still-open transaction are therefore
            ' included.
            For i = 0 To T.Rows.Count - 1
                RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item(RowID), -1)
                ' Deletion is by RowID, one child at a time, stopping at the first failure.
                If Not Delete_3(RowID_) Then Exit Try
            Next
            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Finally

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Deletes the single row whose RowID matches, on the caller's connection and transaction.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Long) As Boolean
        Dim rtn As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Try
            Dim FieldsName() As Object = {RowID}
            Dim FieldsValue() As Object = {RowID_}

            ' The builder gets the key column and its value as matched one-entry arrays. A RowID
            ' that matches nothing deletes no rows and still returns True.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsName, FieldsValue)

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            cmd.ExecuteNonQuery()
            rtn = True

        Catch ex As SqlClient.SqlException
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
        Return rtn
    End Function
    ''' <summary>
    ''' Deletes all lines of one header. Select_All returns only main lines (those with a NULL
    ''' PR_RequestForPurchaseD_ID), and Delete_ then removes each main line's components and the
    ''' main line itself, so component lines go too.
    ''' </summary>
    Public Function Delete_4(ByVal PR_RequestForPurchaseH_ID_ As Long) As Boolean
        Dim rtn As Boolean = False

        Try
            'Select All PR_RequestForPurchaseH_ID
            Dim T As DataTable = Select_All(PR_RequestForPurchaseH_ID_, "")
            Dim i As Integer
            Dim RowID_ As Long
            ' An empty header gives no rows, and the method returns True without deleting
            ' anything.
            For i = 0 To T.Rows.Count - 1
                RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(i).Item(RowID), -1)
                ' Any failing Delete_ ends the loop. Lines deleted before it stay deleted in the
                ' transaction until the caller commits or rolls back.
                If Not Delete_(RowID_) Then Exit Try
            Next

            rtn = True

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Finally

        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Returns the table row with the given RowID (all its columns) read on a separate connection,
    ''' or an empty table when no row matches.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        ' A new connection from the global connection string, independent of Connection and
        ' Transaction. It is closed in Finally if it was opened.
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Cn.Open()

            ' The filter is built from the RowID constant plus a named parameter, so the id value
            ' never enters the SQL text.
            Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)


        Catch ex As SqlClient.SqlException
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
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        ' Returns the first table filled into the DataSet.
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the main lines of one header with display columns: barcode, good name, unit name,
    ''' technical number, a 0/1 rejection flag and the number of component lines. Where_ is appended
    ''' as extra filter text on the result.
    ''' </summary>
    Public Function Select_All(ByVal PR_RequestForPurchaseH_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_Declare As String = ""
            ' Finds the company's default coding system once, before the main query. If no system
            ' is marked default, the variable stays NULL, the barcode join matches nothing and
            ' Barcode comes back NULL. If several are marked default, the assignment keeps the
            ' value from the last row read.
            Str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Declare &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Declare &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            ' NotAccepted_Bit turns a NULL NotAccepted into 0. Callers get a plain 0/1 column for
            ' rejected lines, while the raw NotAccepted column stays available through A.*.
            Str_Select &= ",ISNULL(A.NotAccepted,0) AS NotAccepted_Bit" & vbCrLf
            Str_Select &= ",GC.Barcode" & vbCrLf
            Str_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            Str_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            Str_Select &= ",GTNH.TechnicalNo" & vbCrLf
            ' Count_DocD counts the component lines that point at each main line. For example, a
            ' main line with three components shows 3, and one with none shows 0.
            Str_Select &= ",(SELECT COUNT(*) FROM PR_RequestForPurchaseD DD WHERE (DD.PR_RequestForPurchaseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            Str_Select &= "FROM PR_RequestForPurchaseD A " & vbCrLf
            Str_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            ' The coding-system condition sits in the ON clause, not in WHERE, so lines whose good
            ' has no code in the default system are still returned, just with a NULL Barcode.
            Str_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            Str_Select &= "WHERE (A.PR_RequestForPurchaseH_ID = @PR_RequestForPurchaseH_ID)" & vbCrLf
            ' Restricts the list to main lines; component lines are listed through Select_All_2.
            Str_Select &= "AND (A.PR_RequestForPurchaseD_ID IS NULL)" & vbCrLf
            Str_Select &= "" & vbCrLf

            Dim Str_SQL As String = ""
            ' READ UNCOMMITTED lets the read run without waiting on locks held by open write
            ' transactions, at the price of possibly seeing uncommitted rows.
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= Str_Declare & vbCrLf
            Str_SQL &= "SELECT * FROM " & vbCrLf
            ' The inner select is wrapped as a derived table and followed by "WHERE (1=1)". Where_
            ' must therefore start with AND (or be empty) and may refer to the computed columns,
            ' such as CM_Good_ID_N or Count_DocD, by their output names.
            Str_SQL &= "(" & Str_Select & ")Q" & vbCrLf
            Str_SQL &= "WHERE (1=1) " & vbCrLf
            ' Where_ is added to the SQL text as written, not as a parameter.
            Str_SQL &= Where_ & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@PR_RequestForPurchaseH_ID", PR_RequestForPurchaseH_ID_)
                ' The company id feeds only the default-coding-system lookup. This query does not
                ' filter lines by company.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException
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
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the component lines of one main line, with the same display columns as Select_All
    ''' apart from NotAccepted_Bit. Delete_2 uses it to find the children to delete.
    ''' </summary>
    Public Function Select_All_2(ByVal PR_RequestForPurchaseD_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_Declare As String = ""
            Str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Declare &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Declare &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",GC.Barcode" & vbCrLf
            Str_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            Str_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            Str_Select &= ",GTNH.TechnicalNo" & vbCrLf
            Str_Select &= ",(SELECT COUNT(*) FROM PR_RequestForPurchaseD DD WHERE (DD.PR_RequestForPurchaseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            Str_Select &= "FROM PR_RequestForPurchaseD A " & vbCrLf
            Str_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' Filters on the parent link instead of the header. A main line's own
            ' PR_RequestForPurchaseD_ID is NULL, so it never matches and only its children are
            ' returned.
            Str_Select &= "WHERE (A.PR_RequestForPurchaseD_ID = @PR_RequestForPurchaseD_ID)" & vbCrLf
            Str_Select &= "" & vbCrLf

            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= Str_Declare & vbCrLf
            Str_SQL &= "SELECT * FROM " & vbCrLf
            Str_SQL &= "(" & Str_Select & ")Q" & vbCrLf
            Str_SQL &= "WHERE (1=1) " & vbCrLf
            Str_SQL &= Where_ & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@PR_RequestForPurchaseD_ID", PR_RequestForPurchaseD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All_2"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All_2"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the header id of one line. The result stays -1 when no row matches, since
    ''' ExecuteScalar then yields Nothing and -1 is the fallback passed; it is also -1 when the
    ''' query throws.
    ''' </summary>
    Public Function Get_PR_RequestForPurchaseH_ID(ByVal RowID_ As Long) As Long
        Dim Rtn As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT PR_RequestForPurchaseH_ID " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' The scalar is converted through GetNumericValue with -1 as the fallback value.
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_PR_RequestForPurchaseH_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_PR_RequestForPurchaseH_ID"
            End With
        Finally
            ' The command is dropped by setting it to Nothing, and the connection is closed only
            ' if it reached the Open state.
            Cmd = Nothing
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Returns the good id of one line, or -1 when no row matches or the query fails; it follows
    ''' the same pattern as Get_PR_RequestForPurchaseH_ID.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long
        Dim Rtn As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT CM_Good_ID " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
            End With
        Finally
            Cmd = Nothing
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Returns the technical-number id of one line. For a stored NULL or a missing row, the result
    ''' depends on GetNumericValue's handling of its -1 fallback; on a query error it stays -1.
    ''' </summary>
    Public Function Get_CM_GoodTechnicalNoH_ID(ByVal RowID_ As Long) As Long
        Dim Rtn As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT CM_GoodTechnicalNoH_ID " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_CM_GoodTechnicalNoH_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_CM_GoodTechnicalNoH_ID"
            End With
        Finally
            Cmd = Nothing
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Returns the measure-unit id of one line, or -1 when no row matches or the query fails.
    ''' </summary>
    Public Function Get_CM_MeasureUnit_ID(ByVal RowID_ As Long) As Long
        Dim Rtn As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT CM_MeasureUnit_ID " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_CM_MeasureUnit_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_CM_MeasureUnit_ID"
            End With
        Finally
            Cmd = Nothing
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' Counts every line under a header, main and component lines alike. For example, a header with
    ''' two main lines, one of which has three components, gives 5. It returns -1 only if the query
    ''' fails.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal PR_RequestForPurchaseH_ID_ As Long) As Long
        Dim Rtn As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT COUNT(A.RowID) " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.PR_RequestForPurchaseH_ID = @PR_RequestForPurchaseH_ID)" & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies
            ' instead of the 2000 used by the other reads.
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@PR_RequestForPurchaseH_ID", PR_RequestForPurchaseH_ID_)
            End With
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlClient.SqlException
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
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' Lists the company's main lines that are still waiting for review (neither rejected nor given
    ''' an accepted quantity), joined with header, warehouse, stock clerk and organization chart
    ''' details. Optional filters narrow it by unit, warehouse, purchase-type price band, and date
    ''' or document number range, and Where_ is appended last.
    ''' </summary>
    Public Function Select_For_Accept(ByVal WH_Warehouse_ID_ As Long, ByVal HO_OrganizationChart_ID_ As Long, ByVal FDate_FieldName_ As String, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal PR_Fix_PurchaseType_ID_ As Integer, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_Declare As String = ""
            Str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Declare &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Declare &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",GC.Barcode" & vbCrLf
            Str_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            Str_Select &= ",GTNH.TechnicalNo" & vbCrLf
            Str_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            Str_Select &= ",RFPH.FDate AS RFPH_FDate" & vbCrLf
            Str_Select &= ",RFPH.DocNo AS RFPH_DocNo" & vbCrLf
            Str_Select &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            Str_Select &= ",P.RowName AS WH_StockClerk_ID_N" & vbCrLf
            Str_Select &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbCrLf
            Str_Select &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf
            Str_Select &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN PR_RequestForPurchaseH RFPH ON A.PR_RequestForPurchaseH_ID = RFPH.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN WH_Warehouse W ON RFPH.WH_Warehouse_ID = W.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN WH_StockClerk SC ON RFPH.WH_StockClerk_ID = SC.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN GN_Person P ON SC.GN_Person_ID = P.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN HO_OrganizationChart OC ON RFPH.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
            ' Restricts to the current company, to main lines only, and to lines where both accept
            ' columns are NULL. Either Update_NotAccepted or Update_QuantityAccepted makes a line
            ' drop out.
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A.PR_RequestForPurchaseD_ID IS NULL)" & vbCrLf
            Str_Select &= "AND (A.NotAccepted IS NULL)" & vbCrLf
            Str_Select &= "AND (A.QuantityAccepted IS NULL)" & vbCrLf


            ' -1 means "any organization unit" and adds no condition. The parameter is still added
            ' below in every case, which SQL Server accepts when the text does not refer to it.
            If (Not HO_OrganizationChart_ID_ = -1) Then
                Str_Select &= "AND (RFPH.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbCrLf
            End If
            ' The warehouse filter uses the same -1 rule.
            If (Not WH_Warehouse_ID_ = -1) Then
                Str_Select &= "AND (RFPH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If

            ' Price bands come from PR_Fix_PurchaseType. IDs other than 1, 2 or 3 add no price
            ' filter.
            Dim PPR_Fix_PurchaseType As New PR_Fix_PurchaseType
            Select Case PR_Fix_PurchaseType_ID_
                Case 1 ' ToTot
                    ' Type 1 keeps lines strictly below the band's upper limit. For example, if
                    ' Get_ToTot returned 500, the filter would be "A.TotalPrice < 500". The limit
                    ' is written into the SQL text, not passed as a parameter.
                    Str_Select &= "AND (A.TotalPrice < " & PPR_Fix_PurchaseType.Get_ToTot(PR_Fix_PurchaseType_ID_) & ")" & vbCrLf
                Case 2 ' Between
                    ' Type 2 uses BETWEEN, which includes both ends. For example, if the limits
                    ' were 100 and 500, lines totalling exactly 100 or 500 would be kept.
                    Str_Select &= "AND (A.TotalPrice BETWEEN " & PPR_Fix_PurchaseType.Get_FromTot(PR_Fix_PurchaseType_ID_) & " AND " & PPR_Fix_PurchaseType.Get_ToTot(PR_Fix_PurchaseType_ID_) & ")" & vbCrLf
                Case 3 ' FromTot
                    ' Type 3 keeps lines strictly above the lower limit. For example, with a lower
                    ' limit of 500, a line of exactly 500 would be excluded.
                    Str_Select &= "AND (A.TotalPrice > " & PPR_Fix_PurchaseType.Get_FromTot(PR_Fix_PurchaseType_ID_) & ")" & vbCrLf
            End Select

            ' All adds no range condition; Exact filters by date; Num filters by the header's
            ' document number range.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.All 'All
                Case ERP_Common.Enums.SearchDocs.Exact 'Exact
                    ' The field name is compared case-insensitively. "fdate" selects the header
                    ' date and "FDateNeed" the line's need date. Any other name adds no date
                    ' condition, even under Exact.
                    If (FDate_FieldName_.ToUpper = "FDate".ToUpper) Then
                        Str_Select &= "AND (RFPH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ElseIf (FDate_FieldName_.ToUpper = FDateNeed.ToUpper) Then
                        Str_Select &= "AND (A.FDateNeed BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    End If
                ' Both document-number bounds are inclusive. For example, 10 to 12 returns lines
                ' of headers 10, 11 and 12.
                Case ERP_Common.Enums.SearchDocs.Num 'Num
                    Str_Select &= "AND (RFPH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            Str_Select &= "" & vbCrLf

            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= Str_Declare & vbCrLf
            Str_SQL &= "SELECT * FROM " & vbCrLf
            Str_SQL &= "(" & Str_Select & ")Q" & vbCrLf
            Str_SQL &= "WHERE (1=1) " & vbCrLf
            Str_SQL &= Where_ & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                ' All seven parameters are always supplied, whichever conditions were appended, so
                ' every optional condition finds its parameter.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With


            Da.SelectCommand = Cmd
            Da.Fill(Ds)


        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_Response"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_Response"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the company's accepted main lines that are not yet linked to any row of
    ''' PR_POD_PR_RFPD, with the same display columns and the same unit, warehouse and date/number
    ''' filters as Select_For_Accept. Unlike that method, it takes no price-band filter.
    ''' </summary>
    Public Function Select_For_PO(ByVal WH_Warehouse_ID_ As Long, ByVal HO_OrganizationChart_ID_ As Long, ByVal FDate_FieldName_ As String, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_Declare As String = ""
            Str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Declare &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Declare &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",GC.Barcode" & vbCrLf
            Str_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            Str_Select &= ",GTNH.TechnicalNo" & vbCrLf
            Str_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            Str_Select &= ",RFPH.FDate AS RFPH_FDate" & vbCrLf
            Str_Select &= ",RFPH.DocNo AS RFPH_DocNo" & vbCrLf
            Str_Select &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            Str_Select &= ",P.RowName AS WH_StockClerk_ID_N" & vbCrLf
            Str_Select &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbCrLf
            Str_Select &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf
            Str_Select &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            ' The left join combined with "B.RowID IS NULL" keeps only lines with no matching link
            ' row. A line linked once or more is excluded, so no line is repeated by this join.
            Str_Select &= "LEFT JOIN PR_POD_PR_RFPD B ON A.RowID = B.PR_RequestForPurchaseD_ID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN PR_RequestForPurchaseH RFPH ON A.PR_RequestForPurchaseH_ID = RFPH.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN WH_Warehouse W ON RFPH.WH_Warehouse_ID = W.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN WH_StockClerk SC ON RFPH.WH_StockClerk_ID = SC.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN GN_Person P ON SC.GN_Person_ID = P.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN HO_OrganizationChart OC ON RFPH.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A.PR_RequestForPurchaseD_ID IS NULL)" & vbCrLf
            ' A non-NULL QuantityAccepted is what Update_QuantityAccepted sets. Update_NotAccepted
            ' clears it, so a rejected line does not appear here.
            Str_Select &= "AND (A.QuantityAccepted IS Not NULL)" & vbCrLf
            Str_Select &= "AND (B.RowID IS NULL)" & vbCrLf

            If (Not HO_OrganizationChart_ID_ = -1) Then
                Str_Select &= "AND (RFPH.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbCrLf
            End If
            If (Not WH_Warehouse_ID_ = -1) Then
                Str_Select &= "AND (RFPH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If

            ' Same date and document-number handling as in Select_For_Accept, including the
            ' case-insensitive field-name check.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.All 'All
                Case ERP_Common.Enums.SearchDocs.Exact 'Exact
                    If (FDate_FieldName_.ToUpper = "FDate".ToUpper) Then
                        Str_Select &= "AND (RFPH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ElseIf (FDate_FieldName_.ToUpper = FDateNeed.ToUpper) Then
                        Str_Select &= "AND (A.FDateNeed BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    End If
                Case ERP_Common.Enums.SearchDocs.Num 'Num
                    Str_Select &= "AND (RFPH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            Str_Select &= "" & vbCrLf

            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= Str_Declare & vbCrLf
            Str_SQL &= "SELECT * FROM " & vbCrLf
            Str_SQL &= "(" & Str_Select & ")Q" & vbCrLf
            Str_SQL &= "WHERE (1=1) " & vbCrLf
            Str_SQL &= Where_ & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With


            Da.SelectCommand = Cmd
            Da.Fill(Ds)


        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_Response"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_Response"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no row with this RowID is still pending, that is, when NotAccepted or
    ''' QuantityAccepted is set. A RowID that matches no row also gives a count of 0 and so returns
    ''' True. If the query throws, the result stays False.
    ''' </summary>
    Public Function IsAcceptedOrCanceled(ByVal RowID_ As Long) As Boolean
        Dim Rtn As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL &= "SELECT COUNT(*) " & vbCrLf
            Str_SQL &= "FROM PR_RequestForPurchaseD A" & vbCrLf
            Str_SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            ' These two conditions are the same pending test used by Select_For_Accept, so what
            ' counts as pending here matches what the accept screen lists.
            Str_SQL &= "AND (A.NotAccepted IS NULL) " & vbCrLf
            Str_SQL &= "AND (A.QuantityAccepted IS NULL) " & vbCrLf
            Str_SQL &= "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_SQL

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Cnt As Long = 0
            Cnt = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)

            ' A count of 1 means the row exists and is still pending, so the result stays False.
            If (Cnt = 0) Then
                Rtn = True
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsAcceptedOrCanceled"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsAcceptedOrCanceled"
            End With
        Finally
            Cmd = Nothing
            If (Cn.State = ConnectionState.Open) Then Cn.Close()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Allows editing only while the line is still pending. It clears Err_, sets a fixed Persian
    ''' message in Err_ when the line has been accepted or rejected, and shows that message through
    ''' Err_.MsgErr when IsShowMsg_ is True.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowMsg_ As Boolean) As Boolean
        Dim rtn As Boolean = False

        ' Err_ is cleared first, so a message left by an earlier call is not mistaken for this
        ' check's result.
        Err_.ClearErr()
        ' If the check query itself fails, IsAcceptedOrCanceled returns False, so this method
        ' returns True while Err_ holds the query error.
        If (IsAcceptedOrCanceled(RowID_) = True) Then
            Err_.ErrDesc = "این درخواست توسط واحد تدارکات بررسی شده و مورد تایید یا رد تایید واقع شده است" & vbCrLf & "امکان ویرایش وجود ندارد"
        Else
            rtn = True
        End If

        If Not rtn Then
            If (IsShowMsg_ = True) Then
                ' The message is shown only on refusal and only when the caller asks for it.
                ' Otherwise the caller can read Err_.ErrDesc itself.
                Err_.MsgErr()
            End If
        End If
        Return rtn
    End Function
    ''' <summary>
    ''' The same rule as CanEdit, applied to deletion; only the second line of the message differs.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowMsg_ As Boolean) As Boolean
        Dim rtn As Boolean = False

        Err_.ClearErr()
        If (IsAcceptedOrCanceled(RowID_) = True) Then
            Err_.ErrDesc = "این درخواست توسط واحد تدارکات بررسی شده و مورد تایید یا رد تایید واقع شده است" & vbCrLf & "امکان حذف وجود ندارد"
        Else
            rtn = True
        End If

        If Not rtn Then
            If (IsShowMsg_ = True) Then
                Err_.MsgErr()
            End If
        End If
        Return rtn
    End Function

End Class
End Namespace
