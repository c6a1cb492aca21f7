' Builds automatic accounting documents from business records, using the class's shared
' transaction and connection. Create_AutoDoc is the entry point. It validates the date and lock
' state, finds or creates the automatic header for the given system and date, deletes detail lines
' already posted for the same source kind and row, then hands the header ID to the handler chosen
' by that kind. SL_InvoiceReturnH_1 is the handler for sales-return invoices: it reads the invoice
' totals, resolves account-tree slots and appends one detail line per posted component. Failures
' come back as False or -1 with a message left in ERP_Common.PublicVariables.Err_, so callers must
' check return values and then read Err_.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Accounting
    Partial Public Class AC_AutoDoc
        ''' <summary>
        ''' Tells a handler what to do with its source row. In SL_InvoiceReturnH_1 only INSERT posts
        ''' lines. Create_AutoDoc always passes INSERT, because it has already deleted the old lines
        ''' itself.
        ''' </summary>
        Public Enum AutoDocMode
            INSERT = 1
            UPDATE = 2
        End Enum

#Region "Transaction"
#End Region

#Region "Write Partial Functions After This Line"
        ''' <summary>
        ''' Appends the detail lines for one sales-return invoice to the existing header AC_DocH_ID_
        ''' and returns True only if every required line was written. Totals come from the invoice
        ''' header row and accounts from AC_AccountTree_ForOtherParts slots. Each line carries the
        ''' kind and row ID that Create_AutoDoc later passes to Delete_3. It neither creates nor
        ''' deletes the header.
        ''' </summary>
        Public Function SL_InvoiceReturnH_1(ByVal SL_InvoiceReturnH_ID_ As Int64, ByVal AC_DocH_ID_ As Int64, ByVal AutoDocMode_ As AutoDocMode) As Boolean
            ' Stays False on every early exit; only reaching the end of the Try block sets it to
            ' True.
            Dim RetVal As Boolean = False
            Try

                'جدول حسابداری کل
                'ریز جدول حسابداری معین
                'جدول حسابداری ریز
                'جدول تنظیمات برنامه
                'جدول اشخاص

                'جدول اشخاص به اشخاص نوع

                'جدول فاکتور برگشت از فروش اضافات
                'جدول فاکتور کسورات خرید

                '31                  2-33                                                  برگشت از فروش کسورات
                '30                  2-20                                                   برگشت از فروش اضفات
                '29                  2-19
                '28                  2-18                         مالیات برگشت از فروش
                '27                  2-17                         برگشت از فروش
                '                    2-17                         قیمت تمام شده برگشت از فروش ...................................................................<<<<<
                '4                   2-6                          بدهکار اشخاص
                'نوع سند مربوط به فروش                            فروش                                                                                 
                '(فاکتور برگشت از فروشی که آخر دوره نزدیک به اتمام حسابداری ثبت شده -->به حساب آنی(0-40) ثبت شود)

                Dim Desc As String

                ' Source-kind tag written on every line; it is set to SL_InvoiceReturnH just
                ' before posting starts.
                Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc
                AC_Fix_AutoDoc = Nothing

                ' These defaults also stand when the column is null, so the shared line
                ' description can then read -1 for the number.
                Dim SL_InvoiceReturnH_DocNo As Int64 = -1
                Dim SL_InvoiceReturnH_Fdate As String = ""

                ' Header discount and summed item discounts are kept apart and added at each use;
                ' DiscountTot 30 and DiscountTotItem 20 give one discount line of 50.
                Dim DiscountTot As Decimal = 0
                Dim DiscountTotItem As Decimal = 0

                ' Same split for tax: the combined sum decides both whether slot 28 must resolve
                ' and the amount of the single tax line.
                Dim TaxTot As Decimal = 0
                Dim TaxTotItem As Decimal = 0

                ' Summed item totals; the item line posts this amount only under inventory system
                ' 1.
                Dim ItemTotItem As Decimal = 0

                ' Amount posted on the customer line; zero or a negative value posts no customer
                ' line.
                Dim PayableTot As Decimal = 0

                ' Customer-role row of the person; it is mapped to the person ID, from which slot
                ' 4 and the float account are both resolved.
                Dim GN_Person_GN_Fix_PersonType_ID_Customer As Int64 = -1
                Dim GN_Person_ID As Int64 = -1

                ' Named for invoices but filled from the return-pattern column; slots 27, 28 and
                ' 29 are all resolved against it.
                Dim SL_AccDocPatternType_InvoiceH_ID As Int64 = -1

                ' Only the value 1 posts the item-total line and makes slot 27 mandatory; 2 and
                ' any other value skip both.
                Dim InventoryRecordSystem As Int32 = -1 'نوع سیستم انبار
                '1-سند انبار صادر کن
                '2-صادره خورده

                '---------------------------------------------------------------------
                Dim SL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                ' Only the first returned row is used; an empty table ends the method with False
                ' and a not-found message.
                Dim Rows As DataTable = SL_InvoiceReturnH.Select_By_RowID(SL_InvoiceReturnH_ID_)
                If Rows.Rows.Count > 0 Then
                    ' Each field is read with a fallback given as the second argument: -1 for IDs
                    ' and the document number, 0 for amounts, and an empty string for the date.
                    SL_InvoiceReturnH_DocNo = CLng(Validating.GetNumericValue(Rows.Rows(0)("DocNo"), -1))
                    SL_InvoiceReturnH_Fdate = Validating.GetStringValue(Rows.Rows(0)("FDate"), "")

                    DiscountTot = CDec(Validating.GetNumericValue(Rows.Rows(0)("DiscountTot"), 0))
                    DiscountTotItem = CDec(Validating.GetNumericValue(Rows.Rows(0)("SumDiscountItemTot"), 0))
                    TaxTot = CDec(Validating.GetNumericValue(Rows.Rows(0)("TaxTot"), 0))
                    TaxTotItem = CDec(Validating.GetNumericValue(Rows.Rows(0)("SumTaxItemTot"), 0))
                    ItemTotItem = CDec(Validating.GetNumericValue(Rows.Rows(0)("SumItemTot"), 0))
                    PayableTot = CDec(Validating.GetNumericValue(Rows.Rows(0)("PayableTot"), 0))
                    GN_Person_GN_Fix_PersonType_ID_Customer = CLng(Validating.GetNumericValue(Rows.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Customer"), -1))
                    SL_AccDocPatternType_InvoiceH_ID = CLng(Validating.GetNumericValue(Rows.Rows(0)("SL_AccDocPatternType_InvoiceReturnH_ID"), -1))
                Else
                    ERP_Common.PublicVariables.Err_.ErrDesc = "فاکتور برگشت از فروش در پایگاه داده یافت نشد"
                    ' Exit Try leaves RetVal False, and the message set just above stays in Err_
                    ' for the caller; every later check follows this pattern.
                    Exit Try
                End If

                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' Read from application settings on each call; it decides below whether the
                ' item-total line exists.
                InventoryRecordSystem = GN_AppSetting.Get_InventoryRecordSystem

                Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                ' The person ID found here drives both the slot 4 account and the float account
                ' lookup.
                GN_Person_ID = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID(GN_Person_GN_Fix_PersonType_ID_Customer)
                '----------------------------------------------------------------------------------------------
                'ارجاع و اخذ شماره سرگروه ها از سر فصلها
                Dim AC_AccountTree_ForOtherParts As New AC_AccountTree_ForOtherParts

                '###########################################################
                'Get AC_AccountTree_ID_ for sotoone 27
                'فروش و برگشت از فروش
                Dim AC_AccountTree_ID_S27 As Int64 = _
                AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(27, SL_AccDocPatternType_InvoiceH_ID)

                ' Slot 27 is required only when inventory system 1 will post the item-total line.
                ' Otherwise a -1 is tolerated, because that line is never written.
                If AC_AccountTree_ID_S27 = -1 And InventoryRecordSystem = 1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به برگشت از فروش یافت نشد"
                    Exit Try
                End If
                '###########################################################
                'AC_AccountTree_ID for sotoone 28
                'مالیات بر برگشت از فروش
                Dim AC_AccountTree_ID_S28 As Int64 = _
                AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(28, SL_AccDocPatternType_InvoiceH_ID)
                ' Each header-level check requires its account only when the matching amount is
                ' positive, so an invoice without tax needs no tax account configured.
                If AC_AccountTree_ID_S28 = -1 And (TaxTot + TaxTotItem) > 0 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به مالیات برگشت از فروش یافت نشد"
                    Exit Try
                End If
                '###########################################################
                'Get AC_AccountTree_ID_ for sotoone 29
                'تخفیفات برگشت از فروش
                Dim AC_AccountTree_ID_S29 As Int64 = _
                AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(29, SL_AccDocPatternType_InvoiceH_ID)
                ' These lookups all run before any insert, so a missing discount account aborts
                ' with the document still untouched.
                If AC_AccountTree_ID_S29 = -1 And (DiscountTot + DiscountTotItem) > 0 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به تخفیفات برگشت از فروش یافت نشد"
                    Exit Try
                End If
                '###########################################################
                'Get AC_AccountTree_ID_ for sotoone 4
                'بدهکاران (اشخاص تجاری) برگشت از فروش
                Dim AC_AccountTree_ID_S4 As Int64 = _
                AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(4, GN_Person_ID)
                ' Slot 4 is resolved from the person ID rather than the pattern. It is required
                ' unconditionally, even when PayableTot is zero and no customer line will be
                ' posted.
                If AC_AccountTree_ID_S4 = -1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"
                    Exit Try
                End If


                'Get AC_AccountFloat_ID ************************************************************
                Dim AC_AccountFloat_ID As Int64 = -1
                Dim GN_Person As New ERP_DatabaseLayer.General.GN_Person
                ' Float account of the customer; only the customer line passes it, and every other
                ' line passes -1 in that position.
                AC_AccountFloat_ID = GN_Person.Get_AC_AccountFloat_ID(GN_Person_ID)

                '--------------------------
                Dim AC_DocD As New AC_DocD(Me.Transaction_, Me.Connection_)

                ' Refetched from Get_New_SortInDocH before each insert, so it reflects lines
                ' already written earlier in this call.
                Dim SortInDocH As Int64 = 0
                ' Local counter incremented before each insert. With tax, one increase row and a
                ' customer line, the three lines get 1, 2 and 3.
                Dim SortInDocD As Integer = 0
                ' Regenerated before every insert so each line carries its own identifier.
                Dim UniqueIdentifier_ As String = ""
                Desc = ""
                ' One description shared by every line of this invoice, built from its document
                ' number and FDate text.
                Desc = Desc & "فاکتور برگشت از فروش شماره " & SL_InvoiceReturnH_DocNo & " به تاریخ " & SL_InvoiceReturnH_Fdate

                '*****************************************************************************************
                '*****************************************************************************************
                '*****************************************************************************************
                AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH
                ' Source row ID stamped on every line together with AC_Fix_AutoDoc.
                Dim ID As Int64 = SL_InvoiceReturnH_ID_
                Select Case AutoDocMode_
                    ' INSERT posts in a fixed order (item total, tax, each increase, discount,
                    ' each decrease, customer), and that order is the SortInDocD sequence.
                    Case AutoDocMode.INSERT

                        '****************************************************************************************
                        'قیمت تمام شده برگشت از فروش
                        If InventoryRecordSystem = 1 Then
                            ' Item-total line; a zero or negative ItemTotItem posts nothing, and
                            ' the amount goes in the first amount argument.
                            If ItemTotItem > 0 Then

                                UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                                SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                                SortInDocD += 1
                                ' The customer line is the only one that passes something other
                                ' than -1 as the third argument; all other lines send -1 in the
                                ' three positions after the account.
                                If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S27, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                                   ItemTotItem, 0, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then
                                    ' A failed insert stops posting at once; lines already written
                                    ' in this call are not removed here.
                                    Exit Try
                                End If

                            End If
                        ElseIf InventoryRecordSystem = 2 Then

                        End If
                        '****************************************************************************************
                        'مالیات برگشت از فروش
                        If (TaxTot + TaxTotItem) > 0 Then

                            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                            SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocD += 1
                            ' The tax line also uses the first amount argument, with header and
                            ' item tax combined; for example 90 plus 10 posts 100 and 0.
                            If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S28, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                               TaxTot + TaxTotItem, 0, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then

                                Exit Try
                            End If

                        End If
                        '****************************************************************************************
                        'اضافات برگشت فروش
                        'فاکتور برگشت از فروش انبار- اضافات

                        '-------------------------------------------------------------------
                        Dim SL_InvoiceReturnIncrease As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnIncrease
                        ' Increase rows that belong to this invoice; an empty table posts no
                        ' increase lines.
                        Dim Rows2 As DataTable = SL_InvoiceReturnIncrease.Select_All(SL_InvoiceReturnH_ID_, "")
                        Dim Foreach2 As Int32

                        ' Each row posts a line even when its amount is zero, because no amount
                        ' check guards this insert.
                        For Foreach2 = 0 To Rows2.Rows.Count - 1
                            Dim SL_InvoiceIncreaseType_ID As Int64 = CLng(Validating.GetNumericValue(Rows2.Rows(Foreach2)("SL_InvoiceIncreaseType_ID"), -1))
                            Dim IncreaseTot As Decimal = Validating.GetNumericValue(Rows2.Rows(Foreach2)("IncreaseTot"), 0)

                            '###########################################################
                            'اضافات برگشت از فروش انبار
                            '###########################################################
                            '###########################################################
                            Dim AC_AccountTree_ID_S30 As Int64 = _
                            AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(30, SL_InvoiceIncreaseType_ID)
                            ' Resolved per row by increase type. A missing account aborts
                            ' mid-document, after the item and tax lines may already have been
                            ' written.
                            If AC_AccountTree_ID_S30 = -1 Then
                                ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به اضافات برگشت از فروش یافت نشد"
                                Exit Try
                            End If

                            'Insert ------------------------------------
                            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                            SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocD += 1
                            ' Increases use the first amount argument, like the item and tax
                            ' lines.
                            If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S30, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                               IncreaseTot, 0, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then

                                Exit Try
                            End If
                            'Insert ==================================
                        Next
                        '****************************************************************************************
                        'تخفیفات برگشت فروش

                        If (DiscountTot + DiscountTotItem) > 0 Then
                            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                            SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocD += 1
                            ' The discount uses the second amount argument, opposite items, tax
                            ' and increases; 30 plus 20 posts 0 and 50.
                            If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S29, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                               0, DiscountTot + DiscountTotItem, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then

                                Exit Try
                            End If
                        End If
                        '****************************************************************************************
                        'کسورات برگشت فروش
                        '-------------------------------------------------------------------
                        Dim SL_InvoiceReturnDecrease As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnDecrease
                        Dim Rows3 As DataTable = SL_InvoiceReturnDecrease.Select_All(SL_InvoiceReturnH_ID_, "")
                        Dim Foreach3 As Int32
                        For Foreach3 = 0 To Rows3.Rows.Count - 1
                            Dim SL_InvoiceDecreaseType_ID As Int64 = CLng(Validating.GetNumericValue(Rows3.Rows(Foreach3)("SL_InvoiceDecreaseType_ID"), -1))
                            Dim DecreaseTot As Decimal = Validating.GetNumericValue(Rows3.Rows(Foreach3)("DecreaseTot"), 0)

                            '###########################################################
                            'کسورات برگشت از فروش انبار
                            '###########################################################
                            '###########################################################
                            Dim AC_AccountTree_ID_S31 As Int64 = _
                            AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(31, SL_InvoiceDecreaseType_ID)
                            ' Decrease accounts are resolved per decrease type, with the same
                            ' mid-document abort as the increase loop.
                            If AC_AccountTree_ID_S31 = -1 Then
                                ERP_Common.PublicVariables.Err_.ErrDesc = "سر فصل مربوط به کسورات برگشت از فروش یافت نشد"
                                Exit Try
                            End If

                            'Insert ------------------------------------
                            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                            SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocD += 1
                            ' Decreases use the second amount argument, the same side as
                            ' discounts, and like increases they post even at zero.
                            If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S31, -1, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                               0, DecreaseTot, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then

                                Exit Try
                            End If
                            'Insert ==================================
                        Next
                        '****************************************************************************************
                        'بدهکار اشخاص برگشت از فروش
                        If PayableTot > 0 Then
                            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                            SortInDocH = AC_DocD.Get_New_SortInDocH(AC_DocH_ID_)
                            SortInDocD += 1
                            ' The customer line uses the second amount argument. It is the only
                            ' line that carries the person's float account.
                            If AC_DocD.Insert_(AC_DocH_ID_, AC_AccountTree_ID_S4, AC_AccountFloat_ID, -1, -1, ERP_Common.Enums.GN_Fix_Systems.Accounting, _
                                               0, PayableTot, SortInDocH, AC_Fix_AutoDoc, ID, SortInDocD, Desc, UniqueIdentifier_) = False Then

                                Exit Try
                            End If
                        End If

                    ' UPDATE and any other mode post nothing and still return True.
                    Case AutoDocMode.UPDATE
                    Case Else
                End Select

                '***********************************************************************************
                RetVal = True
            Catch ex As Exception
                ' An exception is recorded in Err_ under this routine's name, and the method
                ' returns False.
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.SL_InvoiceReturnH_1"
                End With
            End Try

            Return RetVal
        End Function

#End Region

#Region "Create & Update & Delete AutoDoc"

        ''' <summary>
        ''' Posts the automatic lines for one source row into the header for FDate_ and the given
        ''' system, returning True on success. Old lines for the same kind and row are deleted
        ''' first, so a repeat call replaces them rather than adding duplicates. Any failing step
        ''' returns False with its reason in Err_.
        ''' </summary>
        Public Function Create_AutoDoc(ByVal RowID_ As Int64, ByVal FDate_ As String, ByVal AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Boolean
            Dim RetVal As Boolean = False

            Try
                ' Clears earlier errors, so any message found after a False result comes from this
                ' call.
                ERP_Common.PublicVariables.Err_.ClearErr()
                '1)
                If Me.Validating_Create_AutoDoc(FDate_, GN_Fix_Systems_ID_) = False Then
                    Exit Try
                End If

                '2)
                Dim AC_DocH_ID_ As Int64
                'ایجاد سند خودکار و انتقال شناسه آن
                AC_DocH_ID_ = Get_Ac_DocH_ID_IN_AutomaticMode(FDate_, GN_Fix_Systems_ID_)
                ' -1 means the header was neither found nor created; that step leaves its own
                ' message in Err_ when it caught an exception.
                If AC_DocH_ID_ = -1 Then
                    Exit Try
                End If

                '3)
                'حذف سند خودکار
                Dim AC_DocD As New AC_DocD(Me.Transaction_, Me.Connection_)
                ' Removes lines previously posted for this kind and source row. If deletion fails,
                ' nothing new is posted.
                Dim Result As Boolean = AC_DocD.Delete_3(AC_Fix_AutoDoc_, RowID_)
                If Result = False Then
                    Exit Try
                End If

                '4)ثبت سند خودکار
                Select Case AC_Fix_AutoDoc_
                    'چک های واگذار شده سال های قبل --  پرداختنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequePayD_0
                        ' Every case passes INSERT; some handlers also take False and -1 as their
                        ' last two arguments.
                        If TR_ChequePayD_0(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'چک های واگذار شده -  پرداختنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequePayD_1
                        If TR_ChequePayD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        'چک های واگذار شده قابل وصول  سال های قبل  --  پرداختنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_0
                        ' ChequePay_0 and ChequePay_1 are served by TR_ChequePayD_2 and
                        ' TR_ChequePayD_3, so handler names do not match enum names here.
                        If TR_ChequePayD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'چک های واگذار شده قابل وصول  --  پرداختنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_1
                        If TR_ChequePayD_3(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        '_____________________________

                        'اسناد دریافتنی در جریان وصول --  دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecH_1
                        If TR_ChequeRecH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'برگشت از وصول چکهای دریافتنی مشتری-- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_1
                        If TR_ChequeRecD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        'ابطال وصول چکهای دریافتنی مشتری-- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_2
                        If TR_ChequeRecD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        '4)
                        'خرید از مشتری ( چکهای واگذار شده سال های قبل ) --  جدول: چکهای واگذار شده به اشخاص - چکهای پرداختنی
                        'چک های واگذار شده سال های قبل -- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_3
                        If TR_ChequeRecD_3(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'خرید از مشتری  ( چکهای واگذار شده  ) --  جدول: چکهای واگذار شده به اشخاص  - چکهای پرداختنی
                        'چک های واگذار شده -- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_4
                        If TR_ChequeRecD_4(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If
                        '4-2)
                        'خرید از مشتری ( چکهای قابل وصول سال های قبل  ) --  جدول: چکهای قابل وصول  - چکهای پرداختنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_5
                        If TR_ChequeRecD_5(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        '-----------------------------------
                        'ابطال خرید از مشتریCancel2- 
                        'Cancel5-4- 
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.Cancel5
                        ' The two cancel kinds go to TR_ChequeRecD_6 and TR_ChequeRecD_7.
                        If TR_ChequeRecD_6(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        'Cancel4-2- 
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.Cancel4
                        If TR_ChequeRecD_7(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If


                        'برگشت از سپرده سال های قبل -- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_8
                        If TR_ChequeRecD_8(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'حذف سپرده سال های قبل -- دریافتنی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.ChequeRecD_9
                        If TR_ChequeRecD_9(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        '***********************************


                        '******************************************
                        'فرم تغییر وضعیت سپرده ها- سپرده کوتاه مدت
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SafteH1
                        If TR_SafteH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'فرم تغییر وضعیت سپرده ها- سپرده بلند مدت
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SafteH2
                        If TR_SafteH_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'آزادسازی سپرده کوتاه مدت
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SafteD_1
                        If TR_SafteD_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'آزادسازی سپرده کوتاه مدت
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SafteD_2
                        If TR_SafteD_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        '******************************************
                        'دریافت صندوق
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.Cash_1
                        If TR_Cash_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'پرداخت صندوق
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.Cash_2
                        If TR_Cash_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        '******************************************
                        'دریافت بانک
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankTransaction_1
                        If TR_BankTransaction_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'پرداخت بانک
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankTransaction_2
                        If TR_BankTransaction_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        'بین بانکی
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankToBank_1
                        If TR_BankToBank_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If
                        '******************************************

                        'صندوق به صندوق
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.CofferToCoffer_1
                        If TR_CofferToCoffer_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT, False, -1) = False Then
                            Exit Try
                        End If

                        '******************************************
                        'پرداختنی چک اسناد
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankDraft_1
                        If TR_Draft_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        '******************************************
                        'سند دریافتی و پرداختنی از محل درآمد هزینه، تنخواه و علی الحساب
                        'پرداخت نقدی از صندوق
                        'Cash
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankTransaction_2_1
                        If TR_BankTransaction_2_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        'واریز به بانک ... سند پرداختنی 
                        'BankTransaction
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.BankTransaction_2_2
                        If TR_BankTransaction_2_2(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If


                        '*************************************************
                        'رسید- پرداخت
                        '*************************************************
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.RecPayH_1
                        If TR_RecPayH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.RecPayH_2
                        ' RecPayH_2 is handled by the same TR_RecPayH_1 as RecPayH_1.
                        If TR_RecPayH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If
                        '*************************************************
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH
                        If PR_InvoiceH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If
                        '*************************************************
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH
                        If PR_InvoiceReturnH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If
                        '*************************************************
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH
                        If SL_InvoiceH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If
                        '*************************************************
                    Case ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH
                        ' Sales returns reach SL_InvoiceReturnH_1 with the header just found or
                        ' created. A kind with no case in this Select posts nothing, yet still
                        ' returns True after its old lines were deleted.
                        If SL_InvoiceReturnH_1(RowID_, AC_DocH_ID_, AutoDocMode.INSERT) = False Then
                            Exit Try
                        End If

                        '*************************************************

                End Select

                '5)

                RetVal = True
            Catch ex As Exception
                ' Exceptions are recorded under this routine's name; lines already deleted or
                ' posted are not undone here.
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.Create_AutoDoc"
                End With
            End Try

            '-----------------------
            Return RetVal
        End Function
        ''' <summary>
        ''' Returns False with a message in Err_ when FDate_ lies outside the current financial year
        ''' or when the system's header for that date is locked for editing; otherwise True.
        ''' </summary>
        Private Function Validating_Create_AutoDoc(ByVal FDate_ As String, ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Boolean
            '1-
            'تاریخ بررسی شود که در محدوده تاریخ دوره مالی باشد
            Dim AC_DocD As New AC_DocD
            ' The bounds are inclusive: a date equal to FDateStart or FDateEnd passes.
            If FDate_ < ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart Or _
               FDate_ > ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd Then

                ERP_Common.PublicVariables.Err_.ErrDesc = "تاریخ سند در محدوده تاریخ دوره مالی نمی باشد"
                Return False
            End If

            '2-
            'دستور ثبت سند خودکار برایسندی که در حالت ویرایش می باشد، صادر شده است
            Dim AC_DocH As New AC_DocH
            Dim AC_DocH_ID_ As Int64 = -1
            ' Looks up the same header that Get_Ac_DocH_ID_IN_AutomaticMode will use, so a header
            ' open in an editor blocks posting into it. This AC_DocH is constructed without the
            ' transaction and connection arguments.
            AC_DocH_ID_ = AC_DocH.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, FDate_)
            ' The lock check still runs when the lookup returned -1 because no header exists yet
            ' for this date.
            If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) = True Then

                ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                Return False
            End If

            Return True
        End Function
        ''' <summary>
        ''' Returns the automatic header for this system and date, creating one with the next
        ''' document number when none exists. An exception is recorded in Err_, and any failure
        ''' reaches the caller as -1.
        ''' </summary>
        Private Function Get_Ac_DocH_ID_IN_AutomaticMode(ByVal FDate_ As String, ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems) As Int64
            Dim RetVal As Int64 = -1

            ' The outer Try has only an empty Finally; errors are caught by the inner Try.
            Try
                '-----------------------------------
                Dim AC_DocH_ As AC_DocH

                Try
                    ' Built with the shared transaction and connection, the same objects the
                    ' AC_DocD writers receive.
                    AC_DocH_ = New AC_DocH(Me.Transaction_, Me.Connection_)
                    RetVal = AC_DocH_.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, FDate_)

                    ' Creation happens only when no header exists, so all postings for one system
                    ' and date share a single header.
                    If RetVal = -1 Then
                        Dim New_DocNo_ As Int64
                        Dim DocDesc_ As String
                        Dim LastRowUniqueIdentifier_ As String

                        ' The document number comes from Get_New_DocNo at the moment the header is
                        ' created.
                        New_DocNo_ = AC_DocH_.Get_New_DocNo()
                        DocDesc_ = ""
                        ' A fresh identifier is stored with the header so its new row ID can be
                        ' found afterwards, because Insert_ returns only a Boolean.
                        LastRowUniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                        'True :INSERT AC_DocH
                        If AC_DocH_.Insert_(New_DocNo_, FDate_, _
                                            ERP_Common.Enums.AC_Fix_DocHType.AutomaticDoc, _
                                            GN_Fix_Systems_ID_, DocDesc_, LastRowUniqueIdentifier_) = False Then
                            ' Exit Try here leaves the inner Try with RetVal still -1.
                            Exit Try
                        End If

                        ' Finds the new header through the identifier stored with it; this row ID
                        ' is what the caller receives.
                        RetVal = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", LastRowUniqueIdentifier_))
                    End If

                Catch ex As Exception
                    With ERP_Common.PublicVariables.Err_
                        .ErrDesc = Err.Description
                        .ErrNumber = CStr(Err.Number)
                        .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AutoDoc.Get_Ac_DocH_ID_IN_AutomaticMode"
                    End With
                End Try

            Finally
            End Try

            Return RetVal
        End Function
        '***************************************************

#End Region


    End Class
End Namespace
