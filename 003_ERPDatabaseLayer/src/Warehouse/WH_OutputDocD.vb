' Reads and writes the detail lines of warehouse output documents in WH_OutputDocD, and moves
' warehouse stock on every write. The write methods run their commands and their WH_Stock calls on
' the Transaction and Connection held by the instance. The select and Get_ helpers each open their
' own connection from CnString instead. A line whose good reports type 2 gets one child row per
' component, linked back through WH_OutputDocD_ID. Updates and deletes remove those children,
' returning their stock, before they touch the parent. Failures are mostly recorded in Err_ and
' come back as False, -1, 0 or an empty DataTable rather than as exceptions.
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.CommodityManagement
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Warehouse
Public Class WH_OutputDocD
    ''' <summary>
    ''' Prefix joined with a method name into Err_.ErrRutine, so a recorded error names where it was
    ''' caught. Insert_2 and Update_2 record under the names Insert_ and Update_, not their own.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_OutputDocD."
    '#Region "TableName + Fields"
    Public Const TableName_ As String = "WH_OutputDocD"
    ''' <summary>
    ''' These column-name constants also serve as parameter names in the insert and update arrays,
    ''' so each one must match a WH_OutputDocD column exactly, spelling included.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WH_OutputDocH_ID As String = "WH_OutputDocH_ID"
    ''' <summary>
    ''' Self-reference to the parent line. Component rows store their parent's RowID here, while
    ''' top-level rows leave it NULL. Select_All filters on that NULL, and Select_All_2 and Delete_2
    ''' follow the link.
    ''' </summary>
    Public Const WH_OutputDocD_ID As String = "WH_OutputDocD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    ''' <summary>
    ''' Main measure unit of the good, copied from CM_Good when the row is written. The _Claculated
    ''' columns hold the quantity and prices expressed in this unit.
    ''' </summary>
    Public Const CM_MeasureUnit_ID_Main As String = "CM_MeasureUnit_ID_Main"
    Public Const WH_RequestFromWarehouseD_ID As String = "WH_RequestFromWarehouseD_ID"
    Public Const Quantity As String = "Quantity"
    Public Const Quantity_Claculated As String = "Quantity_Claculated"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const UnitPrice_Claculated As String = "UnitPrice_Claculated"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const TotalPrice_Claculated As String = "TotalPrice_Claculated"
    ''' <summary>
    ''' Written as NULL when -1 is passed. Update_ copies a row's value onto the component rows it
    ''' recreates, and Get_RowID searches on it.
    ''' </summary>
    Public Const AutoDocID As String = "AutoDocID"
    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Caller-supplied value that Insert_ uses to look up the new row's RowID after the insert, so
    ''' it must not repeat within the table.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    '#End Region
