#Region "Imports"
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation.Validating
#End Region

Namespace Accounting
Partial Public Class AC_AutoDoc

#Region "SL_InvoiceReturnH - 1"
    ''' <summary>
    ''' Posts the journal lines for one sales-return invoice into the document header AC_DocH_ID_.
    ''' It loads the return header and resolves the header-level accounts first. In INSERT mode it
    ''' then writes lines in a fixed order: stock, tax, each addition row, discounts, each deduction
    ''' row, and the customer's payable. It returns True on success. On a missing account, a failed
    ''' insert or an exception it stops, returns False and records the reason in
    ''' PublicVariables.Err_. This method deletes none of the lines already written.
    ''' </summary>
    Public Function SL_InvoiceReturnH_1( _
      ByVal SL_InvoiceReturnH_ID_ As Long, ByVal AC_DocH_ID_ As Long, _
      ByVal AutoDocMode_ As AutoDocMode _
      ) As Boolean

        Const FuncName As String = "SL_InvoiceReturnH_1"

        ' Setting the function name fixes the return value early. Every Exit Try below therefore
        ' leaves the Try with False, and only the assignment after the Select Case makes it True.
        SL_InvoiceReturnH_1 = False

        Try

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = 0
            Dim SL_InvoiceReturnH_No_ As Long = -1
            Dim FDate_ As String = ""

            ' These two are filled from the DiscountTot and SumDiscountItemTot columns. Despite
            ' the names, they hold the header and item discount totals that step 4 credits.
            Dim PriceTot_ As Decimal = 0
            Dim SumPriceTot_ As Decimal = 0
            Dim TaxTot_ As Decimal = 0
            Dim SumTaxItemTot_ As Decimal = 0
            Dim SumItemTot_ As Decimal = 0
            ' This is the one amount credited to the customer in step 6. It is taken from the
            ' header as stored and is not recomputed from the other totals.
            Dim PayableTot_ As Decimal = 0

            Dim GN_Person_ID_Customer_ As Long = -1
            Dim GN_Person_ID_Main_ As Long = -1
            Dim SL_AccDocPatternType_InvoiceReturnH_ID_ As Long = -1

            ' Holds the inventory setting read below. Only the value 1 makes the stock account
            ' required and posts the stock line.
            Dim Inventory_ As Integer = -1

            'گرفتن اطلاعات مربوطه به سند از دیتا بیس
            Dim Tbl_SL_InvoiceReturnH As DataTable
            Dim obj_SL_InvoiceReturnH As New Sale.SL_InvoiceReturnH

            Tbl_SL_InvoiceReturnH = obj_SL_InvoiceReturnH.Select_By_RowID(SL_InvoiceReturnH_ID_)

            ' Only the first row of the result is used. With no row, the method stops before any
            ' account lookup or insert.
            If Tbl_SL_InvoiceReturnH.Rows.Count > 0 Then
                SL_InvoiceReturnH_No_ = CType(GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("DocNo"), -1), Long)
                FDate_ = GetStringValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("FDate"), "")

                PriceTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("DiscountTot"), 0)
                SumPriceTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("SumDiscountItemTot"), 0)
                TaxTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("TaxTot"), 0)
                SumTaxItemTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("SumTaxItemTot"), 0)
                SumItemTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("SumItemTot"), 0)
                PayableTot_ = GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("PayableTot"), 0)

                ' The customer link and the pattern type drive every later lookup. The pattern
                ' type keys the stock, tax and discount accounts, and the customer link is turned
                ' into the main person below.
                GN_Person_ID_Customer_ = CType( _
                    GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Customer"), -1), Long)
                SL_AccDocPatternType_InvoiceReturnH_ID_ = CType( _
                    GetNumericValue(Tbl_SL_InvoiceReturnH.Rows(0).Item("SL_AccDocPatternType_InvoiceReturnH_ID"), -1), Long)

            Else
                PublicVariables.Err_.ErrDesc = "فاکتور برگشت از فروش در پایگاه داده یافت نشد"
                Exit Try
            End If

            'گرفتن تنظیم سیستم حسابداری انبار
            Dim obj_GN_AppSetting As New GN_AppSetting

            ' Read once per call. A value of 1 posts the stock line, while 2 or any other value
            ' posts no stock line at all.
            Inventory_ = obj_GN_AppSetting.Get_InventoryRecordSystem()

            'گرفتن خود شخص اصلی از روی شخص مشتری
            Dim obj_GN_Person_GN_Fix_PersonType As New GN_Person_GN_Fix_PersonType

            ' The payable account and the floating account are keyed by the main person this
            ' customer link points to, not by the link ID itself.
            GN_Person_ID_Main_ = obj_GN_Person_GN_Fix_PersonType.Get_GN_Person_ID(GN_Person_ID_Customer_)

            Dim ObjAC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

            'گرفتن سرفصل موجودی کالا برگشت از فروش
            Dim AC_AccountTree_ID_Inventory_ As Long = -1
            ' The header-level accounts are resolved before anything is written, so a missing one
            ' aborts with no lines inserted. The stock account is required only when Inventory_ is
            ' 1; with another setting a -1 result is tolerated because the stock line is skipped.
            AC_AccountTree_ID_Inventory_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(27, SL_AccDocPatternType_InvoiceReturnH_ID_)
            If AC_AccountTree_ID_Inventory_ = -1 And Inventory_ = 1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به برگشت از فروش یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل مالیات برگشت از فروش
            Dim AC_AccountTree_ID_Tax_ As Long = -1
            AC_AccountTree_ID_Tax_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(28, SL_AccDocPatternType_InvoiceReturnH_ID_)
            ' A missing tax account is an error only when header plus item tax is positive. With
            ' TaxTot_ 0 and SumTaxItemTot_ 0, a -1 passes because step 2 posts nothing.
            If AC_AccountTree_ID_Tax_ = -1 And (TaxTot_ + SumTaxItemTot_) > 0 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به مالیات برگشت از فروش یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل تخفیفات برگشت از فروش 
            ' از سمت بدهکار
            Dim AC_AccountTree_ID_DiscountTot_ As Long = -1
            AC_AccountTree_ID_DiscountTot_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(29, SL_AccDocPatternType_InvoiceReturnH_ID_)
            ' Same rule as for tax: the discount account is needed only when the combined header
            ' and item discount is above zero.
            If AC_AccountTree_ID_DiscountTot_ = -1 And (PriceTot_ + SumPriceTot_) > 0 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به تخفیفات برگشت از فروش یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل اشخاص یا شرکت ها ی خارجی
            Dim AC_AccountTree_ID_Person_ As Long = -1
            ' This check is unconditional, so it fails the call even when PayableTot_ is zero and
            ' step 6 would post nothing.
            AC_AccountTree_ID_Person_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID_Main_)
            If AC_AccountTree_ID_Person_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                Exit Try
            End If

            'گرفتن تفصیلی شناور شخص
            Dim AC_AccountFloat_ID_Person_ As Long = -1
            Dim obj_GN_Person As New GN_Person
            ' The result is not checked. Whatever comes back, -1 included, goes into the
            ' floating-account slot of the payable line.
            AC_AccountFloat_ID_Person_ = obj_GN_Person.Get_AC_AccountFloat_ID(GN_Person_ID_Main_)

            ' One AC_DocD object writes every line of this call.
            Dim obj_AC_DocD As New AC_DocD(Transaction_, Connection_)
            ' SortInDocH_ID_ is fetched anew from AC_DocD before each line. SortInDocH_No_ is a
            ' local counter that numbers only the lines this call writes, starting at 1.
            Dim SortInDocH_ID_ As Long = 0
            Dim SortInDocH_No_ As Integer = 0
            Dim DocD_Ref_ As String = ""
            Dim Caption_ As String = ""

            ' One caption, built from the return's number and date, labels every line. If the
            ' header had no number, the -1 initial value is what appears in it.
            Caption_ += "فاکتور برگشت از فروش شماره " & SL_InvoiceReturnH_No_ & " به تاریخ " & FDate_

            ' This code and the return's ID are stored on every line, tying each line to its
            ' source invoice and posting rule.
            AC_Fix_AutoDoc_ = Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH_1

            ' Only INSERT posts anything. UPDATE and any other mode write no lines and still reach
            ' the True result.
            Select Case AutoDocMode_

                Case AutoDocMode.INSERT

                    If Inventory_ = 1 Then

                        ' 1. ثبت موجودی کالا برگشت از فروش
                        If SumItemTot_ > 0 Then

                            ' بدهکار
                            DocD_Ref_ = Get_UniqueIdentifier.ToString()

                            ' A fresh sort key is fetched for each line rather than reused, and
                            ' every insert below follows the same pattern. In Insert_, the first
                            ' amount argument is the debit and the second is the credit.
                            SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocH_No_ += 1

                            ' The first of the three slots after the account takes a floating
                            ' account; the stock line has none, so all three are -1. A False
                            ' result exits without this method writing an error message of its
                            ' own.
                            If obj_AC_DocD.Insert_( _
                                AC_DocH_ID_, AC_AccountTree_ID_Inventory_, _
                                -1, -1, -1, _
                                ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                                SumItemTot_, 0, _
                                SortInDocH_ID_, _
                                AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                                Caption_, DocD_Ref_ _
                            ) = False Then
                                Exit Try
                            End If

                        End If

                    ElseIf Inventory_ = 2 Then

                    End If

                    ' 2. ثبت مالیات برگشت از فروش
                    If TaxTot_ + SumTaxItemTot_ > 0 Then

                        ' بدهکار
                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        ' The counter continues from the stock line. With no stock line posted,
                        ' the tax line becomes number 1.
                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        ' Tax is posted as a single debit of header plus item tax; for example, 90
                        ' and 10 give one line of 100.
                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_Tax_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                            TaxTot_ + SumTaxItemTot_, 0, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                    ' 3. ثبت درج اضافات
                    Dim obj_SL_InvoiceReturnIncrease As New Sale.SL_InvoiceReturnIncrease
                    Dim Tbl_SL_InvoiceReturnIncrease As DataTable
                    Dim AC_AccountTree_ID_Increase_ As Long

                    ' Each addition row on the return becomes its own debit line, and an empty
                    ' table posts none.
                    Tbl_SL_InvoiceReturnIncrease = obj_SL_InvoiceReturnIncrease.Select_All(SL_InvoiceReturnH_ID_, "")

                    Dim I As Integer

                    For I = 0 To Tbl_SL_InvoiceReturnIncrease.Rows.Count - 1

                        Dim SL_InvoiceIncreaseType_ID_ As Long
                        Dim Price_ As Decimal

                        SL_InvoiceIncreaseType_ID_ = CType( _
                                GetNumericValue(Tbl_SL_InvoiceReturnIncrease.Rows(I).Item("SL_InvoiceIncreaseType_ID"), -1), Long)

                        ' Unlike the header totals, a row amount is not tested against zero, so a
                        ' row of 0 still produces a line.
                        Price_ = GetNumericValue(Tbl_SL_InvoiceReturnIncrease.Rows(I).Item("IncreaseTot"), 0)

                        '  گرفتن سرفصل اضافات
                        AC_AccountTree_ID_Increase_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(30, SL_InvoiceIncreaseType_ID_)
                        ' Addition accounts are resolved per row by addition type. An unmapped
                        ' type therefore stops the call after the stock, tax and earlier addition
                        ' lines are already written.
                        If AC_AccountTree_ID_Increase_ = -1 Then
                            PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اضافات برگشت از فروش یافت نشد"
                            Exit Try
                        End If

                        ' بدهکار
                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        ' Numbering keeps rising through the loop; with stock and tax posted, the
                        ' first addition line is number 3.
                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_Increase_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                            Price_, 0, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    Next

                    ' 4. ثبت تخفیفات برگشت از فروش
                    ' از سمت بدهکار
                    If PriceTot_ + SumPriceTot_ > 0 Then

                        ' بستانکار
                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        ' Header and item discounts are summed into one credit; for example, 30
                        ' and 10 give a single credit of 40.
                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_DiscountTot_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                            0, PriceTot_ + SumPriceTot_, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                    ' 5. ثبت درج کسورات
                    Dim obj_SL_InvoiceReturnDecrease As New Sale.SL_InvoiceReturnDecrease
                    Dim Tbl_SL_InvoiceReturnDecrease As DataTable
                    Dim AC_AccountTree_ID_Decrease_ As Long

                    ' Deduction rows mirror the addition loop but post credits, each keyed by its
                    ' deduction type.
                    Tbl_SL_InvoiceReturnDecrease = obj_SL_InvoiceReturnDecrease.Select_All(SL_InvoiceReturnH_ID_, "")

                    Dim J As Integer

                    For J = 0 To Tbl_SL_InvoiceReturnDecrease.Rows.Count - 1

                        Dim SL_InvoiceDecreaseType_ID_ As Long
                        Dim Price_ As Decimal

                        SL_InvoiceDecreaseType_ID_ = CType( _
                                GetNumericValue(Tbl_SL_InvoiceReturnDecrease.Rows(J).Item("SL_InvoiceDecreaseType_ID"), -1), Long)

                        Price_ = GetNumericValue(Tbl_SL_InvoiceReturnDecrease.Rows(J).Item("DecreaseTot"), 0)

                        '  گرفتن سرفصل کسورات
                        AC_AccountTree_ID_Decrease_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(31, SL_InvoiceDecreaseType_ID_)
                        ' As with additions, an unmapped deduction type stops the call after
                        ' earlier lines are already written.
                        If AC_AccountTree_ID_Decrease_ = -1 Then
                            PublicVariables.Err_.ErrDesc = "سر فصل مربوط به کسورات برگشت از فروش یافت نشد"
                            Exit Try
                        End If

                        ' بستانکار
                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        ' The same counter carries on, so deduction lines follow the discount line
                        ' in number.
                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_Decrease_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                            0, Price_, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    Next

                    ' 6. ثبت کل فاکتور برگشت از فروش
                    ' طبق تسویه آن
                    If PayableTot_ > 0 Then

                        ' بستانکار
                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        ' This is the only line in the method with a floating account, the main
                        ' person's. Worked example with Inventory_ 1: stock 1000, tax 100, one
                        ' addition of 50 and a discount of 40 give debits of 1150 and credits of
                        ' 40, and a payable of 1110 brings credits to 1150. The method itself does
                        ' not compare the two sides.
                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_Person_, _
                            AC_AccountFloat_ID_Person_, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.SL_InvoiceReturnH, _
                            0, PayableTot_, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, SL_InvoiceReturnH_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' Reached only when each step either succeeded or was skipped because its amount was
            ' not positive.
            SL_InvoiceReturnH_1 = True

        Catch Ex As Exception
            ' Any exception is recorded from the VB Err object into the shared
            ' PublicVariables.Err_ under this routine's name. The function keeps False and the
            ' exception is not rethrown.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc." & FuncName
            End With
        End Try

    End Function
