' Computes a debit balance as of a given date for one bank account, one coffer or one person, by
' building a T-SQL batch, running it with three parameters and reading back one scalar. Each batch
' starts from the opening balance stored on the entity's own row. It adds the summed increases
' (the Bed variables) and subtracts the summed decreases (the Bes variables), counting only
' movements dated strictly before the date; a negative result means a credit balance. The three
' functions share only the connection string, the current company and the Err_ record, and each
' opens and closes its own connection, so no call order is required.
Imports ERP_Common.PublicVariables

Namespace Treasury
    Public Class TR_Functions
        ''' <summary>
        ''' Prefix for the ErrRutine field, so a recorded error names this class followed by the
        ''' failing function's name through NameOf.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Functions."

#Disable Warning IDE1006 ' Naming Styles
        ''' <summary>
        ''' Returns the debit balance of one bank account before FDate_. The two flags decide
        ''' whether cheques not yet cleared are included: received ones as an extra increase
        ''' (Bed_6), issued ones as an extra decrease (Bes_5). When a flag is False, its SELECT is
        ''' never added to the batch, so its variable keeps its default of 0. On any exception the
        ''' function returns 0 and fills Err_, so callers must check Err_ to tell a failure from a
        ''' real zero balance.
        ''' </summary>
        Public Function MondehBedehkarBank_For_One_BankAccount(TR_BankAccount_ID_ As Long, FDate_ As String, Show_ChequePay_DarJarianVosol_ As Boolean, Show_ChequeRec_DarJarianVosol_ As Boolean) As Decimal
#Enable Warning IDE1006 ' Naming Styles
            ' Stays 0 unless ExecuteScalar completes; both Catch blocks leave it untouched.
            Dim Result_ As Decimal = 0
            ' Opened only after the SQL text is complete, and closed in Finally whether the query
            ' succeeds or throws.
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Cmd As New SqlClient.SqlCommand
            Try
                ' Str_ grows into one batch that runs as a single command text. The commented-out
                ' DECLARE lines record the three parameters that the command later supplies
                ' through Parameters.AddWithValue; they must stay commented, or the batch would
                ' declare the same names twice and fail.
                Dim Str_ As String = ""
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پارامترهای فانکشن" & vbCrLf
                Str_ &= "--DECLARE @FDate AS CHAR(10) --تاریخی که محاسبه تا آن تاریخ انجام خواهد شده" & vbCrLf
                Str_ &= "--DECLARE @TR_BankAccount_ID AS BIGINT " & vbCrLf
                Str_ &= "--DECLARE @GN_Company_ID AS SMALLINT" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی حساب بانکی" & vbCrLf
                ' Each increase source gets its own MONEY variable, so every category can be
                ' summed by a separate SELECT and combined at the end.
                Str_ &= "DECLARE @Bed_1 AS MONEY --انتقال وجه از صندوق به بانک" & vbCrLf
                Str_ &= "DECLARE @Bed_2 AS MONEY --واریز به بانک" & vbCrLf
                Str_ &= "DECLARE @Bed_3 AS MONEY --اعلام وصول چک دریافتی به حساب خوابانده شده" & vbCrLf
                Str_ &= "DECLARE @Bed_4 AS MONEY --انتقال وجه از سایر حسابهای بانکی" & vbCrLf
                Str_ &= "DECLARE @Bed_5 AS MONEY --حواله های واریزی" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                Str_ &= "DECLARE @Bed_6 AS MONEY --چکهای دریافتی در جریان وصول" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--عوامل کاهش موجودی حساب بانکی" & vbCrLf
                Str_ &= "DECLARE @Bes_1 AS MONEY --انتقال وجه از بانک به صندوق" & vbCrLf
                Str_ &= "DECLARE @Bes_2 AS MONEY --انتقال وجه به سایر حسابهای بانکی" & vbCrLf
                Str_ &= "DECLARE @Bes_3 AS MONEY --برداشت از بانک" & vbCrLf
                Str_ &= "DECLARE @Bes_4 AS MONEY --پاس کردن چک پرداختی" & vbCrLf
                Str_ &= "--عوامل کاهش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                Str_ &= "DECLARE @Bes_5 AS MONEY --چکهای پرداختی وصول نشده" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقادیر پیش فرض متغیرها" & vbCrLf
                ' These defaults matter for the flag-controlled blocks: when a block is left out,
                ' its variable is never reassigned and contributes 0 to the final formula.
                Str_ &= "SET @Bed_1 = 0" & vbCrLf
                Str_ &= "SET @Bed_2 = 0" & vbCrLf
                Str_ &= "SET @Bed_3 = 0" & vbCrLf
                Str_ &= "SET @Bed_4 = 0" & vbCrLf
                Str_ &= "SET @Bed_5 = 0" & vbCrLf
                Str_ &= "SET @Bed_6 = 0" & vbCrLf
                Str_ &= "SET @Bes_1 = 0" & vbCrLf
                Str_ &= "SET @Bes_2 = 0" & vbCrLf
                Str_ &= "SET @Bes_3 = 0" & vbCrLf
                Str_ &= "SET @Bes_4 = 0" & vbCrLf
                Str_ &= "SET @Bes_5 = 0" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقدار دهی متغیرها از روی اطلاعات سیستم خزانه داری" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی حساب بانکی" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه از صندوق به بانک" & vbCrLf
                ' SELECT @var = SUM(...) always assigns, even when no rows match, and SUM over no
                ' rows is NULL; this is why the IS NULL resets near the end are needed. The test
                ' A.FDate < @FDate compares CHAR values, so it is chronological only for
                ' fixed-width, zero-padded dates such as '1392/12/28', which sorts before
                ' '1392/12/29'; entries dated on @FDate itself are excluded.
                Str_ &= "SELECT @Bed_1 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--واریز به بانک" & vbCrLf
                ' In TR_BankTransaction_2 the direction comes from the linked
                ' TR_BankTransactionType row, not from a column of its own. Because the WHERE
                ' clause tests BTT, a row whose type has no match yields NULL there and drops out,
                ' even though the join is a LEFT JOIN.
                Str_ &= "SELECT @Bed_2 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
                Str_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--اعلام وصول چک دریافتی به حساب خوابانده شده" & vbCrLf
                ' Amounts for received cheques come from the header (CRH.Tot), while the filters
                ' apply to the detail row A. Each surviving detail row adds its header's full
                ' total, so two surviving detail rows under one header would add that total twice.
                Str_ &= "SELECT @Bed_3 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 7)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                ' Keeps only detail rows that no other detail row of the same header points to
                ' through TR_ChequeRecD_ID, that is, the last action in each chain. Example: rows
                ' 10 (pointer NULL) and 11 (pointer 10) give the list {-1, 10}, so row 10 is
                ' dropped and row 11 is kept. ISNULL maps NULL pointers to -1 because a NULL in a
                ' NOT IN list makes the test UNKNOWN for every row, which would drop them all.
                Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه از سایر حسابهای بانکی" & vbCrLf
                ' TR_BankToBank is counted here on its To side and in Bes_2 on its From side. A
                ' transfer of 100 therefore raises the receiving account by 100 and lowers the
                ' sending account by 100.
                Str_ &= "SELECT @Bed_4 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankToBank A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID_To = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--حواله های واریزی" & vbCrLf
                ' Drafts are dated by FDate1 rather than FDate. The same TR_Draft rows also
                ' appear, filtered by person, as Bes_4 in the person balance.
                Str_ &= "SELECT @Bed_5 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Draft A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.FDate1 < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                ' Only when the caller asks for received cheques in the collection stage is this
                ' SELECT added; otherwise @Bed_6 stays 0.
                If Show_ChequeRec_DarJarianVosol_ Then
                    Str_ &= "--عوامل افزایش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                    Str_ &= "--------------------------" & vbCrLf
                    Str_ &= "--چکهای دریافتی در جریان وصول" & vbCrLf
                    ' Unlike Bed_3, this block filters on the header's FDate2 instead of the
                    ' detail's FDate, so a cheque in this stage counts once FDate2 is before
                    ' @FDate. The same chain exclusion as in Bed_3 keeps only each cheque's latest
                    ' action.
                    Str_ &= "SELECT @Bed_6 = SUM(CRH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 5)" & vbCrLf
                    Str_ &= "AND (CRH.FDate2 < @FDate)" & vbCrLf
                    Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                    Str_ &= "--------------------------" & vbCrLf
                End If
                Str_ &= "--عوامل کاهش موجودی حساب بانکی" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه از بانک به صندوق" & vbCrLf
                ' Reads the same TR_BankTransaction table as Bed_1, with type 2 instead of 1. The
                ' coffer function reads these rows by TR_Coffer_ID with the opposite sign, type 1
                ' lowering the coffer and type 2 raising it, so one row moves money between the
                ' two balances.
                Str_ &= "SELECT @Bes_1 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه به سایر حسابهای بانکی" & vbCrLf
                ' The From side of TR_BankToBank, mirroring Bed_4; a row whose From and To are the
                ' same account would add and subtract the same amount.
                Str_ &= "SELECT @Bes_2 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankToBank A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID_From = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--برداشت از بانک" & vbCrLf
                ' Mirrors Bed_2 on the same table and lookup, with type 2 marking a decrease.
                Str_ &= "SELECT @Bes_3 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
                Str_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                Str_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--پاس کردن چک پرداختی" & vbCrLf
                ' Issued cheques reach a bank account only through the chain detail → header →
                ' cheque book page → cheque book. The WHERE test on CB.TR_BankAccount_ID drops any
                ' row where a link in that chain is missing. Unlike the received-cheque blocks,
                ' the amount is the detail's own Tot.
                Str_ &= "SELECT @Bes_4 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequePayD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                ' Both action values 2 and 3 count as money already taken from the account.
                Str_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(2,3))" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                ' The same latest-action-only rule as for received cheques, applied to
                ' TR_ChequePayD and its TR_ChequePayD_ID pointer, with -1 again replacing NULL.
                Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CPD.TR_ChequePayD_ID,-1) FROM TR_ChequePayD CPD WHERE (CPD.TR_ChequePayH_ID = A.TR_ChequePayH_ID) ))" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                ' Without this flag @Bes_5 stays 0, and issued cheques that have not cleared leave
                ' the balance unchanged.
                If Show_ChequePay_DarJarianVosol_ Then
                    Str_ &= "--عوامل کاهش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                    Str_ &= "--------------------------" & vbCrLf
                    Str_ &= "--چکهای پرداختی وصول نشده" & vbCrLf
                    ' Action values 1 and 5 are the ones treated as not yet cleared. As in Bed_6,
                    ' the date test uses the header's FDate2, and a row is counted only while it
                    ' is the chain's latest action.
                    Str_ &= "SELECT @Bes_5 = SUM(A.Tot)" & vbCrLf
                    Str_ &= "FROM TR_ChequePayD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(1,5))" & vbCrLf
                    Str_ &= "AND (CPH.FDate2 < @FDate)" & vbCrLf
                    Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CPD.TR_ChequePayD_ID,-1) FROM TR_ChequePayD CPD WHERE (CPD.TR_ChequePayH_ID = A.TR_ChequePayH_ID) ))" & vbCrLf
                    Str_ &= "----------------------------------------------------" & vbCrLf
                End If
                Str_ &= "--مانده بدهکار اول دوره حساب بانکی" & vbCrLf
                Str_ &= "DECLARE @MonBed_AvalDore AS MONEY --مانده بدهکار اول دوره بانک" & vbCrLf
                Str_ &= "DECLARE @RemainedTot AS MONEY --مانده اول دوره بانک" & vbCrLf
                Str_ &= "DECLARE @AC_Fix_RemainedType_ID AS TINYINT --نوع مانده اول دوره بانک" & vbCrLf
                ' The opening balance is read from the account's own row by RowID, with no company
                ' filter. If no row matches, @RemainedTot and @AC_Fix_RemainedType_ID stay NULL.
                Str_ &= "SELECT @RemainedTot = ISNULL(A.RemainedTot,0)" & vbCrLf
                Str_ &= ",@AC_Fix_RemainedType_ID = A.AC_Fix_RemainedType_ID " & vbCrLf
                Str_ &= "FROM TR_BankAccount A" & vbCrLf
                Str_ &= "WHERE (A.RowID = @TR_BankAccount_ID)" & vbCrLf
                ' Types 1 and 2 keep RemainedTot as it is, and type 3 negates it, so 500 stored
                ' with type 3 becomes -500. Any other type value, or a missing row, leaves
                ' @MonBed_AvalDore NULL, and by T-SQL null arithmetic the final @MonBed is then
                ' NULL as well.
                Str_ &= "IF @AC_Fix_RemainedType_ID = 1 --بدون مانده" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 2 --بدهکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 3 --بستانکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = -(@RemainedTot)" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "--محاسبه مانده بدهکار بانک" & vbCrLf
                Str_ &= "DECLARE @MonBed AS MONEY" & vbCrLf
                Str_ &= "SET @MonBed = 0" & vbCrLf
                ' Turns the NULLs from SUM over no rows back into 0. Without these resets, one
                ' category with no movements would make the whole sum NULL.
                Str_ &= "IF @Bed_1 IS NULL SET @Bed_1 = 0" & vbCrLf
                Str_ &= "IF @Bed_2 IS NULL SET @Bed_2 = 0" & vbCrLf
                Str_ &= "IF @Bed_3 IS NULL SET @Bed_3 = 0" & vbCrLf
                Str_ &= "IF @Bed_4 IS NULL SET @Bed_4 = 0" & vbCrLf
                Str_ &= "IF @Bed_5 IS NULL SET @Bed_5 = 0" & vbCrLf
                Str_ &= "IF @Bed_6 IS NULL SET @Bed_6 = 0" & vbCrLf
                Str_ &= "IF @Bes_1 IS NULL SET @Bes_1 = 0" & vbCrLf
                Str_ &= "IF @Bes_2 IS NULL SET @Bes_2 = 0" & vbCrLf
                Str_ &= "IF @Bes_3 IS NULL SET @Bes_3 = 0" & vbCrLf
                Str_ &= "IF @Bes_4 IS NULL SET @Bes_4 = 0" & vbCrLf
                Str_ &= "IF @Bes_5 IS NULL SET @Bes_5 = 0" & vbCrLf
                ' Example: an opening balance of -500, increases summing to 1200 and decreases
                ' summing to 300 give (-500 + 1200) - 300 = 400. A negative result, such as -50,
                ' means the account is in credit.
                Str_ &= "SET @MonBed = (@MonBed_AvalDore + @Bed_1 + @Bed_2 + @Bed_3 + @Bed_4 + @Bed_5 + @Bed_6) - (@Bes_1 + @Bes_2 + @Bes_3 + @Bes_4 + @Bes_5)" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--نمایش مانده بدهکار بانک" & vbCrLf
                Str_ &= "--اگر مقدار منفی باشد یعنی بستانکار است" & vbCrLf
                ' The batch's only result set is this one-row, one-column SELECT; the earlier
                ' SELECT statements only assign variables and return no rows, so ExecuteScalar
                ' reads this value.
                Str_ &= "SELECT @MonBed AS MonBed" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "" & vbCrLf
                Dim A_ As String = ""
                ' Runs the batch's reads at READ UNCOMMITTED, so they take no shared locks and may
                ' count rows from transactions that have not yet committed.
                A_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                A_ &= Str_ & vbCrLf
                A_ &= "" & vbCrLf
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = A_
                    ' The value is in seconds, which allows the chain subqueries over the cheque
                    ' tables a long time to run.
                    .CommandTimeout = 2000
                    ' The company comes from the shared CurrentCompanyInfo_, not from a parameter.
                    ' FDate_ is passed as a string, so its format must match the stored CHAR dates
                    ' for the < comparisons to order correctly.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                    .Parameters.AddWithValue("@FDate", FDate_)
                End With

                ' ExecuteScalar returns the MonBed column of the final SELECT, and GetNumericValue
                ' converts it to a number, with 0 passed as its second argument.
                Result_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarBank_For_One_BankAccount)
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarBank_For_One_BankAccount)
                End With
            Finally
                ' Runs on success and on failure; the connection is closed only when Open had
                ' succeeded.
                Cmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result_
        End Function

#Disable Warning IDE1006 ' Naming Styles
        Public Function MondehBedehkarCoffer_For_One_Coffer(TR_Coffer_ID_ As Long, FDate_ As String, Show_ChequeRec_VosolNashode_ As Boolean, Show_ChequeRec_Bargashti_ As Boolean) As Decimal
#Enable Warning IDE1006 ' Naming Styles
            Dim Result_ As Decimal = 0
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Cmd As New SqlClient.SqlCommand
            Try
                ' Unlike the bank batch, this one starts with a blank line; that changes only the
                ' text sent, not the result.
                Dim Str_ As String = ""
                Str_ &= vbCrLf
                Str_ &= "--مانده بدهکار صندوق" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پارامترهای فانکشن" & vbCrLf
                Str_ &= "--DECLARE @FDate AS CHAR(10)= '1392/12/29' --تاریخی که محاسبه تا آن تاریخ انجام خواهد شده" & vbCrLf
                Str_ &= "--DECLARE @TR_Coffer_ID AS BIGINT = 1" & vbCrLf
                Str_ &= "--DECLARE @GN_Company_ID AS SMALLINT = 1" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی صندوق" & vbCrLf
                ' Both optional cheque groups are declared as increases, so when their flags are
                ' on they raise the coffer's balance; nothing here lowers it for cheques.
                Str_ &= "DECLARE @Bed_1 AS MONEY --وصول کردن چکهای دریافتی - نقد کردن" & vbCrLf
                Str_ &= "DECLARE @Bed_2 AS MONEY --دریافت نقدی" & vbCrLf
                Str_ &= "DECLARE @Bed_3 AS MONEY --انتقال وجه از حساب بانکی - بانک به صندوق" & vbCrLf
                Str_ &= "DECLARE @Bed_4 AS MONEY --انتقال وجه از سایر صندوقها - صندوق به صندوق" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی صندوق در آینده نزدیک" & vbCrLf
                Str_ &= "DECLARE @Bed_5 AS MONEY --چکهای دریافتی وصول نشده" & vbCrLf
                Str_ &= "DECLARE @Bed_6 AS MONEY --چکهای دریافتی برگشتی" & vbCrLf
                Str_ &= "---------------------------------------------------" & vbCrLf
                Str_ &= "---عوامل کاهش موجودی صندوق" & vbCrLf
                Str_ &= "DECLARE @Bes_1 AS MONEY --پرداخت نقدی" & vbCrLf
                Str_ &= "DECLARE @Bes_2 AS MONEY --انتقال وجه به حساب بانکی - صندوق به بانک" & vbCrLf
                Str_ &= "DECLARE @Bes_3 AS MONEY --انتقال وجه به سایر صندوقها - صندوق به صندوق" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقادیر پیش فرض متغیرها" & vbCrLf
                ' Each variable starts at 0, so @Bed_5 and @Bed_6 contribute nothing when their
                ' blocks are not appended.
                Str_ &= "SET @Bed_1 = 0" & vbCrLf
                Str_ &= "SET @Bed_2 = 0" & vbCrLf
                Str_ &= "SET @Bed_3 = 0" & vbCrLf
                Str_ &= "SET @Bed_4 = 0" & vbCrLf
                Str_ &= "SET @Bed_5 = 0" & vbCrLf
                Str_ &= "SET @Bed_6 = 0" & vbCrLf
                Str_ &= "SET @Bes_1 = 0" & vbCrLf
                Str_ &= "SET @Bes_2 = 0" & vbCrLf
                Str_ &= "SET @Bes_3 = 0" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقدار دهی متغیرها از روی اطلاعات سیستم خزانه داری" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی صندوق" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--وصول کردن چکهای دریافتی - نقد کردن" & vbCrLf
                ' The join also requires the header's action to equal the detail's action. A
                ' detail row with action 2 whose header holds another action finds no CRH row, so
                ' its CRH.Tot is NULL and SUM ignores it.
                Str_ &= "SELECT @Bed_1 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID AND A.TR_Fix_ChequeRecAction_ID = CRH.TR_Fix_ChequeRecAction_ID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Cashed cheques are matched to the coffer through the detail row's TR_Coffer_ID
                ' and dated by the detail's FDate, while the optional groups below use the
                ' header's coffer and FDate2.
                Str_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                ' The same latest-action-only rule as in the bank function, so a cheque cashed and
                ' then moved on by a later detail row no longer counts here.
                Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--دریافت نقدی" & vbCrLf
                ' Cash type 1 raises the coffer. The same TR_Cash rows, filtered by person
                ' instead, credit that person as @Bes_1 in the person balance.
                Str_ &= "SELECT @Bed_2 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Cash A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_CashType_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه از حساب بانکی - بانک به صندوق" & vbCrLf
                ' Bank transaction type 2 raises the coffer here and lowers the bank account in
                ' the bank function's @Bes_1, so a coffer and an account move in opposite
                ' directions for the same row.
                Str_ &= "SELECT @Bed_3 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه از سایر صندوقها - صندوق به صندوق" & vbCrLf
                ' The To side of TR_CofferToCoffer; the From side is subtracted in @Bes_3, so a
                ' transfer between two coffers leaves their combined balance unchanged.
                Str_ &= "SELECT @Bed_4 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_CofferToCoffer A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID_To = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--عوامل افزایش موجودی صندوق در آینده نزدیک" & vbCrLf
                ' Appended only on request. The action values 1 and 6 are counted by due date
                ' (CRH.FDate2), with the coffer taken from the header.
                If Show_ChequeRec_VosolNashode_ Then
                    Str_ &= "--------------------------" & vbCrLf
                    Str_ &= "--چکهای دریافتی وصول نشده" & vbCrLf
                    Str_ &= "SELECT @Bed_5 = SUM(CRH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (CRH.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(1,6))" & vbCrLf
                    Str_ &= "AND (CRH.FDate2 < @FDate) --تاریخ سررسید چک لحاظ شده است" & vbCrLf
                    Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                    Str_ &= "--------------------------" & vbCrLf
                End If
                ' Action values 3 and 8 are counted only when this flag is set, using the same
                ' header coffer, due-date test and chain exclusion as @Bed_5.
                If Show_ChequeRec_Bargashti_ Then
                    Str_ &= "--چکهای دریافتی برگشتی" & vbCrLf
                    Str_ &= "SELECT @Bed_6 = SUM(CRH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (CRH.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(3,8))" & vbCrLf
                    Str_ &= "AND (CRH.FDate2 < @FDate) --تاریخ سررسید چک لحاظ شده است" & vbCrLf
                    Str_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                    Str_ &= "--------------------------" & vbCrLf
                End If
                Str_ &= "--عوامل کاهش موجودی حساب بانکی" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--پرداخت نقدی" & vbCrLf
                ' Cash type 2 lowers the coffer, the reverse of @Bed_2. The extra spaces after the
                ' date condition have no effect on the SQL.
                Str_ &= "SELECT @Bes_1 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Cash A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_CashType_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)  " & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه به حساب بانکی - صندوق به بانک" & vbCrLf
                ' Bank transaction type 1 lowers the coffer here and raises the bank account in
                ' the bank function's @Bed_1.
                Str_ &= "SELECT @Bes_2 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_BankTransaction A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)  " & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--انتقال وجه به سایر صندوقها - صندوق به صندوق" & vbCrLf
                ' Mirrors @Bed_4 on the From side of the same coffer-to-coffer rows.
                Str_ &= "SELECT @Bes_3 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_CofferToCoffer A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Coffer_ID_From = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)  " & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--مانده بدهکار اول دوره صندوق" & vbCrLf
                Str_ &= "DECLARE @MonBed_AvalDore AS MONEY --مانده بدهکار اول دوره صندوق" & vbCrLf
                Str_ &= "DECLARE @RemainedTot AS MONEY --مانده اول دوره صندوق" & vbCrLf
                Str_ &= "DECLARE @AC_Fix_RemainedType_ID AS TINYINT --نوع مانده اول دوره صندوق" & vbCrLf
                ' The opening balance is read from TR_Coffer by RowID only. If the coffer row is
                ' missing or its type is outside 1 to 3, @MonBed_AvalDore stays NULL and so does
                ' the final result.
                Str_ &= "SELECT @RemainedTot = ISNULL(A.RemainedTot,0)" & vbCrLf
                Str_ &= ",@AC_Fix_RemainedType_ID = A.AC_Fix_RemainedType_ID " & vbCrLf
                Str_ &= "FROM TR_Coffer A" & vbCrLf
                Str_ &= "WHERE (A.RowID = @TR_Coffer_ID)" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 1 --بدون مانده" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 2 --بدهکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 3 --بستانکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = -(@RemainedTot)" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "--------------------------" & vbCrLf
                Str_ &= "--محاسبه مانده بدهکار صندوق" & vbCrLf
                Str_ &= "DECLARE @MonBed AS MONEY" & vbCrLf
                Str_ &= "SET @MonBed = 0" & vbCrLf
                ' As in the bank batch, these resets keep a category with no matching rows from
                ' turning the whole sum into NULL.
                Str_ &= "IF @Bed_1 IS NULL SET @Bed_1 = 0" & vbCrLf
                Str_ &= "IF @Bed_2 IS NULL SET @Bed_2 = 0" & vbCrLf
                Str_ &= "IF @Bed_3 IS NULL SET @Bed_3 = 0" & vbCrLf
                Str_ &= "IF @Bed_4 IS NULL SET @Bed_4 = 0" & vbCrLf
                Str_ &= "IF @Bed_5 IS NULL SET @Bed_5 = 0" & vbCrLf
                Str_ &= "IF @Bed_6 IS NULL SET @Bed_6 = 0" & vbCrLf
                Str_ &= "IF @Bes_1 IS NULL SET @Bes_1 = 0" & vbCrLf
                Str_ &= "IF @Bes_2 IS NULL SET @Bes_2 = 0" & vbCrLf
                Str_ &= "IF @Bes_3 IS NULL SET @Bes_3 = 0" & vbCrLf
                ' Example: an opening balance of 200 with type 2, cash receipts of 300 and cash
                ' payments of 150 give 200 + 300 - 150 = 350. With Show_ChequeRec_Bargashti_ on
                ' and 100 of cheques in that group, the result becomes 450.
                Str_ &= "SET @MonBed = (@MonBed_AvalDore + @Bed_1 + @Bed_2 + @Bed_3 + @Bed_4 + @Bed_5 + @Bed_6) - (@Bes_1 + @Bes_2 + @Bes_3 )" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--نمایش مانده بدهکار صندوق" & vbCrLf
                Str_ &= "--اگر مقدار منفی باشد یعنی بستانکار است" & vbCrLf
                Str_ &= "SELECT @MonBed AS MonBed" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "" & vbCrLf
                Str_ &= "" & vbCrLf
                Dim A_ As String = ""
                ' The same READ UNCOMMITTED prefix as the bank function, applied to this whole
                ' batch.
                A_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                A_ &= Str_ & vbCrLf
                A_ &= "" & vbCrLf
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = A_
                    .CommandTimeout = 2000
                    ' Only three parameters are supplied, and the batch refers to exactly these
                    ' three names; adding a reference to any other @name in the text would need a
                    ' matching AddWithValue here.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Coffer_ID", TR_Coffer_ID_)
                    .Parameters.AddWithValue("@FDate", FDate_)
                End With

                ' The single value from the final SELECT becomes the return value; a NULL balance
                ' caused by a missing opening type is handed to GetNumericValue like any other
                ' value.
                Result_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    ' The same two-part error number as in the bank function, with the routine
                    ' name pointing at the coffer function.
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarCoffer_For_One_Coffer)
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarCoffer_For_One_Coffer)
                End With
            Finally
                ' Cleanup matches the other functions: the command is disposed and an open
                ' connection is closed.
                Cmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result_
        End Function

#Disable Warning IDE1006 ' Naming Styles
        ''' <summary>
        ''' Returns a person's debit balance before FDate_. Here receipts from the person are
        ''' credits (Bes) and payments to them are debits (Bed), so a positive result means the
        ''' person owes. Show_ChequeTazmini_ = False restricts every cheque block to cheque type 1.
        ''' Show_Safteh_ decides whether the four promissory-note blocks (Bes_3, Bes_7, Bed_3,
        ''' Bed_7) are added at all.
        ''' </summary>
        Public Function MondehBedehkarPerson_For_One_Person(GN_Person_ID_ As Long, FDate_ As String, Show_ChequeTazmini_ As Boolean, Show_Safteh_ As Boolean) As Decimal
#Enable Warning IDE1006 ' Naming Styles
            Dim Result_ As Decimal = 0
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Cmd As New SqlClient.SqlCommand
            Try
                Dim Str_ As String = ""
                ' Unlike the bank and coffer batches, none of the blocks here exclude earlier
                ' actions in a chain. Every matching action row counts on its own side, so a
                ' cheque received for 1000 and later returned adds 1000 to @Bes_2 and 1000 to
                ' @Bed_6, netting to 0.
                Str_ &= "--مانده حساب بدهکار یک شخص تا تاریخ مشخص" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--DECLARE @FDate AS CHAR(10)= '1392/12/29' --تاریخی که محاسبه تا آن تاریخ انجام خواهد شده"" & vbCrLf"
                Str_ &= "--DECLARE @GN_Person_ID AS BIGINT = 13" & vbCrLf
                Str_ &= "--DECLARE @GN_Company_ID AS SMALLINT = 1" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--بابت دریافتها شخص بستانکار می شود" & vbCrLf
                ' Seven credit sources; the SQL comments above state that receipts put the person
                ' in credit.
                Str_ &= "DECLARE @Bes_1 AS MONEY --دریافت نقدی" & vbCrLf
                Str_ &= "DECLARE @Bes_2 AS MONEY --دریافت چک" & vbCrLf
                Str_ &= "DECLARE @Bes_3 AS MONEY --دریافت سفته" & vbCrLf
                Str_ &= "DECLARE @Bes_4 AS MONEY --حواله واریزی به بانک" & vbCrLf
                Str_ &= "DECLARE @Bes_5 AS MONEY --استرداد چک پرداختی" & vbCrLf
                Str_ &= "DECLARE @Bes_6 AS MONEY --استرداد چک دریافتی واگذار شده" & vbCrLf
                Str_ &= "DECLARE @Bes_7 AS MONEY --استرداد سفته پرداختی" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--بابت پرداختها شخص بدهکار می شود" & vbCrLf
                ' Seven debit sources; payments, transfers of cheques and returns of received
                ' instruments put the person in debit.
                Str_ &= "DECLARE @Bed_1 AS MONEY --پرداخت نقدی" & vbCrLf
                Str_ &= "DECLARE @Bed_2 AS MONEY --پرداخت چک" & vbCrLf
                Str_ &= "DECLARE @Bed_3 AS MONEY --پرداخت سفته" & vbCrLf
                Str_ &= "DECLARE @Bed_4 AS MONEY --واگذاری چک دریافتی" & vbCrLf
                Str_ &= "DECLARE @Bed_5 AS MONEY --واگذاری چک پرداختی استرداد شده" & vbCrLf
                Str_ &= "DECLARE @Bed_6 AS MONEY --عودت دادن چک دریافتی" & vbCrLf
                Str_ &= "DECLARE @Bed_7 AS MONEY --عودت دادن سفته دریافتی" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقادیر پیش فرض متغیرها" & vbCrLf
                ' All fourteen variables start at 0, which is the value left for any block that
                ' the flags omit.
                Str_ &= "SET @Bes_1 = 0" & vbCrLf
                Str_ &= "SET @Bes_2 = 0" & vbCrLf
                Str_ &= "SET @Bes_3 = 0" & vbCrLf
                Str_ &= "SET @Bes_4 = 0" & vbCrLf
                Str_ &= "SET @Bes_5 = 0" & vbCrLf
                Str_ &= "SET @Bes_6 = 0" & vbCrLf
                Str_ &= "SET @Bes_7 = 0" & vbCrLf
                Str_ &= "SET @Bed_1 = 0" & vbCrLf
                Str_ &= "SET @Bed_2 = 0" & vbCrLf
                Str_ &= "SET @Bed_3 = 0" & vbCrLf
                Str_ &= "SET @Bed_4 = 0" & vbCrLf
                Str_ &= "SET @Bed_5 = 0" & vbCrLf
                Str_ &= "SET @Bed_6 = 0" & vbCrLf
                Str_ &= "SET @Bed_7 = 0" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--مقدار دهی متغیرها از روی اطلاعات سیستم خزانه داری" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--دریافت نقدی" & vbCrLf
                ' Cash type 1 counts as a receipt from the person; the coffer function counts the
                ' same rows as a coffer increase.
                Str_ &= "SELECT @Bes_1 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Cash A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_CashType_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--دریافت چک" & vbCrLf
                ' Received cheques are tied to the person through the header's GN_Person_ID, and
                ' their amount is the header total. Action 1 is the action counted here.
                Str_ &= "SELECT @Bes_2 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (CRH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 1)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                ' Appended inside the same WHERE clause, so turning the flag off narrows this
                ' block to cheque type 1 without changing its other conditions.
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                ' When Show_Safteh_ is False this block is absent, so promissory notes received do
                ' not reduce the balance.
                If Show_Safteh_ Then
                    Str_ &= "--دریافت از طرف حساب" & vbCrLf
                    Str_ &= "--دریافت سفته" & vbCrLf
                    Str_ &= "SELECT @Bes_3 = SUM(SH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_SafteD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_SafteAction_ID = 1)" & vbCrLf
                    Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                    Str_ &= "----------------------------------------------------" & vbCrLf
                End If
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--حواله واریزی به بانک" & vbCrLf
                ' Every draft for the person counts as a receipt, dated by FDate1 as in the bank
                ' function's @Bed_5.
                Str_ &= "SELECT @Bes_4 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Draft A" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.FDate1 < @FDate)" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--استرداد چک پرداختی" & vbCrLf
                ' Issued cheques that come back from the person (action 4) count as a credit,
                ' using the detail's own amount and the detail's person.
                Str_ &= "SELECT @Bes_5 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequePayD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequePayAction_ID = 4)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--دریافت از طرف حساب" & vbCrLf
                Str_ &= "--استرداد چک دریافتی واگذار شده" & vbCrLf
                ' This block matches the person on the detail row (A.GN_Person_ID), while @Bes_2
                ' matches on the header, so each block may pick up a different person for the same
                ' cheque.
                Str_ &= "SELECT @Bes_6 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 6)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                If Show_Safteh_ Then
                    Str_ &= "--دریافت از طرف حساب" & vbCrLf
                    Str_ &= "--استرداد سفته پرداختی" & vbCrLf
                    ' Action 4 on promissory-note details counts as a credit, and only when
                    ' Show_Safteh_ is set.
                    Str_ &= "SELECT @Bes_7 = SUM(SH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_SafteD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_SafteAction_ID = 4)" & vbCrLf
                    Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                    Str_ &= "----------------------------------------------------" & vbCrLf
                End If
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--پرداخت نقدی" & vbCrLf
                ' Cash type 2 is a payment to the person and raises their debit; the coffer
                ' function counts the same rows as a coffer decrease.
                Str_ &= "SELECT @Bed_1 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_Cash A" & vbCrLf
                Str_ &= "LEFT JOIN TR_Fix_CashType CT ON A.TR_Fix_CashType_ID = CT.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_CashType_ID = 2)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--پرداخت چک" & vbCrLf
                ' Issued cheques with action 1 or 3 count as paid to the person, using the detail
                ' amount. Issued cheques returned by the person are credited back through @Bes_5.
                Str_ &= "SELECT @Bed_2 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequePayD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(1,3))" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                If Show_Safteh_ Then
                    Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                    Str_ &= "--پرداخت سفته" & vbCrLf
                    ' Notes with action 3 debit the person, but only when promissory notes are
                    ' included.
                    Str_ &= "SELECT @Bed_3 = SUM(SH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_SafteD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_SafteAction_ID = 3)" & vbCrLf
                    Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                    Str_ &= "----------------------------------------------------" & vbCrLf
                End If
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--واگذاری چک دریافتی" & vbCrLf
                ' Received cheques handed on to the person (action 4) debit them, using the header
                ' total and the person on the detail row.
                Str_ &= "SELECT @Bed_4 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 4)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--واگذاری چک پرداختی استرداد شده" & vbCrLf
                ' Issued cheques with action 5 debit the person again after a return, so a cheque
                ' paid, returned and paid once more nets to one payment: +1 in @Bed_2, -1 in
                ' @Bes_5, +1 here.
                Str_ &= "SELECT @Bed_5 = SUM(A.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequePayD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequePayAction_ID = 5)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                Str_ &= "--عودت دادن چک دریافتی" & vbCrLf
                ' Received cheques given back (action 9) debit the person named on the header,
                ' offsetting the credit @Bes_2 recorded when the cheque was received.
                Str_ &= "SELECT @Bed_6 = SUM(CRH.Tot)" & vbCrLf
                Str_ &= "FROM TR_ChequeRecD A" & vbCrLf
                Str_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_ &= "AND (CRH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                Str_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 9)" & vbCrLf
                Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                If Show_ChequeTazmini_ = False Then
                    Str_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
                End If
                Str_ &= "----------------------------------------------------" & vbCrLf
                If Show_Safteh_ Then
                    Str_ &= "--پرداخت به طرف حساب" & vbCrLf
                    Str_ &= "--عودت دادن سفته دریافتی" & vbCrLf
                    ' Received notes given back (action 2) offset @Bes_3; both blocks exist only
                    ' when Show_Safteh_ is True.
                    Str_ &= "SELECT @Bed_7 = SUM(SH.Tot)" & vbCrLf
                    Str_ &= "FROM TR_SafteD A" & vbCrLf
                    Str_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                    Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                    Str_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                    Str_ &= "AND (A.TR_Fix_SafteAction_ID = 2)" & vbCrLf
                    Str_ &= "AND (A.FDate < @FDate)" & vbCrLf
                    Str_ &= "----------------------------------------------------" & vbCrLf
                End If
                Str_ &= "--مانده بدهکار اول دوره شخص" & vbCrLf
                Str_ &= "DECLARE @MonBed_AvalDore AS MONEY --مانده بدهکار اول دوره شخص" & vbCrLf
                Str_ &= "DECLARE @RemainedTot AS MONEY --مانده اول دوره شخص" & vbCrLf
                Str_ &= "DECLARE @AC_Fix_RemainedType_ID AS TINYINT --نوع مانده اول دوره شخص" & vbCrLf
                ' The opening balance comes from GN_Person by RowID, with the same type rule as
                ' the other functions: types 1 and 2 keep RemainedTot as it is, and type 3 negates
                ' it.
                Str_ &= "SELECT @RemainedTot = ISNULL(A.RemainedTot,0)" & vbCrLf
                Str_ &= ",@AC_Fix_RemainedType_ID = A.AC_Fix_RemainedType_ID " & vbCrLf
                Str_ &= "FROM GN_Person A" & vbCrLf
                Str_ &= "WHERE (A.RowID = @GN_Person_ID)" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 1 --بدون مانده" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 2 --بدهکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = @RemainedTot" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "IF @AC_Fix_RemainedType_ID = 3 --بستانکار" & vbCrLf
                Str_ &= "BEGIN" & vbCrLf
                Str_ &= vbTab & "SET @MonBed_AvalDore = -(@RemainedTot)" & vbCrLf
                Str_ &= "END" & vbCrLf
                Str_ &= "--محاسبه مانده بدهکار حساب شخص" & vbCrLf
                ' The resets come before @MonBed is declared here, but the order only needs to
                ' place them before the final SET.
                Str_ &= "IF @Bes_1 IS NULL SET @Bes_1 = 0" & vbCrLf
                Str_ &= "IF @Bes_2 IS NULL SET @Bes_2 = 0" & vbCrLf
                Str_ &= "IF @Bes_3 IS NULL SET @Bes_3 = 0" & vbCrLf
                Str_ &= "IF @Bes_4 IS NULL SET @Bes_4 = 0" & vbCrLf
                Str_ &= "IF @Bes_5 IS NULL SET @Bes_5 = 0" & vbCrLf
                Str_ &= "IF @Bes_6 IS NULL SET @Bes_6 = 0" & vbCrLf
                Str_ &= "IF @Bes_7 IS NULL SET @Bes_7 = 0" & vbCrLf
                Str_ &= "IF @Bed_1 IS NULL SET @Bed_1 = 0" & vbCrLf
                Str_ &= "IF @Bed_2 IS NULL SET @Bed_2 = 0" & vbCrLf
                Str_ &= "IF @Bed_3 IS NULL SET @Bed_3 = 0" & vbCrLf
                Str_ &= "IF @Bed_4 IS NULL SET @Bed_4 = 0" & vbCrLf
                Str_ &= "IF @Bed_5 IS NULL SET @Bed_5 = 0" & vbCrLf
                Str_ &= "IF @Bed_6 IS NULL SET @Bed_6 = 0" & vbCrLf
                Str_ &= "IF @Bed_7 IS NULL SET @Bed_7 = 0" & vbCrLf
                Str_ &= "DECLARE @MonBed AS MONEY" & vbCrLf
                Str_ &= "SET @MonBed = 0" & vbCrLf
                ' Example: an opening credit of 300 (type 3, giving -300), cash paid of 1000 and a
                ' cheque received of 400 give (-300 + 1000) - 400 = 300, so the person owes 300. A
                ' result of -300 would mean the company owes the person that amount.
                Str_ &= "SET @MonBed = (@MonBed_AvalDore + @Bed_1 + @Bed_2 + @Bed_3 + @Bed_4 + @Bed_5 + @Bed_6 + @Bed_7) - (@Bes_1 + @Bes_2 + @Bes_3 + @Bes_4 + @Bes_5 + @Bes_6 + @Bes_7)" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "--نمایش مانده بدهکار" & vbCrLf
                Str_ &= "--اگر مقدار منفی باشد یعنی بستانکار است" & vbCrLf
                Str_ &= "SELECT @MonBed AS MonBed" & vbCrLf
                Str_ &= "----------------------------------------------------" & vbCrLf
                Str_ &= "" & vbCrLf
                Str_ &= "" & vbCrLf
                Dim A_ As String = ""
                ' The same READ UNCOMMITTED prefix, so person balances may include movements from
                ' transactions that have not committed.
                A_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                A_ &= Str_ & vbCrLf
                A_ &= "" & vbCrLf
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = A_
                    .CommandTimeout = 2000
                    ' The person ID goes in as a Long, which becomes a bigint parameter, and the
                    ' company again comes from CurrentCompanyInfo_.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                    .Parameters.AddWithValue("@FDate", FDate_)
                End With

                ' The MonBed value from the last SELECT becomes Result_; this line is skipped if
                ' any earlier statement throws.
                Result_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    ' Errors are recorded the same way as in the other two functions, so Err_
                    ' always names the function that failed last.
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarPerson_For_One_Person)
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & NameOf(MondehBedehkarPerson_For_One_Person)
                End With
            Finally
                ' The connection is closed only when it reached the Open state, so a failed Open
                ' does not raise a second exception here.
                Cmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result_
        End Function

    End Class
End Namespace