#Region "Transaction + Connection"
    ''' <summary>
    ''' Used by Insert_2, Update_2 and Delete_3 for their commands and passed to every WH_Stock they
    ''' create, so row changes and stock changes commit or roll back together under whoever owns
    ''' this transaction.
    ''' </summary>
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Private Connection_ As System.Data.SqlClient.SqlConnection

    Public Property Transaction() As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As System.Data.SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection() As System.Data.SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As System.Data.SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor before any write. The write methods use Transaction and Connection, and
    ''' a Nothing connection makes ExecuteNonQuery throw, which their Catch turns into a False
    ''' result.
    ''' </summary>
    Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' This is enough for the select and Get_ methods, which open their own connections. Writes
    ''' need both properties set afterwards.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region
#Region "WH_OutputDocD Insert"
    ''' <summary>
    ''' Inserts one output line and, when CM_Good reports type 2 for the good, one child line per
    ''' component. It returns True only if every insert succeeded. A False result leaves earlier
    ''' rows and stock decreases in place on the shared transaction, so the caller must roll back.
    ''' Example: 3 units of a type-2 good with components of 2 X and 0.5 Y inserts the parent with
    ''' quantity 3, then X with 6 and Y with 1.5, both at unit price 0.
    ''' </summary>
    Public Function Insert_(ByVal WH_OutputDocH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal WH_OutputDocD_ID_ As Object, ByVal WH_RequestFromWarehouseD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal AutoDocID_ As Object, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim RowID_Output As Int64
        Insert_ = False
        Try
            'CHECK IF GOOD IS COMPLEX
            If Insert_2(WH_OutputDocH_ID_:=WH_OutputDocH_ID_, _
                        CM_Good_ID_:=CM_Good_ID_, _
                        CM_GoodTechnicalNoH_ID_:=CM_GoodTechnicalNoH_ID_, _
                        CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_, _
                        WH_OutputDocD_ID_:=WH_OutputDocD_ID_, _
                        WH_RequestFromWarehouseD_ID_:=WH_RequestFromWarehouseD_ID_, _
                        Quantity_:=Quantity_, _
                        UnitPrice_:=UnitPrice_, _
                        AutoDocID_:=AutoDocID_, _
                        RowDesc_:=RowDesc_, _
                        UniqueIdentifierValue_:=UniqueIdentifierValue_) = False Then GoTo Err_Renamed
            ' Reads back the RowID just written by matching the caller's unique value. That RowID
            ' becomes the parent link of the component rows below.
            RowID_Output = Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)
            Dim CM_Good As New CM_Good
            ' The type check runs after the parent insert, so the parent row and its RowID already
            ' exist when the components reference them.
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then 'Complex
                Dim CM_GoodComponents As New CM_GoodComponents
                ' An empty filter returns all components of the good. If there are none, the loop
                ' inserts nothing and Insert_ still succeeds.
                Dim DT_Components As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                Dim Component_ As Int64
                Dim CM_MeasureUnit_ID_Component_ As Int64
                Dim Good_Quantity_ As Decimal
                Dim Component_Quantity_ As Decimal
                Dim UniqueIdentifierValue As String
                ' Components get no technical number, request line or description, and a price of
                ' 0. Only their quantities and stock movement are recorded, and their AutoDocID
                ' follows the parent's.
                For i As Integer = 0 To DT_Components.Rows.Count - 1
                    Component_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item("CM_Good_ID_Component"), -1)
                    ' The component's unit comes from the component list's own CM_MeasureUnit_ID
                    ' column, not from the parent line.
                    CM_MeasureUnit_ID_Component_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item(CM_MeasureUnit_ID), -1)
                    Component_Quantity_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item("ComponentQuantity"), -1)
                    ' Each component row needs its own unique value, because Insert_2 writes it
                    ' into UniqueIdentifierValue.
                    UniqueIdentifierValue = Get_UniqueIdentifier.ToString
                    ' The component quantity is per unit of the parent, in the parent's entered
                    ' unit. For example, parent 4 times component 2.5 gives 10.
                    Good_Quantity_ = Quantity_ * Component_Quantity_
                    If Insert_2(WH_OutputDocH_ID_:=WH_OutputDocH_ID_, _
                                CM_Good_ID_:=Component_, _
                                CM_GoodTechnicalNoH_ID_:=-1, _
                                CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_Component_, _
                                WH_OutputDocD_ID_:=RowID_Output, _
                                WH_RequestFromWarehouseD_ID_:=-1, _
                                Quantity_:=Good_Quantity_, _
                                UnitPrice_:=0, _
                                AutoDocID_:=AutoDocID_, _
                                RowDesc_:="", _
                                UniqueIdentifierValue_:=UniqueIdentifierValue) = False Then GoTo Err_Renamed
                Next
            End If
            '--------------------------------------
            Insert_ = True
            ' Jumps past the Catch blocks to the label, where the function returns whatever was
            ' last assigned to Insert_.
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            ' ErrNumber joins the VB Err.Number and the SqlException ErrorCode with a slash
            ' between them.
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch Exp As Exception
            ' For other exceptions, the description and number come from the VB Err object, which
            ' the Catch fills from the exception.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally

        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' Writes a single row and decreases stock for it, without looking at components. The
    ''' Object-typed arguments accept -1 to mean no value. Quantity and prices are also stored
    ''' converted to the good's main unit, and the converted quantity, not the entered one, is what
    ''' leaves stock.
    ''' </summary>
    Private Function Insert_2(ByVal WH_OutputDocH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal WH_OutputDocD_ID_ As Object, ByVal WH_RequestFromWarehouseD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal AutoDocID_ As Object, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Insert_2 = False
        Dim Command As New SqlClient.SqlCommand
        Try
            ' -1 is the no-value marker for the Object-typed links. It is replaced with
            ' DBNull.Value so the column is written as NULL.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            If WH_OutputDocD_ID_ = -1 Then WH_OutputDocD_ID_ = DBNull.Value
            If WH_RequestFromWarehouseD_ID_ = -1 Then WH_RequestFromWarehouseD_ID_ = DBNull.Value
            If AutoDocID_ = -1 Then AutoDocID_ = DBNull.Value
            ' Price total in the entered unit, stored unchanged whatever the conversion below
            ' produces.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            '----------------
            Dim CM_MeasureUnit_ID_Main_ As Int64 = -1
            Dim Quantity_Claculated_ As Decimal = 0
            Dim UnitPrice_Claculated_ As Decimal = 0
            Dim TotalPrice_Claculated_ As Decimal = 0
            Dim CM_Good As New CM_Good
            ' If the good is not found, the main unit stays -1. The entered unit then never
            ' matches it, and the conversion branch runs with -1 as its target.
            Dim DT_CM_Good As DataTable = CM_Good.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = WelmeviaValidation.Validating.GetNumericValue(DT_CM_Good.Rows(0).Item(CM_MeasureUnit_ID_Main), -1)
            End If
            ' When the entered unit already is the main unit, the calculated columns copy the
            ' entered values.
            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then
                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_
                Quantity_Claculated_ = Quantity_
                UnitPrice_Claculated_ = UnitPrice_
                TotalPrice_Claculated_ = TotalPrice_
            Else
                Dim CM_MeasureConvert As New CM_MeasureConvert
                ' ConvertValue is the factor from the entered unit to the main unit. Example: 3
                ' boxes at 24 each with a factor of 12 gives Quantity_Claculated 36,
                ' UnitPrice_Claculated 24/12 = 2 and TotalPrice_Claculated 72, which equals
                ' TotalPrice.
                Dim ConvertValue As Decimal = CM_MeasureConvert.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * ConvertValue
                ' With a zero or negative unit price, the calculated price and total stay 0.
                ' Component rows, which are always passed a price of 0, are stored this way.
                If UnitPrice_ > 0 Then
                    UnitPrice_Claculated_ = UnitPrice_ / ConvertValue
                    TotalPrice_Claculated_ = Quantity_Claculated_ * UnitPrice_Claculated_
                End If
            End If
            Dim WH_OutputDocH As New WH_OutputDocH
            ' The warehouse comes from the document header, so every line of one document moves
            ' stock in the same warehouse.
            Dim WH_Warehouse_ID_ As Int64 = WH_OutputDocH.Get_WH_Warehouse_ID(WH_OutputDocH_ID_)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            Dim WH_Stock As New WH_Stock(Transaction, Connection)
            ' Stock is decreased before the row is written. If the decrease reports False, the row
            ' is not inserted and the method returns False without an Err_ entry of its own.
            If WH_Stock.DECREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then GoTo Err_Renamed
            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            ' Names and values are paired by position. A new column must go at the same index in
            ' both arrays.
            Dim Parameters_Name As Object() = {GN_Company_ID, _
                                               WH_OutputDocH_ID, _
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
                                               WH_OutputDocD_ID, _
                                               WH_RequestFromWarehouseD_ID, _
                                               AutoDocID, _
                                               RowDesc, _
                                               UniqueIdentifierValue}
            Dim Parameters_Value As Object() = {GN_Company_ID_, _
                                                WH_OutputDocH_ID_, _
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
                                                WH_OutputDocD_ID_, _
                                                WH_RequestFromWarehouseD_ID_, _
                                                AutoDocID_, _
                                                RowDesc_, _
                                                UniqueIdentifierValue_}
            ' SQL_Builder builds the command from the paired arrays, and the command is then bound
            ' to the instance's connection and transaction with a 300-second timeout.
            Command = SQL_Builder.Build_Insert_Command(TableName_, Parameters_Name, Parameters_Value)
            With Command
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
            End With
            Command.ExecuteNonQuery()
            Insert_2 = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Disposed in Finally, so the command is released whether the insert succeeded or
            ' threw.
            Command.Dispose()

        End Try
Err_Renamed:
    End Function
#End Region
#Region "WH_OutputDocD Update"
    ''' <summary>
    ''' Rewrites a line in three steps. First it removes the existing component rows, returning
    ''' their stock. Then it updates the row with the new values and stock movement. Finally, if the
    ''' new good is type 2, it inserts fresh component rows. The row's header, request link,
    ''' AutoDocID and unique value are not changed. A False result can leave some steps applied on
    ''' the shared transaction.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Update_ = False
        Try
            ' Read first so the rebuilt components can carry the parent's AutoDocID. A NULL or
            ' missing value comes back as -1, which Insert_2 turns back into NULL.
            Dim AutoDocID_ As Int64 = Get_AutoDocID(RowID_:=RowID_)
            ' Old components are removed whether or not the good is still type 2, so switching to
            ' a simple good leaves no child rows behind.
            If Delete_2(WH_InputDocD_ID_:=RowID_) = False Then GoTo Err_Renamed
            If Update_2(RowID_:=RowID_, _
                        CM_Good_ID_:=CM_Good_ID_, _
                        CM_GoodTechnicalNoH_ID_:=CM_GoodTechnicalNoH_ID_, _
                        CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_, _
                        Quantity_:=Quantity_, _
                        UnitPrice_:=UnitPrice_, _
                        RowDesc_:=RowDesc_) = False Then GoTo Err_Renamed
            'CHECK IF GOOD IS COMPLEX
            Dim CM_Good As New CM_Good
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then 'Complex
                ' The row's own RowID is the parent link for the new components. The header id is
                ' read back from the row, because Update_ receives none.
                Dim WH_OutputDocD_ID_ As Int64 = RowID_
                ' Stays -1 if the row cannot be read back.
                Dim WH_OutputDocH_ID_ As Int64 = -1
                Dim DT_Record As DataTable = Select_By_RowID(RowID_:=RowID_)
                If DT_Record.Rows.Count > 0 Then
                    WH_OutputDocH_ID_ = WelmeviaValidation.Validating.GetNumericValue(DT_Record.Rows(0).Item(WH_OutputDocH_ID), -1)
                End If
                Dim CM_GoodComponents As New CM_GoodComponents
                Dim DT_Components As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                Dim Component_ As Int64
                Dim CM_MeasureUnit_ID_Component_ As Int64
                Dim Good_Quantity_ As Decimal
                Dim Component_Quantity_ As Decimal
                Dim UniqueIdentifierValue As String
                For i As Integer = 0 To DT_Components.Rows.Count - 1
                    Component_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item("CM_Good_ID_Component"), -1)
                    CM_MeasureUnit_ID_Component_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item(CM_MeasureUnit_ID), -1)
                    Component_Quantity_ = WelmeviaValidation.Validating.GetNumericValue(DT_Components.Rows(i).Item("ComponentQuantity"), -1)
                    UniqueIdentifierValue = Get_UniqueIdentifier.ToString
                    ' Uses the new parent quantity, so component quantities are recomputed rather
                    ' than adjusted. For example, 5 parents with a component quantity of 3 inserts
                    ' 15.
                    Good_Quantity_ = Quantity_ * Component_Quantity_
                    If Insert_2(WH_OutputDocH_ID_:=WH_OutputDocH_ID_, _
                                CM_Good_ID_:=Component_, _
                                CM_GoodTechnicalNoH_ID_:=-1, _
                                CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_Component_, _
                                WH_OutputDocD_ID_:=WH_OutputDocD_ID_, _
                                WH_RequestFromWarehouseD_ID_:=-1, _
                                Quantity_:=Good_Quantity_, _
                                UnitPrice_:=0, _
                                AutoDocID_:=AutoDocID_, _
                                RowDesc_:="", _
                                UniqueIdentifierValue_:=UniqueIdentifierValue) = False Then GoTo Err_Renamed
                Next
            End If
            '--------------------------------------
            Update_ = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally

        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' Updates the row's good, unit, quantities, prices, technical number and description. Stock
    ''' moves by returning the old calculated quantity of the old good and taking the new one. The
    ''' old values are read from the table before the UPDATE runs. Reading them afterwards would
    ''' return the new values, and stock would not change.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Update_2 = False
        Dim Command As New SqlClient.SqlCommand
        Try
            ' Only the technical-number link accepts -1 here, because the other nullable links are
            ' not part of this update.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            '----------------
            Dim CM_MeasureUnit_ID_Main_ As Int64 = -1
            Dim Quantity_Claculated_ As Decimal = 0
            Dim UnitPrice_Claculated_ As Decimal = 0
            Dim TotalPrice_Claculated_ As Decimal = 0
            Dim CM_Good As New CM_Good
            Dim DT_CM_Good As DataTable = CM_Good.Select_By_RowID(CM_Good_ID_)
            If DT_CM_Good.Rows.Count > 0 Then
                CM_MeasureUnit_ID_Main_ = WelmeviaValidation.Validating.GetNumericValue(DT_CM_Good.Rows(0).Item(CM_MeasureUnit_ID_Main), -1)
            End If
            ' Same conversion as Insert_2, so a row's stored values follow the same rules
            ' whichever method wrote them last.
            If CM_MeasureUnit_ID_ = CM_MeasureUnit_ID_Main_ Then
                CM_MeasureUnit_ID_Main_ = CM_MeasureUnit_ID_
                Quantity_Claculated_ = Quantity_
                UnitPrice_Claculated_ = UnitPrice_
                TotalPrice_Claculated_ = TotalPrice_
            Else
                Dim CM_MeasureConvert As New CM_MeasureConvert
                Dim ConvertValue As Decimal = CM_MeasureConvert.Get_ConvertValue(CM_MeasureUnit_ID_, CM_MeasureUnit_ID_Main_)
                Quantity_Claculated_ = Quantity_ * ConvertValue
                If UnitPrice_ > 0 Then
                    UnitPrice_Claculated_ = UnitPrice_ / ConvertValue
                    TotalPrice_Claculated_ = Quantity_Claculated_ * UnitPrice_Claculated_
                End If
            End If
            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            Dim WH_Stock As New WH_Stock(Transaction, Connection)
            Dim WH_OutputDocH As New WH_OutputDocH
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '% ROLLBACK
            Dim WH_OutputDocH_ID_ As Int64 = Get_WH_OutputDocH_ID(RowID_)
            Dim WH_Warehouse_ID_ As Int64 = WH_OutputDocH.Get_WH_Warehouse_ID(WH_OutputDocH_ID_)
            ' Get_Quantity_Claculated rethrows on failure. Here the exception lands in this
            ' method's Catch and becomes False.
            Dim OldQuantity_Claculated_ As Decimal = Get_Quantity_Claculated(RowID_:=RowID_)
            Dim OldCM_Good_ID_ As Int64 = Get_CM_Good_ID(RowID_:=RowID_)
            '--------------------------------------------------------------------------
            If WH_Stock.INCREASE_Stock(OldCM_Good_ID_, WH_Warehouse_ID_, OldQuantity_Claculated_) = False Then GoTo Err_Renamed
            '% ROLLBACK            
            If WH_Stock.DECREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then GoTo Err_Renamed
            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
            Dim Parameters_Name As Object() = {CM_Good_ID, _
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
            Dim Parameters_Value As Object() = {CM_Good_ID_, _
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
            ' The WHERE text names @RowID, whose value is added after the builder returns, so the
            ' UPDATE reaches only this row.
            Command = SQL_Builder.Build_Update_Command(TableName_, Parameters_Name, Parameters_Value, "(" & RowID & " = @" & RowID & ")")
            With Command
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Command.ExecuteNonQuery()
            Update_2 = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            Command.Dispose()

        End Try
Err_Renamed:
    End Function
#End Region
#Region "MS_OutputDocD Delete"
    ''' <summary>
    ''' Deletes a line and its component rows, children first, and each deleted row puts its
    ''' calculated quantity back into stock. Only one level of children is followed, matching the
    ''' single level that Insert_ and Update_ create.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Delete_ = False
        Try
            ' Children go first, so no component row is left pointing at a removed parent.
            If Delete_2(WH_InputDocD_ID_:=RowID_) = False Then GoTo Err_Renamed
            If Delete_3(RowID_:=RowID_) = False Then GoTo Err_Renamed
            Delete_ = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally

        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' Deletes every row whose parent link equals the given id, each through Delete_3 so its stock
    ''' is returned. A parent without children succeeds with nothing deleted. The first failing
    ''' child stops the loop, and the remaining children stay.
    ''' </summary>
    Private Function Delete_2(ByVal WH_InputDocD_ID_ As Int64) As Boolean
        Delete_2 = False
        Try
            Dim DT_Record As DataTable = Select_All_2(WH_OutputDocD_ID_:=WH_InputDocD_ID_, Where_:="")
            If DT_Record.Columns.Count = 0 Then GoTo Err_Renamed 'the select failed; Err_ holds its error
            Dim RowID_ As Int64
            For i As Integer = 0 To DT_Record.Rows.Count - 1
                RowID_ = WelmeviaValidation.Validating.GetNumericValue(DT_Record.Rows(i).Item(RowID), -1)
                If Delete_3(RowID_:=RowID_) = False Then GoTo Err_Renamed
            Next
            Delete_2 = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Finally

        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' Deletes one row by RowID after returning its calculated quantity to the warehouse of its
    ''' header.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Int64) As Boolean
        Delete_3 = False
        Dim Command As New SqlClient.SqlCommand
        Try
            '--------------------------------------------------------------------------
            '--------------------------------------------------------------------------
            Dim WH_Stock As New WH_Stock(Transaction, Connection)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '>>STOCK UPDATE
            Dim WH_OutputDocH As New WH_OutputDocH
            ' Header, good and quantity are read before the DELETE because these lookups find the
            ' row by RowID, and after the delete they would return -1 and 0.
            Dim WH_OutputDocH_ID_ As Int64 = Get_WH_OutputDocH_ID(RowID_)
            Dim WH_Warehouse_ID_ As Int64 = WH_OutputDocH.Get_WH_Warehouse_ID(WH_OutputDocH_ID_)
            Dim CM_Good_ID_ As Int64 = Get_CM_Good_ID(RowID_)
            Dim Quantity_Claculated_ As Decimal = Get_Quantity_Claculated(RowID_)
            ' Stock is restored before the row is removed. If the increase reports False, the row
            ' stays.
            If WH_Stock.INCREASE_Stock(CM_Good_ID_, WH_Warehouse_ID_, Quantity_Claculated_) = False Then GoTo Err_Renamed
            '--------------------------------------------------------------------------
            Dim Parameters_Name As Object() = {RowID}
            Dim Parameters_Value As Object() = {RowID_}
            ' Delete command built from the single RowID name and value pair.
            Command = SQL_Builder.Build_Delete_Command(TableName_, Parameters_Name, Parameters_Value)
            With Command
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
            End With
            Command.ExecuteNonQuery()
            Delete_3 = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Finally
            Command.Dispose()

        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' Deletes all lines of one document header. Select_All returns only top-level rows, and each
    ''' one goes through Delete_, which also removes its components and returns their stock. The
    ''' loop stops at the first failing line.
    ''' </summary>
    Public Function Delete_4(ByVal WH_OutputDocH_ID_ As Int64) As Boolean
        Delete_4 = False
        Try
            Dim DT_Record As DataTable = Select_All(WH_OutputDocH_ID_:=WH_OutputDocH_ID_, Where_:="")
            Dim RowID_ As Int64
            For i As Integer = 0 To DT_Record.Rows.Count - 1
                RowID_ = WelmeviaValidation.Validating.GetNumericValue(DT_Record.Rows(i).Item(RowID), -1)
                If Delete_(RowID_:=RowID_) = False Then GoTo Err_Renamed
            Next
            Delete_4 = True
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Finally

        End Try