#End Region

#Region "BN_AccountTransaction - 1"
    ''' <summary>
    ''' Posts a cash deposit into a bank account. It debits the account mapped to the transaction's
    ''' cash box and credits the account mapped to the bank account's type, carrying that bank
    ''' account's floating account. All lookups run before any line is written, so a missing mapping
    ''' leaves the document untouched. On failure it returns False with the reason in
    ''' PublicVariables.Err_.
    ''' </summary>
    Public Function BN_AccountTransaction_1( _
      ByVal BN_AccountTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, _
      ByVal AutoDocMode_ As AutoDocMode _
      ) As Boolean

        Const FuncName As String = "BN_AccountTransaction_1"

        ' As in the return posting, every Exit Try below ends the call with False.
        BN_AccountTransaction_1 = False

        Try

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = 0
            Dim BN_Account_ID_ As Long = -1
            Dim AccountNo_ As String = ""
            Dim BN_Fix_AccountType1_ID_ As Integer = -1
            Dim BN_Fix_AccountType1_Caption_ As String = ""
            Dim FDate_ As String = ""
            Dim InPrice_ As Decimal = 0
            Dim DocSerial_ As String = ""

            Dim TR_Coffer_ID_ As Long = -1

            'گرفتن اطلاعات مربوطه به سند از دیتا بیس
            Dim Tbl_BN_AccountTransaction As DataTable
            Dim obj_BN_AccountTransaction As New Banking.BN_AccountTransaction

            Tbl_BN_AccountTransaction = obj_BN_AccountTransaction.Select_By_RowID(BN_AccountTransaction_ID_)

            If Tbl_BN_AccountTransaction.Rows.Count > 0 Then
                BN_Account_ID_ = CType( _
                    GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("BN_Account_ID"), -1), Long)
                ' The account number, type ID and type caption come from separate calls keyed by
                ' the transaction ID, not from the loaded row. The type ID chooses the credit
                ' account below.
                AccountNo_ = obj_BN_AccountTransaction.Get_AccountNo(BN_AccountTransaction_ID_)
                BN_Fix_AccountType1_ID_ = CType(obj_BN_AccountTransaction.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_), Integer)
                BN_Fix_AccountType1_Caption_ = obj_BN_AccountTransaction.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                FDate_ = GetStringValue(Tbl_BN_AccountTransaction.Rows(0).Item("FDate"), "")
                InPrice_ = GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("InPrice"), 0)
                DocSerial_ = GetStringValue(Tbl_BN_AccountTransaction.Rows(0).Item("DocSerial"), "")

                ' The cash box the money came from; its ID keys the debit account.
                TR_Coffer_ID_ = CType( _
                    GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("TR_Coffer_ID"), -1), Long)
            Else
                PublicVariables.Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                Exit Try
            End If

            ' One lookup object serves both account-tree lookups of this method.
            Dim ObjAC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

            'گرفتن سرفصل نوع حساب بانکی
            Dim AC_AccountTree_ID_BankAccount_ As Long = -1
            ' The credit account is keyed by account type, not by the individual account. The
            ' individual bank account is told apart only by the floating account fetched below.
            AC_AccountTree_ID_BankAccount_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID( _
                32, BN_Fix_AccountType1_ID_)
            If AC_AccountTree_ID_BankAccount_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل موجودی صندوق
            Dim AC_AccountTree_ID_StockCoffer_ As Long = -1
            ' If no account is mapped for this cash box, the call stops here before any line is
            ' written.
            AC_AccountTree_ID_StockCoffer_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID( _
                5, TR_Coffer_ID_)
            If AC_AccountTree_ID_StockCoffer_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی صندوق یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل تفصیلی حساب بانکی
            Dim AC_AccountFloat_ID_BankAccount_ As Long = -1
            Dim obj_BN_Account As New Banking.BN_Account
            ' Unlike the customer's floating account in the return posting, a missing one here is
            ' an error, since the credit line carries it.
            AC_AccountFloat_ID_BankAccount_ = obj_BN_Account.Get_AC_AccountFloat_ID(BN_Account_ID_)
            If AC_AccountFloat_ID_BankAccount_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                Exit Try
            End If

            ' One AC_DocD writes both lines through the instance's transaction and connection.
            Dim obj_AC_DocD As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH_ID_ As Long = 0
            Dim SortInDocH_No_ As Integer = 0
            Dim DocD_Ref_ As String = ""
            Dim Caption_ As String = ""

            ' The caption combines the account type caption, the account number and the document
            ' serial.
            Caption_ += _
                "واریز نقدی به حساب " & BN_Fix_AccountType1_Caption_ & _
                " " & AccountNo_ & " به شماره سند " & DocSerial_

            AC_Fix_AutoDoc_ = Enums.AC_Fix_AutoDoc.BN_AccountTransaction_1

            Select Case AutoDocMode_

                Case AutoDocMode.INSERT

                    ' 1. ثبت بدهکاری صندوق
                    If InPrice_ > 0 Then

                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_StockCoffer_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.BN_AccountTransaction, _
                            InPrice_, 0, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, BN_AccountTransaction_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                    ' 2. ثبل بستانکاری موجودی حساب بانکی
                    If InPrice_ > 0 Then

                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        ' If this insert fails after the debit succeeded, the debit line stays
                        ' written, because this method removes nothing.
                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_BankAccount_, _
                            AC_AccountFloat_ID_BankAccount_, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.BN_AccountTransaction, _
                            0, InPrice_, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, BN_AccountTransaction_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' A zero or negative InPrice_ also reaches this point with no lines posted.
            BN_AccountTransaction_1 = True

        Catch Ex As Exception
            ' Same error capture as the return posting, tagged with this routine's name.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc." & FuncName
            End With
        End Try

    End Function
#End Region

#Region "BN_AccountTransaction - 2"
    ''' <summary>
    ''' Posts a deposit made through a card terminal. The terminal is resolved to its bank account,
    ''' whose stock account is debited, and the account-type account is credited with the deposited
    ''' bank account's floating account. Failure handling and the return value match the cash
    ''' deposit above; only the source of the debit account differs.
    ''' </summary>
    Public Function BN_AccountTransaction_2( _
      ByVal BN_AccountTransaction_ID_ As Long, ByVal AC_DocH_ID_ As Long, _
      ByVal AutoDocMode_ As AutoDocMode _
      ) As Boolean

        Const FuncName As String = "BN_AccountTransaction_2"

        BN_AccountTransaction_2 = False

        Try

            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = 0
            Dim BN_Account_ID_ As Long = -1
            Dim AccountNo_ As String = ""
            Dim BN_Fix_AccountType1_ID_ As Integer = -1
            Dim BN_Fix_AccountType1_Caption_ As String = ""
            Dim FDate_ As String = ""
            Dim InPrice_ As Decimal = 0
            Dim DocSerial_ As String = ""


            ' Takes the place of the cash box in the cash deposit; it is resolved to a bank
            ' account before any account lookup.
            Dim TR_BankAccountPOS_ID_ As Long = -1

            'گرفتن اطلاعات مربوطه به سند از دیتا بیس
            Dim Tbl_BN_AccountTransaction As DataTable
            Dim obj_BN_AccountTransaction As New Banking.BN_AccountTransaction

            Tbl_BN_AccountTransaction = obj_BN_AccountTransaction.Select_By_RowID(BN_AccountTransaction_ID_)

            If Tbl_BN_AccountTransaction.Rows.Count > 0 Then
                BN_Account_ID_ = CType( _
                    GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("BN_Account_ID"), -1), Long)
                AccountNo_ = obj_BN_AccountTransaction.Get_AccountNo(BN_AccountTransaction_ID_)
                BN_Fix_AccountType1_ID_ = CType(obj_BN_AccountTransaction.Get_BN_Fix_AccountType1_ID(BN_AccountTransaction_ID_), Integer)
                BN_Fix_AccountType1_Caption_ = obj_BN_AccountTransaction.Get_BN_Fix_AccountType1_Caption(BN_AccountTransaction_ID_)
                FDate_ = GetStringValue(Tbl_BN_AccountTransaction.Rows(0).Item("FDate"), "")
                InPrice_ = GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("InPrice"), 0)
                DocSerial_ = GetStringValue(Tbl_BN_AccountTransaction.Rows(0).Item("DocSerial"), "")

                TR_BankAccountPOS_ID_ = CType( _
                    GetNumericValue(Tbl_BN_AccountTransaction.Rows(0).Item("TR_BankAccountPOS_ID"), -1), Long)
            Else
                PublicVariables.Err_.ErrDesc = "تراکنش حساب بانکی در پایگاه داده یافت نشد"
                Exit Try
            End If

            'گرفتن حساب بانکی POS
            Dim obj_TR_BankAccountPOS As New Treasury.TR_BankAccountPOS
            Dim TR_BankAccount_ID_ As Long = -1
            ' The result is not checked here. The stock-account lookup below is what stops the
            ' call when no account is mapped.
            TR_BankAccount_ID_ = obj_TR_BankAccountPOS.Get_TR_BankAccount_ID(TR_BankAccountPOS_ID_)

            Dim ObjAC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

            'گرفتن سرفصل نوع حساب بانکی
            Dim AC_AccountTree_ID_BankAccount_ As Long = -1
            AC_AccountTree_ID_BankAccount_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID( _
                32, BN_Fix_AccountType1_ID_)
            If AC_AccountTree_ID_BankAccount_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به نوع حساب بانکی یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل موجودی حساب بانکی
            Dim AC_AccountTree_ID_StockBankAccount_ As Long = -1
            ' The debit account is keyed by the terminal's bank account from the treasury record,
            ' not by BN_Account_ID_ from the transaction row.
            AC_AccountTree_ID_StockBankAccount_ = ObjAC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID( _
                1, TR_BankAccount_ID_)
            If AC_AccountTree_ID_StockBankAccount_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل مربوط به موجودی حساب بانکی یافت نشد"
                Exit Try
            End If

            'گرفتن سرفصل تفصیلی حساب بانکی
            Dim AC_AccountFloat_ID_BankAccount_ As Long = -1
            Dim obj_BN_Account As New Banking.BN_Account
            AC_AccountFloat_ID_BankAccount_ = obj_BN_Account.Get_AC_AccountFloat_ID(BN_Account_ID_)
            ' The credit line carries this floating account, so its absence ends the call before
            ' any line is written.
            If AC_AccountFloat_ID_BankAccount_ = -1 Then
                PublicVariables.Err_.ErrDesc = "سر فصل تفصیلی شناور مربوط به حساب بانکی یافت نشد"
                Exit Try
            End If

            ' Both lines go through one AC_DocD bound to the instance's transaction and
            ' connection.
            Dim obj_AC_DocD As New AC_DocD(Transaction_, Connection_)
            Dim SortInDocH_ID_ As Long = 0
            Dim SortInDocH_No_ As Integer = 0
            Dim DocD_Ref_ As String = ""
            Dim Caption_ As String = ""

            Caption_ += _
                "واریز از طریق پوز به حساب " & BN_Fix_AccountType1_Caption_ & _
                " " & AccountNo_ & " به شماره سند " & DocSerial_

            AC_Fix_AutoDoc_ = Enums.AC_Fix_AutoDoc.BN_AccountTransaction_2

            ' Only INSERT writes lines; UPDATE posts nothing yet still returns True.
            Select Case AutoDocMode_

                Case AutoDocMode.INSERT

                    ' 1. ثبت بدهکاری موجودی حساب بانکی
                    If InPrice_ > 0 Then

                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_StockBankAccount_, _
                            -1, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.BN_AccountTransaction, _
                            InPrice_, 0, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, BN_AccountTransaction_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                    ' 2. ثبل بستانکاری موجودی حساب بانکی
                    If InPrice_ > 0 Then

                        DocD_Ref_ = Get_UniqueIdentifier.ToString()

                        SortInDocH_ID_ = obj_AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                        SortInDocH_No_ += 1

                        ' Only the credit line carries the floating account of BN_Account_ID_; the
                        ' debit to the terminal's bank stock has none.
                        If obj_AC_DocD.Insert_( _
                            AC_DocH_ID_, AC_AccountTree_ID_BankAccount_, _
                            AC_AccountFloat_ID_BankAccount_, -1, -1, _
                            ERP_Common.Enums.GN_Fix_Systems.BN_AccountTransaction, _
                            0, InPrice_, _
                            SortInDocH_ID_, _
                            AC_Fix_AutoDoc_, BN_AccountTransaction_ID_, SortInDocH_No_, _
                            Caption_, DocD_Ref_ _
                        ) = False Then
                            Exit Try
                        End If

                    End If

                Case AutoDocMode.UPDATE

            End Select

            ' Reached only when both lines were written or both were skipped because the amount
            ' was not positive.
            BN_AccountTransaction_2 = True

        Catch Ex As Exception
            ' Any exception is recorded in PublicVariables.Err_ under this routine's name, and the
            ' function returns False.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc." & FuncName
            End With
        End Try

    End Function
#End Region

End Class
End Namespace
