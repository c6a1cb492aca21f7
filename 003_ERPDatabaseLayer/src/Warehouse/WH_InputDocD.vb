' Maintains the detail rows of warehouse input documents and keeps warehouse stock in step with
' them: each insert raises stock, each delete lowers it, and each update lowers it by the stored
' row and raises it by the new one. Rows form a parent/child tree. Top-level rows have a null
' WH_InputDocD_ID. When a good's CM_Fix_GoodType1_ID is 2, its components are written as child
' rows that point at the parent's RowID, with quantities scaled by each component quantity. Writes
' run on the Connection_ and Transaction_ the caller supplies, and report failure by returning
' False after filling Err_. Reads open their own connection from PublicVariables.CnString under
' READ UNCOMMITTED isolation.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.General


Namespace Warehouse

#Region "WH_InputDocD"

''' <summary>
''' Data-access class for the WH_InputDocD table. Public write methods return True only when every
''' step, including stock changes and child rows, succeeded. On False, Err_ holds the description,
''' number and routine of the last caught error.
''' </summary>
Public Class WH_InputDocD
    ''' <summary>
    ''' Prefix for the ErrRutine value each catch block records, so an error names the class and the
    ''' method that caught it.
    ''' </summary>
    Private Const ClassFullName_ = "ERP_DatabaseLayer.Warehouse.WH_InputDocD."
    ''' <summary>
    ''' Table name handed to SQL_Builder and to Get_RowID_By_UniqueIdentifier. The hand-written
    ''' queries below spell the table out instead.
    ''' </summary>
    Public Const TableName_ = "WH_InputDocD"

    ''' <summary>
    ''' The column-name constants below serve twice: as entries in the parameter-name arrays for
    ''' SQL_Builder, and as keys when reading DataTable rows.
    ''' </summary>
    Public Const RowID = "RowID"
    Public Const GN_Company_ID = "GN_Company_ID"
    Public Const WH_InputDocH_ID = "WH_InputDocH_ID"
    ''' <summary>
    ''' Self-reference column: null for a top-level row, or the RowID of the parent row for a
    ''' component row created from a type-2 good.
    ''' </summary>
    Public Const WH_InputDocD_ID = "WH_InputDocD_ID"
    Public Const CM_Good_ID = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID = "CM_MeasureUnit_ID"
    ''' <summary>
    ''' Holds the good's main measure unit, read from CM_Good at write time. The *_Claculated
    ''' columns are expressed in this unit.
    ''' </summary>
    Public Const CM_MeasureUnit_ID_Main = "CM_MeasureUnit_ID_Main"
    Public Const Quantity = "Quantity"
    ''' <summary>
    ''' The three *_Claculated columns hold quantity, unit price and total converted into the main
    ''' unit. Stock changes are always made with Quantity_Claculated, never with the entered
    ''' Quantity.
    ''' </summary>
    Public Const Quantity_Claculated = "Quantity_Claculated"
    Public Const UnitPrice = "UnitPrice"
    Public Const UnitPrice_Claculated = "UnitPrice_Claculated"
    Public Const TotalPrice = "TotalPrice"
    Public Const TotalPrice_Claculated = "TotalPrice_Claculated"
    Public Const AutoDocID = "AutoDocID"
    Public Const RowDesc = "RowDesc"
    ''' <summary>
    ''' Per-insert identifier string used to read back the RowID that the database assigned, because
    ''' the insert command itself returns nothing.
    ''' </summary>
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

    ''' <summary>
    ''' Used by every write command and passed to WH_Stock, so stock changes and row changes share
    ''' one transaction. Select and Get_ methods ignore these and open their own connections.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructor for write use: the caller keeps ownership of the connection and transaction and
    ''' is responsible for commit or rollback.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ unset. This suits the Select_ and Get_ methods, which
    ''' open their own connections.
    ''' </summary>
    Sub New()

    End Sub