Err_Renamed:
    End Function
#End Region
#Region "WH_OutputDocD Select"
    ''' <summary>
    ''' Returns the full row for one RowID, read on a fresh connection outside the instance's
    ''' transaction. A failed query gives a DataTable with no columns, and an unknown id gives one
    ''' with no rows. The timeout of 2 * 1000 is 2000 seconds.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Cn.Open()
            Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Command
            Da.Fill(DS)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Command.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the top-level lines of one header with display columns. These are the barcode under
    ''' the company's default coding system, the good and unit names, the technical number, the
    ''' request document number and header id, and Count_DocD, the number of component rows under
    ''' each line.
    ''' </summary>
    Public Function Select_All(ByVal WH_OutputDocH_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim sqlQuery_First As String
            Dim sqlQuery As String
            Dim SqlQuery_Final As String
            sqlQuery_First = ""
            ' Loads the current company's default coding system into a variable. If none is marked
            ' default, the variable stays NULL, the CM_GoodCodes join matches nothing and Barcode
            ' is NULL. If several are marked, the variable holds one of them.
            sqlQuery_First &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            sqlQuery_First &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            sqlQuery_First &= "FROM CM_CodingSystems CS" & vbCrLf
            sqlQuery_First &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            sqlQuery_First &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sqlQuery_First &= vbCrLf
            sqlQuery = ""
            sqlQuery &= "SELECT A.*" & vbCrLf
            sqlQuery &= ",GC.Barcode" & vbCrLf
            sqlQuery &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            sqlQuery &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            sqlQuery &= ",GTNH.TechnicalNo" & vbCrLf
            ' Correlated count of the rows that name this row as their parent, which is the number
            ' of component lines under it.
            sqlQuery &= ",(SELECT COUNT(*) FROM WH_OutputDocD DD WHERE (DD.WH_OutputDocD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            sqlQuery &= ",RFWH.DocNo AS RFWH_DocNo" & vbCrLf
            sqlQuery &= ",RFWD.WH_RequestFromWarehouseH_ID" & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A " & vbCrLf
            sqlQuery &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' The request header is reached through the request line with LEFT JOINs, so lines not
            ' tied to a request still appear with NULL request columns.
            sqlQuery &= "LEFT JOIN WH_RequestFromWarehouseD RFWD ON A.WH_RequestFromWarehouseD_ID = RFWD.RowID" & vbCrLf
            sqlQuery &= "LEFT JOIN WH_RequestFromWarehouseH RFWH ON RFWD.WH_RequestFromWarehouseH_ID = RFWH.RowID" & vbCrLf
            sqlQuery &= "WHERE (A.WH_OutputDocH_ID = @WH_OutputDocH_ID)" & vbCrLf
            sqlQuery &= "AND (A.WH_OutputDocD_ID IS NULL)" & vbCrLf ' VAGHTI MASTAGHIM MITONAM HAME RA NESHAN DAHAM
            sqlQuery &= vbCrLf
            SqlQuery_Final = ""
            ' Wrapping the inner query as Q lets Where_ filter on computed columns such as
            ' Count_DocD or CM_Good_ID_N. WHERE (1=1) lets Where_ be empty or start with AND.
            ' Where_ is spliced in as text, not passed as a parameter.
            SqlQuery_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlQuery_Final &= sqlQuery_First & vbCrLf
            SqlQuery_Final &= "SELECT * FROM " & vbCrLf
            SqlQuery_Final &= "(" & sqlQuery & ")Q" & vbCrLf
            SqlQuery_Final &= "WHERE (1=1) " & vbCrLf
            SqlQuery_Final &= Where_ & vbCrLf
            SqlQuery_Final &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = SqlQuery_Final
                .Parameters.AddWithValue("@WH_OutputDocH_ID", WH_OutputDocH_ID_)
                ' @GN_Company_ID only feeds the coding-system lookup. The rows themselves are
                ' filtered by header alone.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Da.SelectCommand = Command
            Da.Fill(DS)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Command.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        ' A failure leaves DS without tables, so callers get an empty DataTable with no columns.
        ' Delete_2 relies on this to tell a failed select from a parent without children.
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    ''' <summary>
    ''' Same shape as Select_All, but it lists the component rows of one parent line and leaves out
    ''' the request columns. Count_DocD is 0 for components written by this class, because they
    ''' never get children of their own.
    ''' </summary>
    Public Function Select_All_2(ByVal WH_OutputDocD_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim sqlQuery_First As String
            Dim sqlQuery As String
            Dim SqlQuery_Final As String
            sqlQuery_First = ""
            sqlQuery_First &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            sqlQuery_First &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            sqlQuery_First &= "FROM CM_CodingSystems CS" & vbCrLf
            sqlQuery_First &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            sqlQuery_First &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sqlQuery_First &= vbCrLf
            sqlQuery = ""
            sqlQuery &= "SELECT A.*" & vbCrLf
            sqlQuery &= ",GC.Barcode" & vbCrLf
            sqlQuery &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            sqlQuery &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            sqlQuery &= ",GTNH.TechnicalNo" & vbCrLf
            sqlQuery &= ",(SELECT COUNT(*) FROM WH_OutputDocD DD WHERE (DD.WH_OutputDocD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A " & vbCrLf
            sqlQuery &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            sqlQuery &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            sqlQuery &= "WHERE (A.WH_OutputDocD_ID = @WH_OutputDocD_ID)" & vbCrLf
            sqlQuery &= vbCrLf
            SqlQuery_Final = ""
            SqlQuery_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlQuery_Final &= sqlQuery_First & vbCrLf
            SqlQuery_Final &= "SELECT * FROM " & vbCrLf
            SqlQuery_Final &= "(" & sqlQuery & ")Q" & vbCrLf
            SqlQuery_Final &= "WHERE (1=1) " & vbCrLf
            SqlQuery_Final &= Where_ & vbCrLf
            SqlQuery_Final &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = SqlQuery_Final
                .Parameters.AddWithValue("@WH_OutputDocD_ID", WH_OutputDocD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Da.SelectCommand = Command
            Da.Fill(DS)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Finally
            Command.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    ''' <summary>
    ''' Returns a row's header id, or -1 when the row is absent, the value is NULL or the query
    ''' fails, using the fallback passed to GetNumericValue. Update_2 and Delete_3 use it to find
    ''' the warehouse.
    ''' </summary>
    Public Function Get_WH_OutputDocH_ID(ByVal RowID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Int64 = -1
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT WH_OutputDocH_ID " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_WH_OutputDocH_ID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_WH_OutputDocH_ID"
        Finally
            ' The command is dropped by setting it to Nothing rather than disposed, and closing Cn
            ' releases the connection.
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
    ''' <summary>
    ''' Returns the row's quantity in the main unit, or 0 when the row is absent or the value is
    ''' NULL. Unlike the other getters, it rethrows after recording Err_, so a failed read does not
    ''' pass as a zero quantity that would move no stock.
    ''' </summary>
    Public Function Get_Quantity_Claculated(ByVal RowID_ As Int64) As Decimal
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Decimal = 0
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT Quantity_Claculated " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Quantity_Claculated"
            Throw
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Quantity_Claculated"
            Throw
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
    ''' <summary>
    ''' Returns the row's good, or -1 when the row is absent or the query fails. Update_2 and
    ''' Delete_3 use it to return stock to the good that was actually stored.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Int64 = -1
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT CM_Good_ID " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
    ''' <summary>
    ''' Counts every row under a header, components included, because no parent-link filter is
    ''' applied. 0 means none and -1 means the query failed. No CommandTimeout is set, so the
    ''' SqlCommand default of 30 seconds applies.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal WH_OutputDocH_ID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Int64 = -1
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT COUNT(A.RowID) " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.WH_OutputDocH_ID = @WH_OutputDocH_ID)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@WH_OutputDocH_ID", WH_OutputDocH_ID_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
    ''' <summary>
    ''' Returns the row's AutoDocID, with -1 for NULL, a missing row or a failure. -1 is the same
    ''' marker that Insert_2 maps back to NULL.
    ''' </summary>
    Public Function Get_AutoDocID(ByVal RowID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Int64 = -1
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT AutoDocID " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_AutoDocID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_AutoDocID"
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
    ''' <summary>
    ''' True when any row of the current company refers to the given request line. On failure the
    ''' initial False stands, so an error reads the same as no match.
    ''' </summary>
    Public Function IsExist_WH_RequestFromWarehouseD_ID(ByVal WH_RequestFromWarehouseD_ID_ As Int64) As Boolean
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim Exist As Int64 = 0
        IsExist_WH_RequestFromWarehouseD_ID = False
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT COUNT(*) " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sqlQuery &= "AND (A.WH_RequestFromWarehouseD_ID = @WH_RequestFromWarehouseD_ID) " & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_RequestFromWarehouseD_ID", WH_RequestFromWarehouseD_ID_)
            End With
            Exist = 0
            ' Any count above 0 makes the result True.
            Exist = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0)
            If Exist > 0 Then
                IsExist_WH_RequestFromWarehouseD_ID = True
            Else
                IsExist_WH_RequestFromWarehouseD_ID = False
            End If
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "IsExist_WH_RequestFromWarehouseD_ID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "IsExist_WH_RequestFromWarehouseD_ID"
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
    End Function
    ''' <summary>
    ''' For a request line, lists the headers (RowID, FDate, DocNo) that issued against it, with the
    ''' quantity and unit name of each line. The INNER JOINs drop lines whose header, request line
    ''' or unit row is missing. Quantity is the entered value in the line's own unit, not the
    ''' converted one.
    ''' </summary>
    Public Function Select_By_WH_RequestFromWarehouseD_ID(ByVal WH_RequestFromWarehouseD_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim sqlQuery_First As String
            Dim sqlQuery As String
            Dim SqlQuery_Final As String
            sqlQuery_First = ""
            sqlQuery_First &= vbCrLf
            sqlQuery = ""
            sqlQuery &= "SELECT OPDH.RowID" & vbCrLf
            sqlQuery &= ",OPDH.FDate" & vbCrLf
            sqlQuery &= ",OPDH.DocNo" & vbCrLf
            sqlQuery &= ",A.Quantity" & vbCrLf
            sqlQuery &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "INNER JOIN WH_OutputDocH OPDH ON A.WH_OutputDocH_ID = OPDH.RowID" & vbCrLf
            sqlQuery &= "INNER JOIN WH_RequestFromWarehouseD RFWD ON A.WH_RequestFromWarehouseD_ID = RFWD.RowID" & vbCrLf
            sqlQuery &= "INNER JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            sqlQuery &= "WHERE (A.WH_RequestFromWarehouseD_ID = @WH_RequestFromWarehouseD_ID)" & vbCrLf
            sqlQuery &= vbCrLf
            SqlQuery_Final = ""
            SqlQuery_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The first query part holds only a blank line here, and Where_ is appended after
            ' WHERE (1=1) as in Select_All.
            SqlQuery_Final &= sqlQuery_First & vbCrLf
            SqlQuery_Final &= "SELECT * FROM " & vbCrLf
            SqlQuery_Final &= "(" & sqlQuery & ")Q" & vbCrLf
            SqlQuery_Final &= "WHERE (1=1) " & vbCrLf
            SqlQuery_Final &= Where_ & vbCrLf
            SqlQuery_Final &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = SqlQuery_Final
                .Parameters.AddWithValue("@WH_RequestFromWarehouseD_ID", WH_RequestFromWarehouseD_ID_)
            End With
            Da.SelectCommand = Command
            Da.Fill(DS)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_WH_RequestFromWarehouseD_ID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_WH_RequestFromWarehouseD_ID"
        Finally
            Command.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    ''' <summary>
    ''' Finds the current company's line whose AutoDocID matches and whose header has the given
    ''' output-doc type and IsAutomatic flag. If several rows match, ExecuteScalar returns the RowID
    ''' of one of them. If none matches or the query fails, the result is -1.
    ''' </summary>
    Public Function Get_RowID(ByVal WH_Fix_OutputDocHType_ID_ As Integer, ByVal AutoDocID_ As Int64, ByVal IsAutomatic_ As Boolean) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim sqlQuery As String
        Dim RetValue As Int64 = -1
        Try
            sqlQuery = ""
            sqlQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sqlQuery &= "SELECT A.RowID " & vbCrLf
            sqlQuery &= "FROM WH_OutputDocD A" & vbCrLf
            sqlQuery &= "INNER JOIN WH_OutputDocH ODH ON A.WH_OutputDocH_ID = ODH.RowID" & vbCrLf
            sqlQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sqlQuery &= "AND (ODH.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & vbCrLf
            sqlQuery &= "AND (A.AutoDocID = @AutoDocID)" & vbCrLf
            sqlQuery &= "AND (ISNULL(ODH.IsAutomatic,0) = @IsAutomatic)" & vbCrLf
            sqlQuery &= "" & vbCrLf
            Cn.Open()
            With Command
                .Connection = Cn
                .CommandTimeout = 2 * 1000
                .CommandType = CommandType.Text
                .CommandText = sqlQuery
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", WH_Fix_OutputDocHType_ID_)
                .Parameters.AddWithValue("@AutoDocID", AutoDocID_)
                ' Compared with ISNULL(ODH.IsAutomatic,0), so True matches a stored 1, and False
                ' matches 0 or NULL.
                .Parameters.AddWithValue("@IsAutomatic", IsAutomatic_)
            End With
            RetValue = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1)
            GoTo Err_Renamed
        Catch Exp As SqlClient.SqlException
            Err_.ErrDesc = Exp.Message
            Err_.ErrNumber = Err.Number & "/" & Exp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RowID"
        Catch Exp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RowID"
        Finally
            Command = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
Err_Renamed:
        Return RetValue
    End Function
#End Region
End Class
End Namespace
