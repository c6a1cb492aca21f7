' Stores and maintains the detail rows of a "before invoice" document in the PR_BeforeInvoiceD
' table, and keeps the totals on the owning PR_BeforeInvoiceH header in step with them. Insert_,
' Update_ and the delete methods write through the caller's Connection and Transaction. After
' every single row they change, they call Update_SummurizeInHeader, which recalculates the header
' sums, discounts, taxes, increases, decreases and payable amount. When a good is of the component
' type, child rows are generated for its components and linked to the parent row through
' PR_BeforeInvoiceD_ID. Those child rows are rebuilt on update and removed before their parent on
' delete. The Select and Get methods open their own connections from CnString.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General.Functions

Namespace Purchase
Public Class PR_BeforeInvoiceD
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so a recorded error names the class and the routine it came from.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD."

    ''' <summary>
    ''' Table that every builder-generated insert, update and delete command in this class targets.
    ''' </summary>
    Public Const TableName_ As String = "PR_BeforeInvoiceD"

    Public Const RowID As String = "RowID"

    ''' <summary>
    ''' Column names of PR_BeforeInvoiceD. They are used as the field lists of the builder commands
    ''' and as the keys when reading DataRows, so each must match the database column exactly.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_BeforeInvoiceH_ID As String = "PR_BeforeInvoiceH_ID"
    ''' <summary>
    ''' Self-reference to a parent detail row. It is NULL for a top-level row and holds the parent's
    ''' RowID for a generated component row.
    ''' </summary>
    Public Const PR_BeforeInvoiceD_ID As String = "PR_BeforeInvoiceD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
    Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    Public Const Quantity As String = "Quantity"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const PayableTot As String = "PayableTot"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Column holding the caller-supplied identifier that Insert_ uses to find the RowID of the row
    ''' it has just inserted.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Shared by every write method. Insert, update and delete commands run on this connection and
    ''' transaction, so the caller can commit or roll back the detail change and its header
    ''' recalculation together.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Must be set, together with Connection, before any write method is called. Select and Get
    ''' methods ignore it.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    ''' <summary>
    ''' Connection used only by the write methods and Update_SummurizeInHeader. The caller opens it
    ''' and owns it.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the connection and transaction the write methods need.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. That is enough for the Select and Get methods,
    ''' but a write then fails and returns False until both properties are set.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Inserts one detail row and, for a component-type good, one child row per component. It
    ''' returns True only if every insert and header recalculation succeeded. On failure it returns
    ''' False with the error recorded in Err_; rows already written stay in the caller's
    ''' transaction.
    ''' </summary>
    Public Function Insert_(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal PR_BeforeInvoiceD_ID_ As Object, ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                            , ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal _
                            , ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Starts as False, so any early Exit Function or caught exception reports failure.
        Insert_ = False
        Try
            ' Inserts the row the caller described. Passing -1 for PR_BeforeInvoiceD_ID_ makes it
            ' a top-level row.
            If Not Insert_2(PR_BeforeInvoiceH_ID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, _
                    PR_BeforeInvoiceD_ID_, PR_Fix_PercentOrPrice_ID_Discount_, PR_Fix_PercentOrPrice_ID_Tax_, _
                    DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_, Quantity_, UnitPrice_, RowDesc_, UniqueIdentifierValue_) Then
                Exit Function
            End If

            ' The insert command does not hand back the new identity. The row is found again by
            ' the UniqueIdentifierValue it was written with, so callers must pass a value no other
            ' row in the table uses.
            Dim RowID_ As Int64 = Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            Dim GoodComF As New CommodityManagement.CM_Good
            ' The good's type decides whether component rows are generated underneath this row.
            Dim CM_Fix_GoodType1_ID_ As Int64 = GoodComF.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)

            If CM_Fix_GoodType1_ID_ = CommodityManagement.CM_Fix_GoodType1.Ajza Then
                '----Insert Components
                Dim ComponentQuantity_F As Decimal
                Dim Component_CM_Good_ID_ As Int64
                Dim Component_CM_MeasureUnit_ID_ As Int64
                Dim Component_ComponentQuantity_ As Decimal

                Dim CM_GoodComponents_ As New CommodityManagement.CM_GoodComponents
                ' Loads the component list of the good. Each row supplies the component good, its
                ' unit and its quantity per one unit of the parent.
                Dim Dt_CM_GoodComponents As Data.DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")
                Dim UniqueIdentifierValue As String

                ' An empty component list leaves the parent row alone without children, and
                ' Insert_ still succeeds.
                For i = 0 To Dt_CM_GoodComponents.Rows.Count - 1
                    Component_CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)("CM_Good_ID_Component"), -1)
                    Component_CM_MeasureUnit_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)(CM_MeasureUnit_ID), -1)
                    Component_ComponentQuantity_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)("ComponentQuantity"), -1)
                    ' Each component row gets its own fresh identifier, because the column is
                    ' meant to single out one row.
                    UniqueIdentifierValue = Get_UniqueIdentifier().ToString

                    ' Component quantity scales with the parent. For example, 4 parent units with
                    ' a component quantity of 2.5 gives a child row quantity of 10.
                    ComponentQuantity_F = Quantity_ * Component_ComponentQuantity_
                    ' Child row linked to the parent through RowID_. The Decimal arguments given
                    ' as Nothing become 0, so the child carries no price, discount, tax or payable
                    ' amount. Passing -1 for the technical number stores NULL.
                    If Not Insert_2(PR_BeforeInvoiceH_ID_, Component_CM_Good_ID_, -1, Component_CM_MeasureUnit_ID_, _
                          RowID_, _
                          PR_Fix_PercentOrPrice.Amount, PR_Fix_PercentOrPrice.Amount, Nothing, Nothing, Nothing, Nothing, _
                          ComponentQuantity_F, Nothing, "", UniqueIdentifierValue) Then
                        Exit Function
                    End If
                Next
            End If

            ' Reached only when the parent and every component row were inserted.
            Insert_ = True
        Catch ex As SqlClient.SqlException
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
    ''' Writes exactly one row and then recalculates its header. Insert_ calls it for the parent row
    ''' and for each component row.
    ''' </summary>
    Private Function Insert_2(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal PR_BeforeInvoiceD_ID_ As Object, ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                            , ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal _
                            , ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Cleared first, so any exception or failed header update leaves the result False.
        Insert_2 = False
        Dim cmd As New SqlClient.SqlCommand
        Try
            ' A value of -1 from the caller means "no technical number" and is stored as NULL.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = System.DBNull.Value
            End If

            ' A value of -1 means the row has no parent, which is what marks it as top-level in
            ' the header summary and in Select_All.
            If PR_BeforeInvoiceD_ID_ = -1 Then
                PR_BeforeInvoiceD_ID_ = System.DBNull.Value
            End If

            Dim GoodTotal_ As Decimal

            ' TotalPrice is always Quantity times UnitPrice. For example, 3 units at 100 gives
            ' 300.
            GoodTotal_ = Quantity_ * UnitPrice_
            Dim PayableTot_ As Decimal
            ' Line tax is added and line discount subtracted. Continuing the example, a tax of 27
            ' and a discount of 10 give 300 + 27 - 10 = 317.
            PayableTot_ = (GoodTotal_ + TaxTot_) - DiscountTot_

            ' Rows are stamped with the company that is currently selected in the shared
            ' CurrentCompanyInfo_.
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID

            ' Field names and values are paired by position. Adding or moving a column in one
            ' array requires the same change at the same index in the other.
            Dim Fields_F() As Object = {GN_Company_ID, PR_BeforeInvoiceH_ID, PR_BeforeInvoiceD_ID, CM_Good_ID, CM_GoodTechnicalNoH_ID, CM_MeasureUnit_ID, PR_Fix_PercentOrPrice_ID_Discount, PR_Fix_PercentOrPrice_ID_Tax _
                           , DiscountPercent, DiscountTot, TaxPercent, TaxTot _
                           , Quantity, UnitPrice, _
                           TotalPrice, PayableTot, RowDesc, _
                           UniqueIdentifierValue}
            Dim Values_F() As Object = {GN_Company_ID_, PR_BeforeInvoiceH_ID_, PR_BeforeInvoiceD_ID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, PR_Fix_PercentOrPrice_ID_Discount_, PR_Fix_PercentOrPrice_ID_Tax_ _
                           , DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_ _
                           , Quantity_, UnitPrice_, _
                           GoodTotal_, PayableTot_, RowDesc_, _
                           UniqueIdentifierValue_}

            ' The builder supplies the INSERT text and its parameters. Only connection,
            ' transaction and timeout are attached here.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_F, Values_F)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout in seconds, kept generous because the header recalculation runs in the
                ' same transaction.
                .CommandTimeout = 300
            End With
            cmd.ExecuteNonQuery()

            ' Header totals are refreshed after every single inserted row. A component-type good
            ' therefore triggers one recalculation for the parent plus one per component.
            If Not Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) Then
                Exit Function
            End If

            Insert_2 = True
        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Disposes the builder-created command whether the insert succeeded or not.
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Replaces a detail row's values and regenerates its component rows from the good's current
    ''' component list and the new quantity. The header link, parent link and company of the row are
    ''' left unchanged.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal Quantity_ As Decimal, ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String) As Boolean
        Update_ = False
        Try
            ' Old component rows are deleted first, so a change of good or quantity never leaves
            ' stale children behind.
            If Not Delete_2(RowID_) Then
                Exit Function
            End If

            ' Updates the row itself. This also recalculates the header.
            If Not Update_2(RowID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, _
                            Quantity_, PR_Fix_PercentOrPrice_ID_Discount_, PR_Fix_PercentOrPrice_ID_Tax_, _
                            DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_, UnitPrice_, RowDesc_) Then
                Exit Function
            End If

            Dim GoodComF As New CommodityManagement.CM_Good
            Dim CM_Fix_GoodType1_ID_ As Int64 = GoodComF.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)

            ' Uses the good passed in, not the one stored before, to decide whether new components
            ' are needed.
            If CM_Fix_GoodType1_ID_ = CommodityManagement.CM_Fix_GoodType1.Ajza Then
                '----Insert Components
                Dim ComponentQuantity_F As Decimal
                Dim Component_CM_Good_ID_ As Int64
                Dim Component_CM_MeasureUnit_ID_ As Int64
                Dim Component_ComponentQuantity_ As Decimal

                ' Becomes the parent link of every regenerated component row.
                Dim RowID_F As Int64 = RowID_
                ' The header is looked up from the row, because Update_ receives no header ID.
                Dim PR_BeforeInvoiceH_ID_ As Int64 = Get_PR_BeforeInvoiceH_ID(RowID_)

                Dim CM_GoodComponents_ As New CommodityManagement.CM_GoodComponents
                Dim Dt_CM_GoodComponents As Data.DataTable = CM_GoodComponents_.Select_All(CM_Good_ID_, "")
                Dim UniqueIdentifierValue As String

                For i = 0 To Dt_CM_GoodComponents.Rows.Count - 1
                    Component_CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)("CM_Good_ID_Component"), -1)
                    Component_CM_MeasureUnit_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)(CM_MeasureUnit_ID), -1)
                    Component_ComponentQuantity_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_CM_GoodComponents.Rows(i)("ComponentQuantity"), -1)
                    UniqueIdentifierValue = Get_UniqueIdentifier().ToString

                    ' Same scaling as on insert, using the updated parent quantity.
                    ComponentQuantity_F = Quantity_ * Component_ComponentQuantity_
                    ' Inserts the regenerated child with zero price and totals, as Insert_ does.
                    If Not Insert_2(PR_BeforeInvoiceH_ID_, Component_CM_Good_ID_, -1, Component_CM_MeasureUnit_ID_, _
                          RowID_F, _
                          PR_Fix_PercentOrPrice.Amount, PR_Fix_PercentOrPrice.Amount, Nothing, Nothing, Nothing, Nothing, _
                          ComponentQuantity_F, Nothing, "", UniqueIdentifierValue) Then
                        Exit Function
                    End If
                Next
            End If

            ' True only after the delete, the update and every component insert have succeeded.
            Update_ = True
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
    End Function

    ''' <summary>
    ''' Overwrites the editable columns of one row, matched by RowID, and then recalculates its
    ''' header.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal Quantity_ As Decimal, ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String) As Boolean
        Update_2 = False
        Dim cmd As New SqlClient.SqlCommand
        Try
            ' A value of -1 clears the technical number to NULL, as on insert.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = System.DBNull.Value
            End If

            Dim GoodTotal_ As Decimal
            ' Derived totals are recomputed from the new quantity and price, never taken from the
            ' caller.
            GoodTotal_ = Quantity_ * UnitPrice_

            Dim PayableTot_ As Decimal
            ' Payable amount of the line is the total plus tax minus discount, the same rule
            ' Insert_2 applies.
            PayableTot_ = (GoodTotal_ + TaxTot_) - DiscountTot_

            ' Must stay index-aligned with Values_F below. The header, parent link, company and
            ' unique identifier are deliberately absent, so an update never moves a row.
            Dim Fields_F() As Object = {CM_Good_ID, CM_GoodTechnicalNoH_ID, CM_MeasureUnit_ID, PR_Fix_PercentOrPrice_ID_Discount, PR_Fix_PercentOrPrice_ID_Tax _
                           , DiscountPercent, DiscountTot, TaxPercent, TaxTot _
                           , Quantity, UnitPrice _
                           , TotalPrice, PayableTot, RowDesc}

            Dim Values_F() As Object = {CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, PR_Fix_PercentOrPrice_ID_Discount_, PR_Fix_PercentOrPrice_ID_Tax_ _
                           , DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_ _
                           , Quantity_, UnitPrice_ _
                           , GoodTotal_, PayableTot_, RowDesc_}

            ' The WHERE condition is given as text with a placeholder, so @RowID has to be added
            ' as a parameter below.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_F, Values_F, "(RowID = @RowID)")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            cmd.ExecuteNonQuery()

            ' Looks up the header of the updated row, because Update_2 receives only the row's
            ' RowID.
            Dim PR_BeforeInvoiceH_ID_ As Int64 = Get_PR_BeforeInvoiceH_ID(RowID_)
            If Not Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) Then
                Exit Function
            End If

            Update_2 = True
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
    End Function

    ''' <summary>
    ''' Recomputes every summary column of one header from its detail rows and its increase and
    ''' decrease rows, in a single batch on the caller's transaction. It returns False and records
    ''' Err_ on failure.
    ''' </summary>
    Public Function Update_SummurizeInHeader(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Boolean
        Update_SummurizeInHeader = False
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String = ""

            ' All sums start at 0, so a header without detail rows ends with zero sums and a zero
            ' count.
            SqlStr += "DECLARE @CountDetail AS INT = 0" & vbCrLf
            SqlStr += "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @SumDiscountItemTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @SumTaxItemTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @PayableTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @DiscountTot AS MONEY = 0" & vbCrLf
            SqlStr += "DECLARE @TaxTot AS MONEY = 0" & vbCrLf

            ' Header discount/tax mode and percentages. They stay NULL when the header row does
            ' not exist; the mode checks then fail, and the final UPDATE changes nothing.
            SqlStr += "DECLARE @PR_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" & vbCrLf
            SqlStr += "DECLARE @PR_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" & vbCrLf
            SqlStr += "DECLARE @DiscountPercent_H AS FLOAT" & vbCrLf
            SqlStr += "DECLARE @TaxPercent_H AS FLOAT" & vbCrLf
            SqlStr += "" & vbCrLf
            ' Only top-level rows are summed and counted. Component rows, which carry zero
            ' amounts, are excluded by the PR_BeforeInvoiceD_ID IS NULL filter.
            SqlStr += "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" & vbCrLf
            SqlStr += ",@SumDiscountItemTot = ISNULL(SUM(A.DiscountTot),0)" & vbCrLf
            SqlStr += ",@SumTaxItemTot = ISNULL(SUM(A.TaxTot),0)" & vbCrLf
            SqlStr += ",@CountDetail = COUNT(*)" & vbCrLf
            SqlStr += "FROM dbo.PR_BeforeInvoiceD A" & vbCrLf
            SqlStr += "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "AND (A.PR_BeforeInvoiceD_ID IS NULL)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' A missing discount or tax mode on the header defaults to 2, which leaves the stored
            ' header amount as it is.
            SqlStr += "SELECT @PR_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A.PR_Fix_PercentOrPrice_ID_Discount,2)" & vbCrLf
            SqlStr += ",@PR_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A.PR_Fix_PercentOrPrice_ID_Tax,2)" & vbCrLf
            SqlStr += ",@DiscountPercent_H = ISNULL(A.DiscountPercent,0)" & vbCrLf
            SqlStr += ",@TaxPercent_H = ISNULL(A.TaxPercent,0)" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceH A" & vbCrLf
            SqlStr += "WHERE (A.RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' In discount mode 1 the header DiscountTot is rebuilt as DiscountPercent of the item
            ' total. For example, 10 percent of 1000 gives 100. An item total of 0 or less sets it
            ' to 0.
            SqlStr += "IF @PR_Fix_PercentOrPrice_ID_Discount_H = 1" & vbCrLf
            SqlStr += "BEGIN" & vbCrLf
            SqlStr += vbTab & "IF @SumItemTot > 0" & vbCrLf
            SqlStr += vbTab & "BEGIN" & vbCrLf
            SqlStr += vbTab & vbTab & "UPDATE PR_BeforeInvoiceH" & vbCrLf
            SqlStr += vbTab & vbTab & "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" & vbCrLf
            SqlStr += vbTab & vbTab & "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += vbTab & "END" & vbCrLf
            SqlStr += vbTab & "ELSE" & vbCrLf
            SqlStr += vbTab & "BEGIN" & vbCrLf
            SqlStr += vbTab & vbTab & "UPDATE PR_BeforeInvoiceH" & vbCrLf
            SqlStr += vbTab & vbTab & "SET DiscountTot = 0" & vbCrLf
            SqlStr += vbTab & vbTab & "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += vbTab & "END" & vbCrLf
            SqlStr += "END" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Tax follows the same rule: in mode 1 TaxTot becomes TaxPercent of the item total,
            ' and it is 0 when that total is not positive.
            SqlStr += "IF @PR_Fix_PercentOrPrice_ID_Tax_H = 1" & vbCrLf
            SqlStr += "BEGIN" & vbCrLf
            SqlStr += vbTab & "IF @SumItemTot > 0" & vbCrLf
            SqlStr += vbTab & "BEGIN" & vbCrLf
            SqlStr += vbTab & vbTab & "UPDATE PR_BeforeInvoiceH" & vbCrLf
            SqlStr += vbTab & vbTab & "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" & vbCrLf
            SqlStr += vbTab & vbTab & "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += vbTab & "END" & vbCrLf
            SqlStr += vbTab & "ELSE" & vbCrLf
            SqlStr += vbTab & "BEGIN" & vbCrLf
            SqlStr += vbTab & vbTab & "UPDATE PR_BeforeInvoiceH" & vbCrLf
            SqlStr += vbTab & vbTab & "SET TaxTot = 0" & vbCrLf
            SqlStr += vbTab & vbTab & "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += vbTab & "END" & vbCrLf
            SqlStr += "END" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Reads the header amounts back after the conditional updates, so the result holds
            ' either the recalculated value or the stored one.
            SqlStr += "SELECT @DiscountTot = A.DiscountTot" & vbCrLf
            SqlStr += ",@TaxTot = A.TaxTot" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceH A" & vbCrLf
            SqlStr += "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Increase rows with mode 1 are rescaled to their percentage of the new item total.
            ' Other increase rows keep their stored amounts.
            SqlStr += "UPDATE PR_BeforeInvoiceIncrease" & vbCrLf
            SqlStr += "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" & vbCrLf
            SqlStr += "WHERE (PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Decrease rows with mode 1 are rescaled the same way.
            SqlStr += "UPDATE PR_BeforeInvoiceDecrease" & vbCrLf
            SqlStr += "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" & vbCrLf
            SqlStr += "WHERE (PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Increases and decreases are summed only after the rescaling above, so the totals
            ' reflect the current item total.
            SqlStr += "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceIncrease A" & vbCrLf
            SqlStr += "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "" & vbCrLf

            SqlStr += "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceDecrease A" & vbCrLf
            SqlStr += "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "" & vbCrLf

            ' Example: items 1000, line tax 90, increases 50 and header tax 0 make 1140. Line
            ' discounts 50, decreases 20 and header discount 100 make 170. The payable amount is
            ' 970.
            SqlStr += "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot) - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" & vbCrLf
            SqlStr += "" & vbCrLf
            SqlStr += "UPDATE dbo.PR_BeforeInvoiceH" & vbCrLf
            SqlStr += "SET SumItemTot = @SumItemTot" & vbCrLf
            SqlStr += ",SumDiscountItemTot = @SumDiscountItemTot" & vbCrLf
            SqlStr += ",SumTaxItemTot = @SumTaxItemTot" & vbCrLf
            SqlStr += ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" & vbCrLf
            SqlStr += ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" & vbCrLf
            SqlStr += ",PayableTot = @PayableTot" & vbCrLf
            ' CountDetail counts only top-level rows, unlike Get_Count_RowID, which counts
            ' component rows as well.
            SqlStr += ",CountDetail = @CountDetail" & vbCrLf
            SqlStr += "WHERE (RowID = @PR_BeforeInvoiceH_ID)" & vbCrLf

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .CommandText = SqlStr
                ' The single parameter is reused by every statement in the batch.
                .Parameters.AddWithValue("@PR_BeforeInvoiceH_ID", PR_BeforeInvoiceH_ID_)
            End With
            cmd.ExecuteNonQuery()

            Update_SummurizeInHeader = True
        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Deletes one detail row together with all of its component rows, children first. The header
    ''' is recalculated after each removed row.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Delete_ = False
        Try
            ' Children are deleted before the parent, so no row is left pointing at a deleted
            ' parent.
            If Not Delete_2(RowID_) Then
                Exit Function
            End If

            If Not Delete_3(RowID_) Then
                Exit Function
            End If

            Delete_ = True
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
    End Function

    ''' <summary>
    ''' Deletes every row whose parent link equals the given ID, that is, the generated component
    ''' rows of one detail row. It succeeds trivially when there are none.
    ''' </summary>
    Private Function Delete_2(ByVal PR_BeforeInvoiceD_ID_ As Int64) As Boolean
        Delete_2 = False
        Try
            Dim RowID_ As Int64
            ' Reads the children on a separate connection from CnString, not on Transaction_.
            Dim Dt As Data.DataTable = Select_All_2(PR_BeforeInvoiceD_ID_, "")
            For i = 0 To Dt.Rows.Count - 1
                ' A RowID that cannot be read becomes -1, which matches no row.
                RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)(RowID), -1)
                If Not Delete_3(RowID_) Then
                    Exit Function
                End If
            Next
            Delete_2 = True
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
    End Function

    ''' <summary>
    ''' Deletes one row by RowID and then recalculates the header it belonged to.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Int64) As Boolean
        Delete_3 = False
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim Fields_F() As Object = {RowID}
            Dim Values_F() As Object = {RowID_}
            Dim PR_BeforeInvoiceH_ID_ As Int64

            ' The builder produces a DELETE whose condition is RowID equal to the given value.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_F, Values_F)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete runs. Afterwards the row is gone, and
            ' the lookup would return -1.
            PR_BeforeInvoiceH_ID_ = Get_PR_BeforeInvoiceH_ID(RowID_)
            cmd.ExecuteNonQuery()

            ' Keeps the header totals in step with the removed row.
            If Not Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) Then
                Exit Function
            End If

            Delete_3 = True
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
    End Function

    ''' <summary>
    ''' Deletes every top-level row of a header, and through Delete_ their component rows too. Rows
    ''' deleted before a failure stay deleted within the caller's transaction.
    ''' </summary>
    Public Function Delete_4(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Boolean
        Delete_4 = False
        Try
            Dim RowID_ As Int64
            ' Select_All returns only top-level rows. Component rows are reached through Delete_,
            ' not through this list.
            Dim Dt As Data.DataTable = Select_All(PR_BeforeInvoiceH_ID_, "")
            For i = 0 To Dt.Rows.Count - 1
                RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(i)(RowID), -1)
                If Not Delete_(RowID_) Then
                    Exit Function
                End If
            Next
            Delete_4 = True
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
    End Function

    ''' <summary>
    ''' Returns the bare table row with the given RowID, or an empty table. Unlike the write
    ''' methods, it rethrows errors after recording them in Err_.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As Data.DataTable
        Dim Ds As New Data.DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        ' Reads run on their own connection built from CnString, outside Transaction_, and the
        ' connection is closed in Finally.
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Cn.Open()
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = cmd
            Da.Fill(Ds)
        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            ' Rethrows after logging, so the Return below is reached only when Fill succeeded.
            Throw
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Finally
            cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try
        ' Tables(0) is the result set of the single SELECT.
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the top-level rows of a header with display columns added: good name, unit name,
    ''' technical number, barcode under the company's default coding system, and Count_DocD, the
    ''' number of child component rows.
    ''' </summary>
    Public Function Select_All(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal Where_ As String) As Data.DataTable
        Dim Ds As New Data.DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try

            Dim SqlStr_P As String = ""
            Dim SqlStr As String = ""
            Dim SqlStr_S As String = ""

            SqlStr_P = ""
            ' Finds the default coding system of the current company. If there is none, the
            ' variable stays NULL and the barcode join matches nothing, giving a NULL Barcode.
            SqlStr_P += "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            SqlStr_P += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            SqlStr_P += "FROM CM_CodingSystems CS" & vbCrLf
            SqlStr_P += "WHERE (CS.IsDefault = 1)" & vbCrLf
            SqlStr_P += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_P += "" & vbCrLf

            SqlStr = ""
            SqlStr += "SELECT A.*" & vbCrLf
            SqlStr += ",GC.Barcode" & vbCrLf
            SqlStr += ",G.RowName AS CM_Good_ID_N" & vbCrLf
            SqlStr += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            SqlStr += ",GTNH.TechnicalNo" & vbCrLf
            SqlStr += ",(SELECT COUNT(*) FROM PR_BeforeInvoiceD DD WHERE (DD.PR_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceD A " & vbCrLf
            SqlStr += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            ' The barcode is taken only from codes of the default coding system chosen above.
            SqlStr += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            SqlStr += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            SqlStr += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            SqlStr += "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            ' Excludes component rows, leaving only rows entered directly on the document.
            SqlStr += "AND (A.PR_BeforeInvoiceD_ID IS NULL)" & vbCrLf
            SqlStr += "" & vbCrLf

            SqlStr_S = ""
            ' Reads without waiting on locks held by other transactions, at the cost of possibly
            ' seeing uncommitted rows.
            SqlStr_S += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr_S += SqlStr_P & vbCrLf
            ' The query is wrapped as derived table Q, so the caller's filter can refer to the
            ' computed columns as well.
            SqlStr_S += "SELECT * FROM " & vbCrLf
            SqlStr_S += "(" & SqlStr & ")Q" & vbCrLf
            SqlStr_S += "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw SQL after "WHERE (1=1)". It must be empty or begin with
            ' AND and use column names of Q.
            SqlStr_S += Where_ & vbCrLf
            SqlStr_S += "" & vbCrLf

            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_S
                ' The header ID and the company are both passed as parameters. Only Where_ is
                ' concatenated.
                .Parameters.AddWithValue("@PR_BeforeInvoiceH_ID", PR_BeforeInvoiceH_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException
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
            cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try
        ' The DECLARE and variable-assigning SELECT produce no result set, so Tables(0) is the
        ' final query.
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Same shape as Select_All, but it returns the child rows whose parent link equals the given
    ''' detail RowID. Delete_2 uses it to find components.
    ''' </summary>
    Public Function Select_All_2(ByVal PR_BeforeInvoiceD_ID_ As Int64, ByVal Where_ As String) As Data.DataTable
        Dim Ds As New Data.DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try

            Dim SqlStr_P As String = ""
            Dim SqlStr As String = ""
            Dim SqlStr_S As String = ""

            SqlStr_P = ""
            SqlStr_P += "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            SqlStr_P += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            SqlStr_P += "FROM CM_CodingSystems CS" & vbCrLf
            SqlStr_P += "WHERE (CS.IsDefault = 1)" & vbCrLf
            SqlStr_P += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_P += "" & vbCrLf

            SqlStr = ""
            SqlStr += "SELECT A.*" & vbCrLf
            SqlStr += ",GC.Barcode" & vbCrLf
            SqlStr += ",G.RowName AS CM_Good_ID_N" & vbCrLf
            SqlStr += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            SqlStr += ",GTNH.TechnicalNo" & vbCrLf
            SqlStr += ",(SELECT COUNT(*) FROM PR_BeforeInvoiceD DD WHERE (DD.PR_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceD A " & vbCrLf
            SqlStr += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            SqlStr += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            SqlStr += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            SqlStr += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' Filters on the parent link instead of the header, with no top-level restriction.
            SqlStr += "WHERE (A.PR_BeforeInvoiceD_ID = @PR_BeforeInvoiceD_ID)" & vbCrLf
            SqlStr += "" & vbCrLf

            SqlStr_S = ""
            SqlStr_S += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr_S += SqlStr_P & vbCrLf
            SqlStr_S += "SELECT * FROM " & vbCrLf
            SqlStr_S += "(" & SqlStr & ")Q" & vbCrLf
            SqlStr_S += "WHERE (1=1) " & vbCrLf
            SqlStr_S += Where_ & vbCrLf
            SqlStr_S += "" & vbCrLf

            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_S
                ' The company parameter is still needed, because the default-coding-system prelude
                ' uses it.
                .Parameters.AddWithValue("@PR_BeforeInvoiceD_ID", PR_BeforeInvoiceD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException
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
            cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the header ID of a detail row, or -1 when the row does not exist or the query fails.
    ''' Errors are only recorded, never thrown.
    ''' </summary>
    Public Function Get_PR_BeforeInvoiceH_ID(ByVal RowID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand

        Dim RetVal As Int64 = -1
        Try

            Dim SqlStr As String = ""
            SqlStr = ""
            ' Runs on its own connection rather than Transaction_. READ UNCOMMITTED lets it read a
            ' row the caller's open transaction has just written without blocking on that
            ' transaction's locks.
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr += "SELECT PR_BeforeInvoiceH_ID " & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceD A" & vbCrLf
            SqlStr += "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr += "" & vbCrLf


            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' A missing row yields no scalar, and the -1 fallback is returned.
            RetVal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
        Finally
            ' The connection is closed whether or not the lookup succeeded. On failure RetVal
            ' keeps its initial -1.
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' Returned after Finally, so callers must treat -1 as "not found or failed".
        Get_PR_BeforeInvoiceH_ID = RetVal
    End Function

    ''' <summary>
    ''' Returns the good of a detail row, or -1 when the row is missing or the query fails. It
    ''' follows the same pattern as Get_PR_BeforeInvoiceH_ID.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand

        Dim RetVal As Int64 = -1
        Try

            Dim SqlStr As String = ""
            SqlStr = ""
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr += "SELECT CM_Good_ID " & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceD A" & vbCrLf
            SqlStr += "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr += "" & vbCrLf


            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' Falls back to -1 when the scalar is empty or cannot be read as a number.
            RetVal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Get_CM_Good_ID = RetVal
    End Function

    ''' <summary>
    ''' Counts every detail row of a header, component rows included, so it can exceed the header's
    ''' CountDetail.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Int64
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand

        Dim RetVal As Int64 = -1
        Try

            Dim SqlStr As String = ""
            SqlStr = ""
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' COUNT always returns a value, so an existing header with no rows yields 0. -1 means
            ' the query itself failed.
            SqlStr += "SELECT COUNT(A.RowID) " & vbCrLf
            SqlStr += "FROM PR_BeforeInvoiceD A" & vbCrLf
            SqlStr += "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlStr += "" & vbCrLf


            Cn.Open()
            With cmd
                .Connection = Cn
                ' No CommandTimeout is set, so the SqlCommand default applies rather than the 2000
                ' used elsewhere.
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@PR_BeforeInvoiceH_ID", PR_BeforeInvoiceH_ID_)
            End With
            ' Uses the same -1 fallback as the other Get methods.
            RetVal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Get_Count_RowID = RetVal
    End Function

End Class
End Namespace