#Region "WH_InputDocD.Insert"

    ''' <summary>
    ''' Inserts a detail row and, for a good whose CM_Fix_GoodType1_ID is 2, one child row per
    ''' component. Pass -1 in CM_GoodTechnicalNoH_ID_, WH_InputDocD_ID_ or AutoDocID_ to store NULL.
    ''' UniqueIdentifierValue_ must be unique in the table, because it is the only way the new RowID
    ''' is found afterwards.
    ''' </summary>
    Public Function Insert_(ByVal WH_InputDocH_ID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal WH_InputDocD_ID_ As Object, _
                            ByVal Quantity_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal AutoDocID_ As Object, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Result_ As Boolean = False

        Try
            ' The parent row is written first. Its RowID must exist before component rows can
            ' reference it through WH_InputDocD_ID.
            If Insert_2(WH_InputDocH_ID_, _
                           CM_Good_ID_, _
                           CM_GoodTechnicalNoH_ID_, _
                           CM_MeasureUnit_ID_, _
                           WH_InputDocD_ID_, _
                           Quantity_, _
                           UnitPrice_, _
                           AutoDocID_, _
                           RowDesc_, _
                           UniqueIdentifierValue_) = False Then Exit Function

            'Returning RowID
            Dim RowID_ As Int64 = Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)


            'ISSHOB RIKHTEH

            Dim CM_Good_ As New CM_Good
            ' Type 2 marks a good built from components. Any other value, including a failed
            ' lookup, skips the component rows.
            Dim CM_Fix_GoodType1_ID_ As Int64 = CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)

            If CM_Fix_GoodType1_ID_ = 2 Then
                Dim CM_GoodComponents_ As New CM_GoodComponents
                ' The good's component list. Each row supplies the component good, its measure
                ' unit and the quantity needed per one unit of the parent.
                Dim DT_CM_GoodComponents As DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")

                For I As Integer = 0 To DT_CM_GoodComponents.Rows.Count - 1
                    ' The -1 fallbacks flow on to Insert_2 as ordinary IDs. A missing
                    ' ComponentQuantity becomes -1 and yields a negative component quantity.
                    Dim CM_Good_ID_Component_ As Int64 = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component_ As Int64 = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity_ As Decimal = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)("ComponentQuantity"), -1)
                    ' Each component row gets its own fresh identifier, so the parent's identifier
                    ' is never reused.
                    Dim UniqueIdentifierValue_Component_ As String = Get_UniqueIdentifier.ToString

                    ' Component quantity scales with the parent row. For example, parent Quantity_
                    ' 3 with ComponentQuantity 2 gives a child quantity of 6.
                    Dim Quantity_2 As Decimal = Quantity_ * ComponentQuantity_

                    ' Child rows carry no technical number (-1 becomes NULL), a unit price of 0
                    ' and an empty description. They share the parent's header and AutoDocID, and
                    ' point at the parent through RowID_. The first failing child stops the loop
                    ' and returns False, leaving the rows written so far to the caller's
                    ' transaction.
                    If Insert_2(WH_InputDocH_ID_, _
                                   CM_Good_ID_Component_, _
                                   -1, _
                                   CM_MeasureUnit_ID_Component_, _
                                   RowID_, _
                                   Quantity_2, _
                                   0, _
                                   AutoDocID_, _
                                   "", _
                                   UniqueIdentifierValue_Component_) = False Then Exit Function

                Next
            End If

            '-----------------------------------------

            Result_ = True
            Return Result_

        Catch sqlExp As SqlException

            ' Errors are not rethrown. They are copied into the shared Err_ object, and Exit
            ' Function returns the Boolean's default of False.
            With Err_
                .ErrDesc = sqlExp.Message
                ' ErrNumber combines the VB Err.Number with the SqlException error code, separated
                ' by a slash.
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Insert_"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Insert_"
            End With

            Exit Function

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Writes one row: it computes the main-unit values, raises stock in the header's warehouse,
    ''' then runs the insert. If the stock change fails, no row is inserted. Errors are recorded
    ''' under the routine name Insert_, the same label the public Insert_ uses.
    ''' </summary>
    Private Function Insert_2(ByVal WH_InputDocH_ID_ As Int64, _
                              ByVal CM_Good_ID_ As Int64, _
                              ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                              ByVal CM_MeasureUnit_ID_ As Int64, _
                              ByVal WH_InputDocD_ID_ As Object, _
                              ByVal Quantity_ As Decimal, _
                              ByVal UnitPrice_ As Decimal, _
                              ByVal AutoDocID_ As Object, _
                              ByVal RowDesc_ As String, _
                              ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Result_ As Boolean = False
        Dim CommandSQL_ As New SqlCommand


        Try
            ' Callers pass -1 for "no value". These three Object parameters are switched to DBNull
            ' so the columns are stored as NULL rather than -1.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            ' -1 here marks a top-level row. Component rows arrive with the parent's RowID
            ' instead.
            If WH_InputDocD_ID_ = -1 Then WH_InputDocD_ID_ = DBNull.Value
            If AutoDocID_ = -1 Then AutoDocID_ = DBNull.Value

            ' Total in the entered unit. For example, Quantity_ 2 at UnitPrice_ 24 gives
            ' TotalPrice_ 48.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            Dim CM_MeasureUnit_ID_Main_ As Int64 = -1
            ' Nothing on a Decimal is 0. If the conversion branch skips the price step, the
            ' calculated price and total are stored as 0.
            Dim Quantity_Claculated_ As Decimal = nothing
            Dim UnitPrice_Claculated_ As Decimal = nothing
            Dim TotalPrice_Claculated_ As Decimal = nothing

            'Main Unit
            '------------------------------------------------------------------------------------
            Dim CM_Good_ As New CM_Good()
            ' The good's main unit stays -1 if the good row is not found.
            Dim DT_Good As DataTable = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If DT_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = Validating.GetNumericValue(DT_Good.Rows(0)(CM_MeasureUnit_ID_Main), -1)
            End If

            'Claculated Units
            '------------------------------------------------------------------------------------
            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then

                ' This branch runs when the entered unit already is the main unit, so the
                ' calculated values equal the entered ones unchanged.
                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_

                Quantity_Claculated_ = Quantity_
                UnitPrice_Claculated_ = UnitPrice_
                TotalPrice_Claculated_ = TotalPrice_

            Else

                '-----------------------------------------------------------------
                Dim CM_MeasureConvert_ As New CM_MeasureConvert()
                ' Conversion factor from the entered unit to the main unit, so main quantity =
                ' entered quantity × Ratio_. For example, 2 of a unit with Ratio_ 12 gives
                ' Quantity_Claculated_ 24.
                Dim Ratio_ As Decimal = CM_MeasureConvert_.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * Ratio_
                ' A price is converted only when positive: UnitPrice_ 24 / 12 = 2 per main unit,
                ' total 24 × 2 = 48, matching the entered total. Component rows, inserted with
                ' price 0, keep 0 in both calculated price columns, and so does any zero or
                ' negative price.
                If UnitPrice_ > 0 Then
                    UnitPrice_Claculated_ = UnitPrice_ / Ratio_
                    TotalPrice_Claculated_ = Quantity_Claculated_ * UnitPrice_Claculated_
                End If

            End If

            'Update STok
            '------------------------------------------------------------------------------------
            Dim WH_InputDocH_ As New WH_InputDocH()
            ' Stock is kept per good and per warehouse. The warehouse comes from the document
            ' header, which must already exist.
            Dim WH_Warehouse_ID_ As Int64 = WH_InputDocH_.Get_WH_Warehouse_ID(WH_InputDocH_ID_)

            ' Shares this object's transaction, so the stock change and the insert below commit or
            ' roll back together.
            Dim WH_Stock_ As New WH_Stock(Transaction_, Connection_)
            ' Stock rises before the row exists. Together with the decrease in Delete_3 on the
            ' same Quantity_Claculated, the net effect of inserting then deleting a row is zero.
            If WH_Stock_.INCREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then Exit Function

            'Insert
            '------------------------------------------------------------------------------------
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID

            ' Names and values are paired by position. Adding or reordering a column requires the
            ' same change in both arrays.
            Dim Parameters_Name_() As Object = {GN_Company_ID, _
                                                WH_InputDocH_ID, _
                                                CM_Good_ID, _
                                                CM_MeasureUnit_ID, _
                                                Quantity, _
                                                UnitPrice, _
                                                TotalPrice, _
                                                CM_MeasureUnit_ID_Main, _
                                                Quantity_Claculated, _
                                                UnitPrice_Claculated, _
                                                TotalPrice_Claculated, _
                                                CM_GoodTechnicalNoH_ID, _
                                                WH_InputDocD_ID, _
                                                AutoDocID, _
                                                RowDesc, _
                                                UniqueIdentifierValue}

            ' The company always comes from the current session, not from a parameter.
            Dim Parameters_Value_() As Object = {GN_Company_ID_, _
                                                 WH_InputDocH_ID_, _
                                                 CM_Good_ID_, _
                                                 CM_MeasureUnit_ID_, _
                                                 Quantity_, _
                                                 UnitPrice_, _
                                                 TotalPrice_, _
                                                 CM_MeasureUnit_ID_Main_, _
                                                 Quantity_Claculated_, _
                                                 UnitPrice_Claculated_, _
                                                 TotalPrice_Claculated_, _
                                                 CM_GoodTechnicalNoH_ID_, _
                                                 WH_InputDocD_ID_, _
                                                 AutoDocID_, _
                                                 RowDesc_, _
                                                 UniqueIdentifierValue_}

            ' SQL_Builder turns the name/value arrays into the INSERT command. Connection,
            ' transaction and timeout are attached afterwards.
            CommandSQL_ = SQL_Builder.Build_Insert_Command(TableName_, Parameters_Name_, Parameters_Value_)
            With CommandSQL_
                .Connection = Connection_
                .Transaction = Transaction_
                ' Write commands wait up to 300 seconds. Reads in this class allow 2000.
                .CommandTimeout = 300
            End With
            CommandSQL_.ExecuteNonQuery()

            Result_ = True
            Return Result_

        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Insert_"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Insert_"
            End With

            Exit Function

        Finally
            ' The command is disposed in every case, including after a failure.
            CommandSQL_.Dispose()
        End Try

    End Function

#End Region

#Region "Update_"

    ''' <summary>
    ''' Updates a detail row in place and rebuilds its component rows. Existing children are deleted
    ''' with their stock reversed, the row itself is updated with a stock swap, and new children are
    ''' inserted if the new good is type 2. The row's header and AutoDocID are never changed here.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal Quantity_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String) As Boolean

        Dim Result_ As Boolean = False

        Try

            ' AutoDocID is read from the stored row because the caller does not supply it. The new
            ' component rows copy it, and a NULL read back as -1 becomes NULL again in Insert_2.
            Dim AutoDocID_ As Int64 = Get_AutoDocID(RowID_)

            ' Removes only the children (rows whose WH_InputDocD_ID is RowID_), lowering stock for
            ' each. The parent row stays and is rewritten next.
            If Delete_2(RowID_) = False Then Exit Function

            ' Must run after Delete_2, so the children's stock is already reversed before the
            ' parent's own old quantity is swapped for the new one.
            If Update_2(RowID_, _
                           CM_Good_ID_, _
                           CM_GoodTechnicalNoH_ID_, _
                           CM_MeasureUnit_ID_, _
                           Quantity_, _
                           UnitPrice_, _
                           RowDesc_) = False Then Exit Function


            'ISSHOB RIKHTEH

            Dim CM_Good_ As New CM_Good
            Dim CM_Fix_GoodType1_ID_ As Int64 = CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)

            ' Checked against the new good. Changing a component-built good to a plain one
            ' therefore leaves the row with no children.
            If CM_Fix_GoodType1_ID_ = 2 Then

                ' The updated row becomes the parent of the rebuilt children.
                Dim RowID_2 As Int64 = RowID_
                Dim WH_InputDocH_ID_ As Int64 = -1
                ' The header ID is read back from the stored row, because Update_ is given only
                ' the RowID. If the row is not found, -1 is passed on to Insert_2.
                Dim DT_ As DataTable = Select_By_RowID(RowID_)

                If DT_.Rows.Count > 0 Then
                    WH_InputDocH_ID_ = Validating.GetNumericValue(DT_.Rows(0)(WH_InputDocH_ID), -1)
                End If

                Dim CM_GoodComponents_ As New CM_GoodComponents
                Dim DT_CM_GoodComponents As DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")

                For I As Integer = 0 To DT_CM_GoodComponents.Rows.Count - 1
                    Dim CM_Good_ID_Component_ As Int64 = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID_Component_ As Int64 = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)(CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity_ As Decimal = Validating.GetNumericValue(DT_CM_GoodComponents.Rows(I)("ComponentQuantity"), -1)
                    Dim UniqueIdentifierValue_Component_ As String = Get_UniqueIdentifier.ToString

                    ' Same scaling as in Insert_: the new parent quantity × the component quantity
                    ' per unit.
                    Dim Quantity_2 As Decimal = Quantity_ * ComponentQuantity_

                    ' Same child-row shape as in Insert_: no technical number, zero price, empty
                    ' description, the same AutoDocID, and RowID_2 as the parent.
                    If Insert_2(WH_InputDocH_ID_, _
                                   CM_Good_ID_Component_, _
                                   -1, _
                                   CM_MeasureUnit_ID_Component_, _
                                   RowID_2, _
                                   Quantity_2, _
                                   0, _
                                   AutoDocID_, _
                                   "", _
                                   UniqueIdentifierValue_Component_) = False Then Exit Function

                Next
            End If

            '-----------------------------------------

            Result_ = True
            Return Result_


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Update_"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Update_"
            End With

            Exit Function

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Rewrites one row's editable columns. It recomputes the main-unit values exactly as Insert_2
    ''' does, then reverses the stored stock and applies the new stock before the UPDATE. Errors are
    ''' recorded under the routine name Update_.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Int64, _
                              ByVal CM_Good_ID_ As Int64, _
                              ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                              ByVal CM_MeasureUnit_ID_ As Int64, _
                              ByVal Quantity_ As Decimal, _
                              ByVal UnitPrice_ As Decimal, _
                              ByVal RowDesc_ As String) As Boolean

        Dim Result_ As Boolean = False
        Dim CommandSQL_ As New SqlCommand


        Try
            ' Only the technical number accepts -1 as NULL here. The header and parent link are
            ' not updated.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value

            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            Dim CM_MeasureUnit_ID_Main_ As Int64 = -1
            Dim Quantity_Claculated_ As Decimal = nothing
            Dim UnitPrice_Claculated_ As Decimal = nothing
            Dim TotalPrice_Claculated_ As Decimal = nothing

            'Main Unit
            '------------------------------------------------------------------------------------
            Dim CM_Good_ As New CM_Good()
            Dim DT_Good As DataTable = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If DT_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = Validating.GetNumericValue(DT_Good.Rows(0)(CM_MeasureUnit_ID_Main), -1)
            End If

            'Claculated Units
            '------------------------------------------------------------------------------------
            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then

                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_

                Quantity_Claculated_ = Quantity_
                UnitPrice_Claculated_ = UnitPrice_
                TotalPrice_Claculated_ = TotalPrice_

            Else

                '-----------------------------------------------------------------
                Dim CM_MeasureConvert_ As New CM_MeasureConvert()
                ' Same conversion as Insert_2: quantity is multiplied by Ratio_, and a positive
                ' price is divided by it.
                Dim Ratio_ As Decimal = CM_MeasureConvert_.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * Ratio_
                If UnitPrice_ > 0 Then
                    UnitPrice_Claculated_ = UnitPrice_ / Ratio_
                    TotalPrice_Claculated_ = Quantity_Claculated_ * UnitPrice_Claculated_
                End If

            End If

            'Update Stock
            '----------------------------------------------------------------------------------
            Dim WH_Stock_ As New WH_Stock(Transaction_, Connection_)
            Dim WH_InputDocH_ As New WH_InputDocH()
            ' These reads go through separate connections under READ UNCOMMITTED, so they can see
            ' the row as already changed within Transaction_. They must run before the UPDATE
            ' below, while the row still holds the old good and quantity.
            Dim WH_InputDocH_ID_ As Int64 = Get_WH_InputDocH_ID(RowID_)
            Dim WH_Warehouse_ID_ As Int64 = WH_InputDocH_.Get_WH_Warehouse_ID(WH_InputDocH_ID_)
            ' The stored main-unit quantity, not the stored entered quantity, is what was added to
            ' stock.
            Dim DQ_Quantity_Claculated_ As Decimal = Get_Quantity_Claculated(RowID_)
            Dim DQ_CM_Good_ID_ As Int64 = Get_CM_Good_ID(RowID_)

            ' Reverses the old effect on the old good. For example, stored 10 of good A, then new
            ' 7 of good A: decrease by 10, increase by 7, net −3. If the good changes, each good
            ' moves separately.
            If WH_Stock_.DECREASE_Stock(DQ_CM_Good_ID_, WH_Warehouse_ID_, DQ_Quantity_Claculated_) = False Then Exit Function
            ' A failure here returns False after the decrease has already run. Undoing it is left
            ' to the caller's transaction.
            If WH_Stock_.INCREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then Exit Function

            'Update
            '------------------------------------------------------------------------------------
            Dim Parameters_Name_() As Object = {CM_Good_ID, _
                                                CM_MeasureUnit_ID, _
                                                Quantity, _
                                                UnitPrice, _
                                                TotalPrice, _
                                                CM_MeasureUnit_ID_Main, _
                                                Quantity_Claculated, _
                                                UnitPrice_Claculated, _
                                                TotalPrice_Claculated, _
                                                CM_GoodTechnicalNoH_ID, _
                                                RowDesc}

            ' Positional partner of the names array above, which covers 11 columns.
            ' WH_InputDocH_ID, WH_InputDocD_ID, AutoDocID and the identifier stay as stored.
            Dim Parameters_Value_() As Object = {CM_Good_ID_, _
                                                 CM_MeasureUnit_ID_, _
                                                 Quantity_, _
                                                 UnitPrice_, _
                                                 TotalPrice_, _
                                                 CM_MeasureUnit_ID_Main_, _
                                                 Quantity_Claculated_, _
                                                 UnitPrice_Claculated_, _
                                                 TotalPrice_Claculated_, _
                                                 CM_GoodTechnicalNoH_ID_, _
                                                 RowDesc_}

            ' The WHERE clause uses a placeholder rather than the value. The matching @RowID
            ' parameter is added after the builder returns the command.
            CommandSQL_ = SQL_Builder.Build_Update_Command(TableName_, Parameters_Name_, Parameters_Value_, "(" & RowID & " = @" & RowID & ")")
            With CommandSQL_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            CommandSQL_.ExecuteNonQuery()

            Result_ = True
            Return Result_

        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Update_"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Update_"
            End With

            Exit Function

        Finally
            CommandSQL_.Dispose()
        End Try

    End Function

#End Region

#Region "Delete_"

    ''' <summary>
    ''' Deletes a row and its direct children, lowering stock for each. Children go first through
    ''' Delete_2, then the row itself through Delete_3.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Try

            ' Stops before touching the parent if any child fails.
            If Delete_2(RowID_) = False Then Exit Function

            If Delete_3(RowID_) = False Then Exit Function

            Result_ = True
            Return Result_


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Delete_"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Delete_"
            End With

            Exit Function

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Deletes the direct children of the given row. The parameter is a parent RowID, matched
    ''' against children's WH_InputDocD_ID. Each child's stock is reversed by Delete_3. A row with
    ''' no children leaves a table with columns but no rows, and returns True.
    ''' </summary>
    Private Function Delete_2(ByVal WH_InputDocD_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Try

            ' Select_All_2 returns an empty DataTable with no columns when its query fails, which
            ' is what the next check tests.
            Dim DT_ As DataTable = Select_All_2(WH_InputDocD_ID_, "")
            If DT_.Columns.Count = 0 Then Exit Function 'the select failed; Err_ holds its error

            For I As Integer = 0 To DT_.Rows.Count - 1
                Dim WH_InputDocD_ID_2 As Int64 = Validating.GetNumericValue(DT_.Rows(I)(RowID), -1)
                ' Grandchildren are not searched. Only rows pointing directly at the given row are
                ' removed.
                If Delete_3(WH_InputDocD_ID_2) = False Then Exit Function
            Next


            Result_ = True
            Return Result_


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Delete_2"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Delete_2"
            End With

            Exit Function

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Deletes one row by RowID after lowering stock by its stored main-unit quantity in its
    ''' header's warehouse. No children are handled here.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False
        Dim CommandSQL_ As New SqlCommand

        Try

            'Update Stock
            '----------------------------------------------------------------------------------
            Dim WH_Stock_ As New WH_Stock(Transaction_, Connection_)
            Dim WH_InputDocH_ As New WH_InputDocH()
            ' All values needed for the stock change are read before the DELETE below. Once the
            ' row is gone, the lookups would return the -1/0 fallbacks.
            Dim WH_InputDocH_ID_ As Int64 = Get_WH_InputDocH_ID(RowID_)
            Dim WH_Warehouse_ID_ As Int64 = WH_InputDocH_.Get_WH_Warehouse_ID(WH_InputDocH_ID_)
            Dim CM_Good_ID_ As Int64 = Get_CM_Good_ID(RowID_)
            ' This getter rethrows its errors, so a failed read lands in this method's catch
            ' blocks rather than yielding a value.
            Dim Quantity_Claculated_ As Decimal = Get_Quantity_Claculated(RowID_)


            ' Mirrors the INCREASE_Stock in Insert_2 with the same good, warehouse and calculated
            ' quantity. If it fails, the row is not deleted.
            If WH_Stock_.DECREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then Exit Function


            'Delete
            '------------------------------------------------------------------------------------
            Dim Parameters_Name_() As Object = {RowID}
            ' The delete key is RowID alone. Build_Delete_Command pairs names and values by
            ' position.
            Dim Parameters_Value_() As Object = {RowID_}


            CommandSQL_ = SQL_Builder.Build_Delete_Command(TableName_, Parameters_Name_, Parameters_Value_)
            With CommandSQL_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            CommandSQL_.ExecuteNonQuery()

            Result_ = True
            Return Result_

        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Delete_3"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Delete_3"
            End With

            Exit Function

        Finally
            CommandSQL_.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Deletes every top-level row of a header through Delete_, which also removes each row's
    ''' children and reverses their stock. Children are reached only through their parents, because
    ''' Select_All returns top-level rows only.
    ''' </summary>
    Public Function Delete_4(ByVal WH_InputDocH_ID_ As Int64) As Boolean

        '----------------------------------------------------------------------------------------
        Dim Result_ As Boolean = False

        Try

            ' If this select fails, the empty table makes the loop run zero times and the method
            ' returns True, with Err_ holding the select error.
            Dim DT_ As DataTable = Select_All(WH_InputDocH_ID_, "")

            For I As Integer = 0 To DT_.Rows.Count - 1
                Dim RowID_ As Int64 = Validating.GetNumericValue(DT_.Rows(I)(RowID), -1)
                ' Stops at the first failing row. Rows already deleted are not restored here.
                If Delete_(RowID_) = False Then Exit Function
            Next

            Result_ = True
            Return Result_


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Delete_4"
            End With

            Exit Function

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Delete_4"
            End With

            Exit Function

        Finally

        End Try

        '----------------------------------------------------------------------------------------

    End Function

#End Region

#Region "Select_"

    ''' <summary>
    ''' Returns all columns of one row, read through a fresh connection outside Transaction_. The
    ''' result is an empty table with no columns if the query failed, or a table with no rows if the
    ''' RowID does not exist.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        '----------------------------------------------------------------------------------------------------
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlDataAdapter

        Try
            ' Each read opens its own connection from PublicVariables.CnString, so it needs no
            ' Connection_ and does not join the caller's transaction.
            ConnectionSQL_.Open()

            ' SQL_Builder supplies the SELECT text and this WHERE fragment, and the value is bound
            ' as @RowID below.
            CommandSQL_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            DataAdapter_.SelectCommand = CommandSQL_
            ' Fill leaves DataSet_ with no tables when it never runs, which the check after the
            ' Try block relies on.
            DataAdapter_.Fill(DataSet_)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Select_By_RowID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Select_By_RowID"
            End With

        Finally
            CommandSQL_.Dispose()
            DataAdapter_.Dispose()
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        ' Failure is signalled by an empty table, not by an exception. Callers can tell it from
        ' "not found" only by the column count.
        If DataSet_.Tables.Count = 0 Then Return New DataTable
        Return DataSet_.Tables(0)

    End Function

    ''' <summary>
    ''' Lists a header's top-level rows with display data: barcode in the company's default coding
    ''' system, good name, unit name, technical number, and Count_DocD, the number of child rows.
    ''' Where_ is appended as raw SQL after WHERE (1=1), so it must start with AND or be empty, and
    ''' it can refer to any column of the inner query, including the joined names.
    ''' </summary>
    Public Function Select_All(ByVal WH_InputDocH_ID_ As Int64, ByVal Where_ As String) As DataTable
        '----------------------------------------------------------------------------------------------------
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlDataAdapter

        Try

            Dim Code_ValueQuery_ As String = ""
            ' Finds the default coding system for the current company. If there is none, the
            ' variable stays NULL, the barcode join matches nothing, and Barcode is NULL on every
            ' row.
            Code_ValueQuery_ += "DECLARE @CM_CodingSystems_ID AS INT" & vbNewLine
            Code_ValueQuery_ += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbNewLine
            Code_ValueQuery_ += "FROM CM_CodingSystems CS" & vbNewLine
            Code_ValueQuery_ += "WHERE (CS.IsDefault = 1)" & vbNewLine
            Code_ValueQuery_ += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Code_ValueQuery_ += "" & vbNewLine


            Dim Query_ As String = ""
            Query_ += "SELECT A.*" & vbNewLine
            Query_ += ",GC.Barcode" & vbNewLine
            Query_ += ",G.RowName AS CM_Good_ID_N" & vbNewLine
            Query_ += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbNewLine
            Query_ += ",GTNH.TechnicalNo" & vbNewLine
            ' Counts rows whose parent is this row, so a value above 0 marks a component-built
            ' line.
            Query_ += ",(SELECT COUNT(*) FROM WH_InputDocD DD WHERE (DD.WH_InputDocD_ID = A.RowID)) AS Count_DocD" & vbNewLine
            Query_ += "FROM WH_InputDocD A " & vbNewLine
            Query_ += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbNewLine
            ' The coding-system condition sits in the join, not the WHERE, so rows without a
            ' barcode are still returned.
            Query_ += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbNewLine
            Query_ += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbNewLine
            Query_ += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbNewLine
            Query_ += "WHERE (A.WH_InputDocH_ID = @WH_InputDocH_ID)" & vbNewLine
            ' Excludes component rows. Their own rows are reached through Select_All_2 with the
            ' parent's RowID.
            Query_ += "AND (A.WH_InputDocD_ID IS NULL)" & vbNewLine
            Query_ += "" & vbNewLine


            Dim SQLText_ As String = ""
            ' READ UNCOMMITTED lets the list see rows another transaction has not yet committed,
            ' and it avoids waiting on their locks.
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "" & Code_ValueQuery_ & vbNewLine
            SQLText_ += "SELECT * FROM " & vbNewLine
            ' The query is wrapped as derived table Q, so the caller's filter can use the alias
            ' columns such as CM_Good_ID_N and Count_DocD.
            SQLText_ += "(" & Query_ & ")Q" & vbNewLine
            SQLText_ += "WHERE (1=1) " & vbNewLine
            ' The caller's text is concatenated into the batch as is, not passed as a parameter.
            SQLText_ += "" & Where_ & vbNewLine
            SQLText_ += "" & vbNewLine

            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@WH_InputDocH_ID", WH_InputDocH_ID_)
                ' Both declared parameters serve the batch: the header filter and the company for
                ' the coding-system lookup.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            DataAdapter_.SelectCommand = CommandSQL_
            DataAdapter_.Fill(DataSet_)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Select_All"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Select_All"
            End With

        Finally
            CommandSQL_.Dispose()
            DataAdapter_.Dispose()
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        ' A failed query yields an empty table with no columns. A header with no rows yields a
        ' table with columns and no rows.
        If DataSet_.Tables.Count = 0 Then Return New DataTable
        Return DataSet_.Tables(0)

    End Function

    ''' <summary>
    ''' Same shape and filter rules as Select_All, but it returns the child rows of one parent row,
    ''' the rows whose WH_InputDocD_ID equals the given RowID. Delete_2 relies on it to find the
    ''' children to remove.
    ''' </summary>
    Public Function Select_All_2(ByVal WH_InputDocD_ID_ As Int64, ByVal Where_ As String) As DataTable
        '----------------------------------------------------------------------------------------------------
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlDataAdapter

        Try

            Dim Code_ValueQuery_ As String = ""
            Code_ValueQuery_ += "DECLARE @CM_CodingSystems_ID AS INT" & vbNewLine
            Code_ValueQuery_ += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbNewLine
            Code_ValueQuery_ += "FROM CM_CodingSystems CS" & vbNewLine
            Code_ValueQuery_ += "WHERE (CS.IsDefault = 1)" & vbNewLine
            Code_ValueQuery_ += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Code_ValueQuery_ += "" & vbNewLine


            Dim Query_ As String = ""
            Query_ += "SELECT A.*" & vbNewLine
            Query_ += ",GC.Barcode" & vbNewLine
            Query_ += ",G.RowName AS CM_Good_ID_N" & vbNewLine
            Query_ += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbNewLine
            Query_ += ",GTNH.TechnicalNo" & vbNewLine
            Query_ += ",(SELECT COUNT(*) FROM WH_InputDocD DD WHERE (DD.WH_InputDocD_ID = A.RowID)) AS Count_DocD" & vbNewLine
            Query_ += "FROM WH_InputDocD A " & vbNewLine
            Query_ += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbNewLine
            Query_ += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbNewLine
            Query_ += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbNewLine
            Query_ += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbNewLine
            ' Children are chosen by parent link alone. The header is not checked.
            Query_ += "WHERE (A.WH_InputDocD_ID = @WH_InputDocD_ID)" & vbNewLine
            Query_ += "" & vbNewLine


            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "" & Code_ValueQuery_ & vbNewLine
            SQLText_ += "SELECT * FROM " & vbNewLine
            SQLText_ += "(" & Query_ & ")Q" & vbNewLine
            SQLText_ += "WHERE (1=1) " & vbNewLine
            SQLText_ += "" & Where_ & vbNewLine
            SQLText_ += "" & vbNewLine

            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@WH_InputDocD_ID", WH_InputDocD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            DataAdapter_.SelectCommand = CommandSQL_
            DataAdapter_.Fill(DataSet_)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Select_All_2"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Select_All_2"
            End With

        Finally
            CommandSQL_.Dispose()
            DataAdapter_.Dispose()
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        If DataSet_.Tables.Count = 0 Then Return New DataTable
        Return DataSet_.Tables(0)

    End Function

    ''' <summary>
    ''' Returns a row's header ID, or -1 when the row is missing or the query fails. The -1 is
    ''' passed as the fallback to GetNumericValue for a null or missing scalar.
    ''' </summary>
    Public Function Get_WH_InputDocH_ID(ByVal RowID_ As Int64) As Int64
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Int64 = -1
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            ' Runs outside Transaction_, but READ UNCOMMITTED lets it see rows that a pending
            ' write transaction has already inserted.
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "SELECT WH_InputDocH_ID " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            SQLText_ += "" & vbNewLine


            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar returns the first column of the first row, or nothing when no row
            ' matches, so the fallback covers both a missing row and a NULL header ID.
            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, -1)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_WH_InputDocH_ID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_WH_InputDocH_ID"
            End With

        Finally
            ' The command is released by dropping the reference, and the connection is closed only
            ' if Open succeeded.
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Returns the stored main-unit quantity, the value that was added to stock. A missing row
    ''' yields 0, since Nothing is a Decimal's zero. Unlike the other getters, it rethrows errors
    ''' after filling Err_, so a failed read cannot quietly become a zero stock change.
    ''' </summary>
    Public Function Get_Quantity_Claculated(ByVal RowID_ As Int64) As Decimal
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Decimal = Nothing
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "SELECT Quantity_Claculated " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            SQLText_ += "" & vbNewLine

            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' Fallback Nothing becomes 0 when converted to Decimal.
            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, Nothing)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_Quantity_Claculated"
            End With
            ' The bare Throw keeps the original exception and stack, and Finally still closes the
            ' connection.
            Throw

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_Quantity_Claculated"
            End With
            Throw

        Finally
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Returns a row's good ID, or -1 when the row is missing or the query fails. Delete_3 and
    ''' Update_2 use it to find which good's stock to lower.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Int64) As Int64
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Int64 = -1
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "SELECT CM_Good_ID " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            SQLText_ += "" & vbNewLine


            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, -1)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_CM_Good_ID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_CM_Good_ID"
            End With

        Finally
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Counts every detail row under a header, children included, because no filter on
    ''' WH_InputDocD_ID is applied. Select_All, by contrast, lists top-level rows only. Returns -1
    ''' on failure.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal WH_InputDocH_ID_ As Int64) As Int64
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Int64 = -1
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            ' COUNT always yields one row, so an empty header returns 0, not the -1 fallback.
            SQLText_ += "SELECT COUNT(A.RowID) " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "WHERE (A.WH_InputDocH_ID = @WH_InputDocH_ID)" & vbNewLine
            SQLText_ += "" & vbNewLine


            ConnectionSQL_.Open()

            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies
            ' instead of the 2000 used elsewhere.
            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@WH_InputDocH_ID", WH_InputDocH_ID_)
            End With

            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, -1)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_Count_RowID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_Count_RowID"
            End With

        Finally
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Returns a row's AutoDocID, or -1 when it is NULL, the row is missing, or the query fails.
    ''' Update_ feeds this back to Insert_2, which turns -1 into NULL again.
    ''' </summary>
    Public Function Get_AutoDocID(ByVal RowID_ As Int64) As Int64
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Int64 = -1
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "SELECT AutoDocID " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            SQLText_ += "" & vbNewLine

            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' A NULL AutoDocID and a missing row both come back as -1.
            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, -1)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_AutoDocID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_AutoDocID"
            End With

        Finally
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Finds a detail row of the current company from its AutoDocID, restricted to headers of the
    ''' given type and automatic flag. Returns -1 when nothing matches or the query fails. When
    ''' several rows match, ExecuteScalar returns the RowID of the first one the server produces.
    ''' </summary>
    Public Function Get_RowID(ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal AutoDocID_ As Int64, ByVal IsAutomatic_ As Boolean) As Int64
        '----------------------------------------------------------------------------------------------
        Dim Result_ As Int64 = -1
        Dim ConnectionSQL_ As New SqlConnection(PublicVariables.CnString)
        Dim CommandSQL_ As New SqlCommand

        Try
            Dim SQLText_ As String = ""
            SQLText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLText_ += "SELECT A.RowID " & vbNewLine
            SQLText_ += "FROM WH_InputDocD A" & vbNewLine
            SQLText_ += "INNER JOIN WH_InputDocH IDH ON A.WH_InputDocH_ID = IDH.RowID" & vbNewLine
            SQLText_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQLText_ += "AND (IDH.WH_Fix_InputDocHType_ID = @WH_Fix_InputDocHType_ID)" & vbNewLine
            SQLText_ += "AND (A.AutoDocID = @AutoDocID)" & vbNewLine
            ' A NULL IsAutomatic on the header counts as 0, so such headers match when
            ' IsAutomatic_ is False.
            SQLText_ += "AND (ISNULL(IDH.IsAutomatic,0) = @IsAutomatic)" & vbNewLine
            SQLText_ += "" & vbNewLine

            ConnectionSQL_.Open()

            With CommandSQL_
                .Connection = ConnectionSQL_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Fix_InputDocHType_ID", WH_Fix_InputDocHType_ID_)
                .Parameters.AddWithValue("@AutoDocID", AutoDocID_)
                .Parameters.AddWithValue("@IsAutomatic", IsAutomatic_)
            End With

            ' The -1 fallback covers both no match and a failure caught below.
            Result_ = Validating.GetNumericValue(CommandSQL_.ExecuteScalar, -1)


        Catch sqlExp As SqlException

            With Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ + "Get_RowID"
            End With

        Catch excp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ + "Get_RowID"
            End With

        Finally
            CommandSQL_ = Nothing
            If ConnectionSQL_.State = Data.ConnectionState.Open Then ConnectionSQL_.Close()
        End Try

        Return Result_

    End Function

#End Region

End Class

#End Region

End Namespace
