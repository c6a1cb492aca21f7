' Stores and maintains the detail lines of a purchase order-to-buy, where each line belongs to a
' header row in PR_OrderToBuyH and may itself be the parent of component lines. Component lines
' are created automatically when a line's good has type code 2 in CM_Good: the good's components
' are read from CM_GoodComponents and written as child lines whose PR_OrderToBuyD_ID points back
' at the parent line. Every insert, update and delete ends by recomputing the header's SumItemTot
' and CountDetail from its top-level lines only. Write commands run on the Connection and
' Transaction the caller hands in, while every read opens its own connection from CnString. No
' method rethrows: each failure is written into Err_ and the method returns False, -1 or whatever
' table it managed to fill.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.General

Namespace Purchase
''' <summary>
''' Data access for the PR_OrderToBuyD table. Public entry points such as Insert_, Update_, Delete_
''' and Delete_4 build on private helpers (Insert_2, Update_2, Delete_2, Delete_3) so that component
''' lines and header totals are kept in step with each change.
''' </summary>
Public Class PR_OrderToBuyD

#Region "فیلد ها و متغیر های کلاس"

    '*******************************************
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_OrderToBuyD."
    '*******************************************

    ' ----- نام جدول
    Public Const TableName_ = "PR_OrderToBuyD"

    ' ----- فهرست نام فیلدهای جدول
    Public Const RowID = "RowID"
    ''' <summary>
    ''' Column names of PR_OrderToBuyD, used in the name arrays passed to SQL_Builder and in the
    ''' hand-written SQL below; the name array and the value array must list them in the same order.
    ''' </summary>
    Public Const GN_Company_ID = "GN_Company_ID"
    Public Const PR_OrderToBuyH_ID = "PR_OrderToBuyH_ID"
    ''' <summary>
    ''' Self-reference to the parent line: NULL for a line entered directly under the header, and
    ''' the parent's RowID for a component line made from CM_GoodComponents.
    ''' </summary>
    Public Const PR_OrderToBuyD_ID = "PR_OrderToBuyD_ID"
    Public Const CM_Good_ID = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID = "CM_MeasureUnit_ID"
    Public Const Quantity = "Quantity"
    Public Const UnitPrice = "UnitPrice"
    Public Const TotalPrice = "TotalPrice"
    Public Const RowDesc = "RowDesc"
    ''' <summary>
    ''' Caller-supplied unique text stored with the row, so Insert_ can find the RowID of the line
    ''' it has just inserted.
    ''' </summary>
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

#End Region

#Region "ترنزکشن و کانکشن"

    ''' <summary>
    ''' Shared by every write command and by Update_SummurizeInHeader; the read methods ignore it
    ''' and open separate connections.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property
    ' ---
    Private Connection_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Must be set, either here or through the two-argument constructor, before any insert, update
    ''' or delete, because those commands get no connection of their own.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property

#End Region

#Region "توابع و  متدهای کلاس"

    ' **************************************************
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        ' ----------
        Transaction_ = _Transaction
        ' The parameterless constructor leaves both fields as Nothing, which is enough only for
        ' the read methods.
        Connection_ = _Connection
        ' ----------
    End Sub
    ' ***************************************************
    Public Sub New()
    End Sub
    ' **************************************************
    Public Function Insert_(ByVal PR_OrderToBuyH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal PR_OrderToBuyD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' -----
        Try
            '-----------------------------------------------------
            If Insert_2(PR_OrderToBuyH_ID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, PR_OrderToBuyD_ID_, Quantity_, UnitPrice_, RowDesc_, UniqueIdentifierValue_) = False Then Exit Try
            '-----------------------------------------------------
            Dim PR_OrderToBuyD_ID As Int64 = Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)
            '--------------------------------------------
            Dim CM_Good_ = New CommodityManagement.CM_Good
            ' Insert_ first writes the line through Insert_2 and recovers its RowID by its unique
            ' identifier. It then asks CM_Good for the good's type, and only type 2 gets expanded
            ' into component lines, all stored under the same header and pointing at the new line.
            Dim CM_Fix_GoodType1_ID As Int64 = CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)
            ' 2 : فرم
            If CM_Fix_GoodType1_ID = 2 Then
                ' Reads the good's component list; an empty list adds no child lines and Insert_
                ' still succeeds.
                Dim CM_GoodComponents = New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
                Dim dt As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                For i = 0 To dt.Rows.Count - 1
                    ' A missing column value falls back to -1 through Validating.GetNumericValue.
                    Dim CM_Good_ID_Component As Int64 = Validating.GetNumericValue(dt.Rows(i)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID As Int64 = Validating.GetNumericValue(dt.Rows(i)("CM_MeasureUnit_ID"), -1)
                    Dim ComponentQuantity As Decimal = Validating.GetNumericValue(dt.Rows(i)("ComponentQuantity"), -1)
                    '-----------
                    Dim UniqueIdentifierValue As String = Functions.Get_UniqueIdentifier.ToString
                    ' Child quantity scales with the parent, e.g. ordering 3 of a good whose
                    ' component quantity is 2.5 gives a child line of 7.5; children get unit price
                    ' 0, no technical number (-1 becomes NULL in Insert_2) and a fresh unique
                    ' identifier each.
                    Dim Quantity As Decimal = Quantity_ * ComponentQuantity
                    '-----------
                    If Insert_2(PR_OrderToBuyH_ID_, CM_Good_ID_Component, -1, CM_MeasureUnit_ID, PR_OrderToBuyD_ID, Quantity, 0, "", UniqueIdentifierValue) = False Then Exit Try
                Next
            End If
            ' -------------

            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            ' Errors are not rethrown: the message, number and routine name go into the shared
            ' Err_ record and ResultBln stays False; an Exit Try on a failed step leads to the
            ' same False without touching Err_ here.
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
        End Try
        ' True only when the main line and every component line were inserted; rows already
        ' written before a failure stay unless the caller rolls back Transaction_.
        Return ResultBln
    End Function
    ' ***************************************************
    Private Function Insert_2(ByVal PR_OrderToBuyH_ID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal PR_OrderToBuyD_ID_ As Object, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' Insert_2 writes one row and then refreshes the header totals, both on the caller's
        ' connection and transaction.
        Dim Command_ As New SqlClient.SqlCommand
        ' -----
        Try
            ' -1 is the caller's marker for "no value" on the two nullable foreign keys and is
            ' turned into DBNull so the column is stored as NULL; a PR_OrderToBuyD_ID of NULL
            ' marks a top-level line.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            If PR_OrderToBuyD_ID_ = -1 Then PR_OrderToBuyD_ID_ = DBNull.Value
            '------
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            ' Lines are always stamped with the company currently selected in CurrentCompanyInfo_,
            ' not one passed in by the caller.
            Dim GN_Company_ID_ As Int32 = CurrentCompanyInfo_.RowID
            ' ------------------------------------------------
            Dim FieldsName_() As Object = { _
                                          GN_Company_ID, _
                                          PR_OrderToBuyH_ID, _
                                          PR_OrderToBuyD_ID, _
                                          CM_Good_ID, _
                                          CM_GoodTechnicalNoH_ID, _
                                          CM_MeasureUnit_ID, _
                                          Quantity, _
                                          UnitPrice, _
                                          TotalPrice, _
                                          RowDesc, _
                                          UniqueIdentifierValue _
                                         }
            ' ------------------------------------------------
            Dim FieldsValue_() As Object = { _
                                           GN_Company_ID_, _
                                           PR_OrderToBuyH_ID_, _
                                           PR_OrderToBuyD_ID_, _
                                           CM_Good_ID_, _
                                           CM_GoodTechnicalNoH_ID_, _
                                           CM_MeasureUnit_ID_, _
                                           Quantity_, _
                                           UnitPrice_, _
                                           TotalPrice_, _
                                           RowDesc_, _
                                           UniqueIdentifierValue_ _
                                          }
            ' ----
            Command_ = SQL_Builder.Build_Insert_Command(TableName_, FieldsName_, FieldsValue_)
            ' The command from SQL_Builder is attached to the caller's connection and transaction
            ' so the insert joins the same unit of work as the header summary update that follows.
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' Refreshing the header after every single insert keeps SumItemTot and CountDetail
            ' current; component rows do not change them, since the summary only counts rows whose
            ' PR_OrderToBuyD_ID is NULL.
            Command_.ExecuteNonQuery()
            '--------------------------------------------
            If Update_SummurizeInHeader(PR_OrderToBuyH_ID_) = False Then Exit Try
            '-----------------------------------------------------------------------

            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Disposed in Finally so the command is released on success, on an early Exit Try and
            ' on an exception alike.
            Command_.Dispose()
        End Try
        Return ResultBln
    End Function
    ' ---------------------------------------------------
    ' --- ویرایش سطر انتخابی
    Public Function Update_(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' -----
        Try
            ' -------------------------------------------------- Delete
            If Delete_2(RowID_) = False Then Exit Try
            ' --------------------------------------------------
            If Update_2(RowID_, CM_Good_ID_, CM_GoodTechnicalNoH_ID_, CM_MeasureUnit_ID_, Quantity_, UnitPrice_, RowDesc_) = False Then Exit Try
            '--------------------------------------------
            Dim CM_Good_ = New CommodityManagement.CM_Good
            ' Update_ first deletes the line's existing component rows (Delete_2 removes only the
            ' children, not the line itself), then rewrites the line through Update_2, and if the
            ' new good has type 2 rebuilds the component rows from CM_GoodComponents; so changing
            ' good or quantity always replaces the children rather than editing them.
            Dim CM_Fix_GoodType1_ID As Int64 = CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)
            ' 2 : فرم
            If CM_Fix_GoodType1_ID = 2 Then
                '----
                Dim PR_OrderToBuyD_ID As Int64 = RowID_
                ' Update_ is not given the header, so it is read from the row itself; it stays -1
                ' if the row cannot be read.
                Dim PR_OrderToBuyH_ID As Int64 = -1
                ' ------------
                Dim dt As DataTable = Me.Select_By_RowID(RowID_)
                If dt.Rows.Count > 0 Then
                    ' Select_By_RowID reads on its own connection, not on Transaction_.
                    PR_OrderToBuyH_ID = Validating.GetNumericValue(dt.Rows(0)(PR_OrderToBuyD.PR_OrderToBuyH_ID), -1)
                End If
                ' ------------
                Dim CM_GoodComponents = New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
                '---------
                Dim dt2 As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                ' Same expansion as in Insert_, with the edited line's RowID as the parent of
                ' every new child.
                For i = 0 To dt2.Rows.Count - 1
                    Dim CM_Good_ID_Component As Int64 = Validating.GetNumericValue(dt2.Rows(i)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID As Int64 = Validating.GetNumericValue(dt2.Rows(i)("CM_MeasureUnit_ID"), -1)
                    Dim ComponentQuantity As Decimal = Validating.GetNumericValue(dt2.Rows(i)("ComponentQuantity"), -1)
                    '-----------
                    Dim UniqueIdentifierValue As String = Functions.Get_UniqueIdentifier.ToString
                    ' e.g. an edited quantity of 4 and a component quantity of 0.5 gives a child
                    ' quantity of 2.
                    Dim Quantity As Decimal = Quantity_ * ComponentQuantity
                    '-----------
                    If Insert_2(PR_OrderToBuyH_ID, CM_Good_ID_Component, -1, CM_MeasureUnit_ID, PR_OrderToBuyD_ID, Quantity, 0, "", UniqueIdentifierValue) = False Then Exit Try
                Next
                ' -------------
            End If
            ' ----------
            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
        End Try
        Return ResultBln
    End Function
    ' ***************************************************
    Private Function Update_2(ByVal RowID_ As Int64, ByVal CM_Good_ID_ As Int64, ByVal CM_GoodTechnicalNoH_ID_ As Object, ByVal CM_MeasureUnit_ID_ As Int64, ByVal Quantity_ As Decimal, ByVal UnitPrice_ As Decimal, ByVal RowDesc_ As String) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' Update_2 rewrites the editable columns of one row by RowID; the header link, parent
        ' link, company and unique identifier are left as they were.
        Dim Command_ As New SqlClient.SqlCommand
        ' -----
        Try
            ' The same -1 to NULL rule as in Insert_2, applied to the technical number only.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            ' ------
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            ' ------
            Dim FieldsName_() As Object = { _
                                          CM_Good_ID, _
                                          CM_GoodTechnicalNoH_ID, _
                                          CM_MeasureUnit_ID, _
                                          Quantity, _
                                          UnitPrice, _
                                          TotalPrice, _
                                          RowDesc _
                                         }
            ' ------------------------------------------------
            Dim FieldsValue_() As Object = { _
                                           CM_Good_ID_, _
                                           CM_GoodTechnicalNoH_ID_, _
                                           CM_MeasureUnit_ID_, _
                                           Quantity_, _
                                           UnitPrice_, _
                                           TotalPrice_, _
                                           RowDesc_ _
                                          }
            ' ----
            Command_ = SQL_Builder.Build_Update_Command(TableName_, FieldsName_, FieldsValue_, "(" & RowID & " = @RowID)")
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' The @RowID parameter is added here to match the placeholder written into the
                ' WHERE text passed to Build_Update_Command.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Command_.ExecuteNonQuery()
            '-------------------------------------------------
            Dim PR_OrderToBuyH_ID_ As Int64 = Get_PR_OrderToBuyH_ID(RowID_)
            ' The header is looked up after the update because only the RowID is known; if the
            ' lookup fails it returns -1 and the summary update touches no header row.
            If Update_SummurizeInHeader(PR_OrderToBuyH_ID_) = False Then Exit Try
            '-----------------------------------------------------------------------

            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            Command_.Dispose()
        End Try
        Return ResultBln
    End Function
    ' ***************************************
    Public Function Update_SummurizeInHeader(ByVal PR_OrderToBuyH_ID_ As Int64) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' Update_SummurizeInHeader recomputes the header's item total and line count in one batch
        ' on the caller's connection and transaction, so it sees rows changed earlier in the same
        ' transaction.
        Dim Command_ As New SqlClient.SqlCommand
        ' -----
        Try
            Dim SQLScript As String = ""
            SQLScript += "DECLARE @CountDetail AS INT = 0" & vbCrLf
            SQLScript += "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ISNULL makes an empty header total 0 instead of NULL; e.g. top-level lines of 50 and
            ' 30 plus any number of component lines give SumItemTot 80 and CountDetail 2.
            SQLScript += "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" & vbCrLf
            SQLScript += ",@CountDetail = COUNT(*)" & vbCrLf
            SQLScript += "FROM dbo.PR_OrderToBuyD A" & vbCrLf
            SQLScript += "WHERE (A.PR_OrderToBuyH_ID = @PR_OrderToBuyH_ID)" & vbCrLf
            ' Only top-level lines are summed and counted; component rows are left out of both
            ' figures.
            SQLScript += "AND (A.PR_OrderToBuyD_ID IS NULL)" & vbCrLf
            SQLScript += "" & vbCrLf
            SQLScript += "UPDATE dbo.PR_OrderToBuyH" & vbCrLf
            SQLScript += "SET SumItemTot = @SumItemTot" & vbCrLf
            SQLScript += ",CountDetail = @CountDetail" & vbCrLf
            SQLScript += "WHERE (RowID = @PR_OrderToBuyH_ID)" & vbCrLf
            ' ----
            With Command_
                .Connection = Connection_
                ' Needs Connection_ to be set; with the parameterless constructor and no
                ' assignment, ExecuteNonQuery fails and the error is recorded in Err_.
                .Transaction = Transaction_
                .CommandTimeout = 300
                .CommandText = SQLScript
                ' ----
                .Parameters.AddWithValue("@PR_OrderToBuyH_ID", PR_OrderToBuyH_ID_)
            End With

            Command_.ExecuteNonQuery()
            ' -------
            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Finally
        End Try
        ' ----------
        Return ResultBln
        ' ----------
    End Function
    ' ***************************************************
    ' --- حذف یک سطر از جدول
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' -----
        Try
            ' ----------
            If Delete_2(RowID_) = False Then Exit Try
            ' ----------
            If Delete_3(RowID_) = False Then Exit Try

            ' Delete_ reaches this only after Delete_2 has removed the line's component rows and
            ' Delete_3 has removed the line itself, children first, so no child row is left
            ' pointing at a deleted parent.
            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
        End Try

        Return ResultBln
    End Function
    ' --- حذف یک سطر از جدول
    Private Function Delete_2(ByVal PR_OrderToBuyD_ID_ As Int64) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' -----
        Try
            '-------------------------------
            Dim dtCh As DataTable = Select_All_2(PR_OrderToBuyD_ID_, "")
            ' Delete_2 finds the children of the given line with Select_All_2, which reads on a
            ' separate connection, and deletes them one at a time.
            For i = 0 To dtCh.Rows.Count - 1
                Dim RowID As Int64 = Validating.GetNumericValue(dtCh.Rows(i)(PR_OrderToBuyD.RowID), -1)
                ' Each child delete also refreshes the header totals; the loop stops at the first
                ' failure, leaving earlier children deleted unless the caller rolls back.
                If Delete_3(RowID) = False Then Exit Try
            Next
            '-------------------------------
            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Finally
        End Try

        Return ResultBln
    End Function
    ' -------------------------------------------------
    ' --- حذف یک سطر از جدول
    Private Function Delete_3(ByVal RowID_ As Int64) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' Delete_3 removes a single row by RowID and then refreshes the totals of the header that
        ' row belonged to.
        Dim Command_ As New SqlClient.SqlCommand
        ' -----
        Try
            ' ------------------------------------------------
            Dim FieldsName_() As Object = {RowID}
            ' ------------------------------------------------
            Dim FieldsValue_() As Object = {RowID_}
            ' ----
            Command_ = SQL_Builder.Build_Delete_Command(TableName_, FieldsName_, FieldsValue_)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            '----------------------------------------------
            Dim PR_OrderToBuyH_ID_ As Int64 = Get_PR_OrderToBuyH_ID(RowID_)
            ' The header id was read just before this delete because once the row is gone the
            ' lookup would return -1 and no header would be refreshed.
            Command_.ExecuteNonQuery()
            '--------------------------------------------
            If Update_SummurizeInHeader(PR_OrderToBuyH_ID_) = False Then Exit Try
            '-----------------------------------------------------------------------

            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Finally
            Command_.Dispose()
        End Try

        Return ResultBln
    End Function
    ' --- حذف کلیه سطر های مربوط به هدر انتخابی
    Public Function Delete_4(ByVal PR_OrderToBuyH_ID_ As Int64) As Boolean
        ' -----
        Dim ResultBln As Boolean = False
        ' -----
        Try
            ' Delete_4 removes every line of a header: Select_All returns only the top-level
            ' lines, and Delete_ removes each one's component rows along with it.
            Dim dt As DataTable = Select_All(PR_OrderToBuyH_ID_, "")
            For i = 0 To dt.Rows.Count - 1
                Dim RowID As Int64 = Validating.GetNumericValue(dt.Rows(i)(PR_OrderToBuyD.RowID), -1)
                ' Stops at the first failed line; lines already deleted stay deleted unless the
                ' caller's transaction is rolled back.
                If Delete_(RowID) = False Then Exit Try
            Next
            ' ----------
            ResultBln = True
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Finally
        End Try

        Return ResultBln
    End Function
    ' ***************************************************
    ' --- واکشی یک سطر از جدول بر اساس روند سریال
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        ' -----
        Dim DtSet_ As New DataSet
        ' ---
        Dim Adapter_ As New SqlClient.SqlDataAdapter
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' ----
        Dim Command_ As New SqlClient.SqlCommand
        ' -----
        Try
            ' Select_By_RowID opens its own connection from CnString instead of using Connection_,
            ' so the read runs outside the caller's transaction.
            Connection_.Open()

            ' The filter text carries a @RowID placeholder that is bound just below.
            Command_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DtSet_)

        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            ' Closed in Finally so the private connection is released even when the query fails.
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' -----
        Return DtSet_.Tables(0)
        ' -----
    End Function
    ' **************************************************
    ' --- واکشی تمامی سطر های جدول
    Public Function Select_All(ByVal PR_OrderToBuyH_ID_ As Int64, ByVal Where_ As String) As DataTable
        ' --------
        Dim DtSet_ As New DataSet
        ' --------
        Dim Adapter_ As New SqlClient.SqlDataAdapter
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' -----
        Dim Command_ = New SqlClient.SqlCommand
        ' ---
        Try
            ' ---------
            Dim SQLScript_Define As String = ""
            ' Finds the company's default coding system first; its id decides which barcode is
            ' joined onto each line. With no default system the variable stays NULL, the barcode
            ' join matches nothing and Barcode comes back NULL.
            SQLScript_Define += "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            SQLScript_Define += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            SQLScript_Define += "FROM CM_CodingSystems CS" & vbCrLf
            SQLScript_Define += "WHERE (CS.IsDefault = 1)" & vbCrLf
            SQLScript_Define += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQLScript_Define += "" & vbCrLf
            ' -------------------
            Dim SQLScript As String = ""
            ' Each line is enriched with the good name, unit name, technical number and barcode
            ' through LEFT JOINs, so a line whose reference has no match is still returned, with
            ' NULL in those columns.
            SQLScript += "SELECT A.*" & vbCrLf
            SQLScript += ",GC.Barcode" & vbCrLf
            SQLScript += ",G.RowName AS CM_Good_ID_N" & vbCrLf
            SQLScript += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            SQLScript += ",GTNH.TechnicalNo" & vbCrLf
            ' Count_DocD is the number of component rows hanging under each line; 0 for a line
            ' that was never expanded.
            SQLScript += ",(SELECT COUNT(*) FROM PR_OrderToBuyD DD WHERE (DD.PR_OrderToBuyD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            SQLScript += "FROM PR_OrderToBuyD A " & vbCrLf
            SQLScript += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            ' Barcodes are read only from the default coding system, which keeps to one barcode
            ' per line as long as that system holds a single code per good.
            SQLScript += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            SQLScript += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            SQLScript += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            SQLScript += "WHERE (A.PR_OrderToBuyH_ID = @PR_OrderToBuyH_ID)" & vbCrLf
            ' Only top-level lines of the header are returned; component rows are read with
            ' Select_All_2.
            SQLScript += "AND (A.PR_OrderToBuyD_ID IS NULL)" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ----
            SQLScript = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf & SQLScript_Define & vbCrLf & "SELECT * FROM " & vbCrLf & "(" & SQLScript & ")Q" & vbCrLf & "WHERE (1=1) " & vbCrLf & Where_ & vbCrLf
            ' ----
            Connection_.Open()
            ' The whole query is wrapped as derived table Q after "WHERE (1=1)", so Where_ is
            ' appended as written and must start with AND; it can filter on computed columns such
            ' as Count_DocD or CM_Good_ID_N, and an empty string adds no filter.
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLScript
                '-----
                .Parameters.AddWithValue("@PR_OrderToBuyH_ID", PR_OrderToBuyH_ID_)
                ' The company parameter is used only by the coding-system lookup declared at the
                ' start of the batch.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DtSet_)

        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' ----------
        Return DtSet_.Tables(0)
        ' ----------
    End Function
    ' -------------------------------
    ' --- واکشی تمامی سطر های جدول
    Public Function Select_All_2(ByVal PR_OrderToBuyD_ID_ As Int64, ByVal Where_ As String) As DataTable
        ' --------
        Dim DtSet_ As New DataSet
        ' --------
        Dim Adapter_ As New SqlClient.SqlDataAdapter
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' -----
        Dim Command_ = New SqlClient.SqlCommand
        ' ---
        Try
            ' ---------
            Dim SQLScript_Define As String = ""
            ' Select_All_2 builds the same script and the same columns as Select_All, but lists
            ' the component rows of one parent line instead of the lines of a header.
            SQLScript_Define += "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            SQLScript_Define += "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            SQLScript_Define += "FROM CM_CodingSystems CS" & vbCrLf
            SQLScript_Define += "WHERE (CS.IsDefault = 1)" & vbCrLf
            SQLScript_Define += "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQLScript_Define += "" & vbCrLf
            ' -------------------
            Dim SQLScript As String = ""
            SQLScript += "SELECT A.*" & vbCrLf
            SQLScript += ",GC.Barcode" & vbCrLf
            SQLScript += ",G.RowName AS CM_Good_ID_N" & vbCrLf
            SQLScript += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            SQLScript += ",GTNH.TechnicalNo" & vbCrLf
            SQLScript += ",(SELECT COUNT(*) FROM PR_OrderToBuyD DD WHERE (DD.PR_OrderToBuyD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            SQLScript += "FROM PR_OrderToBuyD A " & vbCrLf
            SQLScript += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            SQLScript += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            SQLScript += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            SQLScript += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' No IS NULL filter here: rows are picked by their parent link, so for a top-level
            ' line this returns exactly its components, and for a line with no components it
            ' returns an empty table.
            SQLScript += "WHERE (A.PR_OrderToBuyD_ID = @PR_OrderToBuyD_ID)" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ----
            SQLScript = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf & SQLScript_Define & vbCrLf & "SELECT * FROM " & vbCrLf & "(" & SQLScript & ")Q" & vbCrLf & "WHERE (1=1) " & vbCrLf & Where_ & vbCrLf
            ' ----
            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLScript
                '-----
                .Parameters.AddWithValue("@PR_OrderToBuyD_ID", PR_OrderToBuyD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DtSet_)

        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' ----------
        Return DtSet_.Tables(0)
        ' ----------
    End Function
    ' ***************************************************
    ' ***** واکشی آیدی
    ' ***** RowID توسط PR_OrderToBuyH_ID 
    Public Function Get_PR_OrderToBuyH_ID(ByVal RowID_ As Int64) As Int64
        ' -----
        Dim PR_OrderToBuyH_ID As Int64 = -1
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' -----
        Dim Command_ = New SqlClient.SqlCommand
        ' -----
        Try
            ' Returns the header id of a line, read on a separate connection at READ UNCOMMITTED,
            ' which also lets it see rows written but not yet committed in the caller's
            ' transaction.
            Dim SQLScript As String = ""
            SQLScript += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLScript += "SELECT PR_OrderToBuyH_ID " & vbCrLf
            SQLScript += "FROM PR_OrderToBuyD A" & vbCrLf
            SQLScript += "WHERE (A.RowID = @RowID)" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ---
            Connection_.Open()
            ' ------------------------------------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLScript
                ' ------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar gives Nothing when no row matches, and -1 is the fallback passed to
            ' GetNumericValue for that case; -1 is also returned after an error.
            PR_OrderToBuyH_ID = Validating.GetNumericValue(Command_.ExecuteScalar, -1)
            ' ----------------------------------------------
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_PR_OrderToBuyH_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_PR_OrderToBuyH_ID"
        Finally
            ' The command is only dereferenced, not disposed; the connection is closed if it was
            ' opened.
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' -----
        Return PR_OrderToBuyH_ID
        ' -----
    End Function
    ' --------------------------------------------------
    ' ***** واکشی آیدی
    ' ***** RowID توسط CM_Good_ID 
    Public Function Get_CM_Good_ID(ByVal RowID_ As Int64) As Int64
        ' -----
        Dim CM_Good_ID As Int64 = -1
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' -----
        Dim Command_ = New SqlClient.SqlCommand
        ' -----
        Try
            ' Same pattern as Get_PR_OrderToBuyH_ID, but returns the line's good id, or -1 when
            ' the row is missing or the query fails.
            Dim SQLScript As String = ""
            SQLScript += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLScript += "SELECT CM_Good_ID " & vbCrLf
            SQLScript += "FROM PR_OrderToBuyD A" & vbCrLf
            SQLScript += "WHERE (A.RowID = @RowID)" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ---
            Connection_.Open()
            ' ------------------------------------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLScript
                ' ------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            CM_Good_ID = Validating.GetNumericValue(Command_.ExecuteScalar, -1)
            ' ----------------------------------------------
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' -----
        Return CM_Good_ID
        ' -----
    End Function
    ' ***************************************************
    ' ***** واکشی تعداد سطر ها
    Public Function Get_Count_RowID(ByVal PR_OrderToBuyH_ID_ As Int64) As Int64
        ' -----
        Dim Count_RowID As Int64 = -1
        ' ----به جای پایین همان کانکشن اصلی را میتوان فرستاد
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        ' ----
        Dim Command_ = New SqlClient.SqlCommand
        ' ---
        Try
            ' Get_Count_RowID counts every row under the header, component rows included, so it
            ' can differ from the header's CountDetail, which counts top-level lines only.
            Dim SQLScript As String = ""
            SQLScript += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLScript += "SELECT COUNT(A.RowID) " & vbCrLf
            SQLScript += "FROM PR_OrderToBuyD A" & vbCrLf
            SQLScript += "WHERE (A.PR_OrderToBuyH_ID = @PR_OrderToBuyH_ID)" & vbCrLf
            SQLScript += "" & vbCrLf
            ' ---
            Connection_.Open()
            ' ------------------------------------------------
            With Command_
                .Connection = Connection_
                ' No CommandTimeout is set here, so the ADO.NET default of 30 seconds applies
                ' instead of the 2000 used by the other reads.
                .CommandType = CommandType.Text
                .CommandText = SQLScript
                ' ------
                .Parameters.AddWithValue("@PR_OrderToBuyH_ID", PR_OrderToBuyH_ID_)
            End With

            ' A header with no lines gives 0, while -1 means the query itself failed and the
            ' details are in Err_.
            Count_RowID = Validating.GetNumericValue(Command_.ExecuteScalar, -1)
            ' ----------------------------------------------
        Catch SqlExp As SqlClient.SqlException
            Err_.ErrDesc = SqlExp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' -----
        Return Count_RowID
        '------------
    End Function
#End Region

End Class
End Namespace
