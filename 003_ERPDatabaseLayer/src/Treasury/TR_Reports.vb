' Builds and runs read-only SQL Server reports for the treasury: unmatched and matched
' reconciliation items for one bank account, and running-balance ledgers for one bank account, one
' coffer and one person. Each public method concatenates UNION ALL branches into StrSQL_, one
' branch per source table. It wraps them as derived table Q with the caller's Where_ text and a
' FDate, RowID ordering, binds company, subject-id and date parameters, and fills a table through
' SqlDataAdapter. Failures are written into the shared PublicVariables.Err_ object instead of
' being thrown, leaving an empty result. The three ledger methods then pass their table through
' ToDecimalMondeh, fetch an opening balance from TR_Functions and walk the rows to fill a running
' balance and its sign label.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace Treasury
''' <summary>
''' Holds report queries only and keeps no per-instance state besides the ClassFullName_ constant,
''' so one instance may run any method in any order. Each query reads the current company from
''' PublicVariables.CurrentCompanyInfo_ and opens its own connection from PublicVariables.CnString,
''' so both must be set before any method is called.
''' </summary>
Public Class TR_Reports
    ''' <summary>
    ''' Prefix written into Err_.ErrRutine and joined with the method name, so a recorded failure
    ''' names the routine that produced it, for example ending in TR_Reports.Bill_For_One_Person.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Reports."

    ''' <summary>
    ''' Lists treasury items for one bank account whose date falls in the range and that no
    ''' TR_BankBillContrast row references yet. Nine UNION ALL branches each read one source table
    ''' and tag their rows with a fixed TR_Fix_AffectedInBankType RowID: 100 to 104 for the increase
    ''' branches and 200 to 203 for the decrease branches. The first five place the amount in BedTot
    ''' and the last four in BesTot. FDate_1_ and FDate_2_ bound each branch's own date column, and
    ''' Where_ is appended verbatim to the outer filter.
    ''' </summary>
    Public Function AghlamBaz_Khazane_For_One_BankAccount _
    (
    ByVal TR_BankAccount_ID_ As Int64,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Where_ As String
    ) As DataTable
        ' Declared as a DataSet despite the name. Fill adds one table for the SELECT result, and
        ' the tail of the method returns that table, or a fresh empty DataTable when Fill never
        ' completed.
        Dim Rtn_DT As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        ' Created here but opened only after the SQL text is fully built, so a failure while
        ' building the string never leaves an open connection; Finally closes it in every outcome.
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        ' Receives connection, text, timeout and parameters in the With block just before
        ' execution; the adapter uses it as its SelectCommand.
        Dim Cm_ As New SqlClient.SqlCommand
        ' StrSQL_ holds the inner UNION ALL and StrSQLFinal_ holds the full batch that wraps it;
        ' both start empty and grow only by appending.
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        Try

            ' Fragments end with vbCrLf because the embedded -- SQL comments run to the end of
            ' their text line. Without the break, a comment would swallow the fragment appended
            ' after it.
            StrSQL_ = ""
            StrSQL_ &= "--اقلام باز خزانه" & vbCrLf
            '----------------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از صندوق به بانک" & vbCrLf
            ' Only this first branch aliases DocumentNumber, BedTot and BesTot. SQL Server names
            ' UNION ALL columns from the first SELECT, so later branches can leave columns
            ' unnamed, and both the outer ORDER BY and the caller's Where_ must use these
            ' first-branch names.
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            ' No vbCrLf here. The next fragment begins with a comma and simply continues the same
            ' text line, so the select list stays valid.
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo AS DocumentNumber" & vbCrLf 'شماره سند
            ' This branch writes Tot into BedTot and a literal 0 into BesTot, so each row fills
            ' exactly one of the two amount columns; the decrease branches further down reverse
            ' the two positions.
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 AS BesTot" & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            ' LEFT JOIN combined with the BBC.RowID IS NULL test below acts as an anti-join. A
            ' transaction survives only when no contrast row references it, and because matched
            ' rows are discarded the join cannot multiply rows.
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankTransaction_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            ' The join condition never mentions A, so the single lookup row with RowID 100 is
            ' attached to every transaction of this branch. LEFT keeps the transactions if that
            ' lookup row is absent, in which case the type id and captions come back NULL.
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 100" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            ' The category caption is reached through the type row's
            ' TR_Fix_AffectedInBankCategory_ID, so it is NULL whenever the type row is absent.
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            ' Company scope comes from @GN_Company_ID, which is bound from
            ' PublicVariables.CurrentCompanyInfo_ rather than from a caller argument, so each
            ' branch reports the current company only.
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The account filter uses the source table's own TR_BankAccount_ID here; the transfer
            ' branches use _To or _From columns, and the paid-cheque branch reaches the account
            ' through the cheque book.
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' TR_BankTransaction feeds two branches, split on TR_Fix_BankTransactionType_ID: 1
            ' here with type 100 in BedTot, and 2 further down with type 200 in BesTot. The coffer
            ' ledger reads the same table by TR_Coffer_ID with the two sides swapped.
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            ' Lines starting with -- are SQL comments placed between branches; they only label the
            ' text sent to the server.
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--واریز به بانک" & vbCrLf
            ' UNION ALL concatenates branch results without a duplicate-removal step, so rows from
            ' different sources that happen to look identical are all kept and all counted by
            ' callers.
            StrSQL_ &= "UNION ALL" & vbCrLf
            ' Column order in each branch must match the first branch position by position,
            ' because UNION ALL pairs columns by position and not by name.
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' Left unaliased; the value lands in DocumentNumber purely by its position.
            StrSQL_ &= ",A.FishNo" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' TR_BankTransaction_2 records its kind indirectly. The BTT join below resolves
            ' A.TR_BankTransactionType_ID to a TR_BankTransactionType row, and that row's
            ' TR_Fix_BankTransactionType_ID decides between this increase branch (1) and the
            ' decrease branch (2).
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            ' Each source table has its own foreign-key column in TR_BankBillContrast, so this
            ' branch tests TR_BankTransaction_2_ID instead of TR_BankTransaction_ID.
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankTransaction_2_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 101" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Because this test sits in WHERE, the BTT LEFT JOIN behaves as an inner join: rows
            ' whose type cannot be resolved are dropped, since NULL = 1 is not true.
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--اعلام وصول چک دریافتی به حساب خوابانده شده" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' Document number and amount come from the cheque header CRH rather than from the
            ' detail row A; when the header is absent both come back NULL for that row.
            StrSQL_ &= ",CRH.Serial" & vbCrLf 'شماره سند
            StrSQL_ &= ",CRH.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' TR_ChequeRecD holds action rows for received cheques. Only details with
            ' TR_Fix_ChequeRecAction_ID 7 that name this bank account enter this branch.
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_ChequeRecD_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 102" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 7)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' DocNo is cast to NVARCHAR(100) before it shares the DocumentNumber column with the
            ' FishNo and Serial values of the other branches.
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به سایر حساب بانکی
            ' TR_BankToBank appears twice: here it is filtered on TR_BankAccount_ID_To as an
            ' increase tagged 103, and below on TR_BankAccount_ID_From as a decrease tagged 201.
            ' One transfer therefore shows as a debit in the receiving account's report and as a
            ' credit in the sending account's report.
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankToBank_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 103" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID_To = @TR_BankAccount_ID)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--حواله های واریزی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            ' TR_Draft uses FDate1 both as the reported date and in the range test. It fills the
            ' FDate column by position, so the outer ORDER BY FDate sorts drafts by FDate1.
            StrSQL_ &= ",A.FDate1" & vbCrLf
            StrSQL_ &= ",A.Serial" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به سایر حساب بانکی
            StrSQL_ &= "FROM TR_Draft A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_Draft_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 104" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate1 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از بانک به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' Decrease branches swap the amount positions: 0 goes to BedTot and Tot goes to
            ' BesTot.
            StrSQL_ &= ",A.FishNo AS DocumentNumber" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankTransaction_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 200" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه به سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot" & vbCrLf 'مبلغ انتقال به سایر حساب بانکی
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankToBank_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 201" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID_From = @TR_BankAccount_ID)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--برداشت از بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankTransaction_2_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 202" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--پاس کردن چک پرداختی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' The cheque serial comes from the cheque-book page reached through CPH and is cast to
            ' NVARCHAR(100) so it fits the DocumentNumber column.
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf 'سریال چک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            ' Paid-cheque details hold no bank account of their own. The account is found by
            ' walking detail, TR_ChequePayH, TR_ChequeBookPage and TR_ChequeBook, and the WHERE
            ' test on CB.TR_BankAccount_ID makes that chain act as inner joins.
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_ChequePayD_ID" & vbCrLf 'صورتحساب بانکی برای تطابق
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 203" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Two pay-cheque action ids, 2 and 3, qualify here; IN lists them, so a detail with
            ' either value is returned once.
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(2,3))" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق نداشته باشد
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            '---------------------------
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-----------------------
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The whole union becomes derived table Q so that one outer WHERE and one ORDER BY
            ' apply to all branches together. The batch first sets READ UNCOMMITTED, so the SELECT
            ' does not wait on other sessions' locks and may see their uncommitted rows. That SET
            ' returns no result set, so the SELECT's rows are the only table Fill receives.
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            ' WHERE (1=1) is always true and gives Where_ a fixed place to attach. Where_ must
            ' therefore be empty or start with AND or OR, and it may refer only to Q's column
            ' names.
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            StrSQLFinal_ &= Where_ & vbCrLf
            ' RowID breaks ties within one date so repeated runs return the same order. RowIDs
            ' come from different tables, though, so among rows of the same date the sources
            ' interleave by number.
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            ' Opened only for the single Fill that follows; the Finally block closes it whether
            ' Fill succeeds or throws.
            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                ' CommandType.Text runs the assembled batch, including its leading SET statement,
                ' exactly as built.
                .CommandText = StrSQLFinal_
                ' CommandTimeout is in seconds, so 2000 lets the report run for roughly 33 minutes
                ' before the client abandons it.
                .CommandTimeout = 2000
                ' @GN_Company_ID appears in each branch and is the only parameter not taken from
                ' the method's arguments.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                ' Dates are bound as strings and compared with BETWEEN as text. The range is
                ' chronological only when both bounds and the stored dates share one fixed-width,
                ' year-first format, and BETWEEN includes both end dates.
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            ' The connection is already open, so Fill uses it as is and leaves it open afterwards,
            ' which is why Finally closes it explicitly.
            Da_.SelectCommand = Cm_
            ' On success the DataSet receives one table. On any exception the DataSet stays empty
            ' and the tail returns a new DataTable instead.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' The exception is recorded into the shared PublicVariables.Err_ instead of being
            ' rethrown. Callers must inspect Err_ to tell an empty report from a failed one, and a
            ' later failure elsewhere overwrites these fields.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' ErrNumber joins the VB Err number and the SqlException ErrorCode with a slash;
                ' for example an Err number of 5 and an ErrorCode of -1 give the text 5/-1.
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "AghlamBaz_Khazane_For_One_BankAccount"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                ' For non-SQL failures the VB Err object, which the Catch fills from ex, supplies
                ' both the description and the number.
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "AghlamBaz_Khazane_For_One_BankAccount"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            ' The State check lets Close run only when Open succeeded; if the exception came
            ' before Cn_.Open(), the connection is still Closed and is left alone.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        ' Tables.Count is 0 when the Try failed before Fill finished. Returning a new empty
        ' DataTable instead of Nothing lets callers bind or loop over the result without a null
        ' check.
        If Rtn_DT.Tables.Count = 0 Then Return New DataTable
        ' On success this is the single SELECT result, already filtered by Where_ and sorted by
        ' FDate and RowID.
        Return Rtn_DT.Tables(0)

    End Function

    ''' <summary>
    ''' Returns bank-statement lines (TR_BankBill) of one account that no TR_BankBillContrast row
    ''' references, the statement side of AghlamBaz_Khazane_For_One_BankAccount. IsFilterFDate_
    ''' decides whether the FDate range is applied. When it is False, FDate_1_ and FDate_2_ are
    ''' still bound but the text never uses them, so any values may be passed.
    ''' </summary>
    Public Function AghlamBaz_BankBill_For_One_BankAccount _
    (
    ByVal TR_BankAccount_ID_ As Int64,
    ByVal IsFilterFDate_ As Boolean,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Where_ As String
    ) As DataTable
        ' Same DataSet-then-first-table pattern as the treasury-items method, with the same
        ' empty-table return on failure.
        Dim Rtn_DT As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        Try

            StrSQL_ = ""
            ' A.* returns every statement column; the outer ORDER BY FDate, RowID and any Where_
            ' rely on TR_BankBill having columns with those names.
            StrSQL_ &= "SELECT A.*" & vbCrLf
            StrSQL_ &= "FROM TR_BankBill A" & vbCrLf
            ' Same anti-join as on the treasury side, keyed on TR_BankBill_ID; a statement line
            ' drops out as soon as any contrast row points at it.
            StrSQL_ &= "LEFT JOIN TR_BankBillContrast BBC ON A.RowID = BBC.TR_BankBill_ID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (BBC.RowID IS NULL)" & vbCrLf
            ' With the flag off the whole unmatched history of the account is returned, whatever
            ' its date.
            If IsFilterFDate_ = True Then
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            End If
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' The single SELECT is still wrapped as Q so that Where_ and the ordering work exactly
            ' as in the union-based reports.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                ' Bound even when IsFilterFDate_ is False; the server ignores a parameter the text
                ' does not reference.
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            ' Fill receives one table, because the leading SET returns no rows.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' Failures are recorded in PublicVariables.Err_ under this method's name, and the
            ' empty result is returned.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "AghlamBaz_BankBill_For_One_BankAccount"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "AghlamBaz_BankBill_For_One_BankAccount"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        ' An empty DataTable signals either no unmatched lines or a failure recorded in Err_.
        If Rtn_DT.Tables.Count = 0 Then Return New DataTable
        Return Rtn_DT.Tables(0)

    End Function

    ''' <summary>
    ''' Mirror of AghlamBaz_Khazane_For_One_BankAccount with the same nine sources, type ids and
    ''' amount positions. Each branch keeps only rows whose id appears in the matching column of
    ''' TR_BankBillContrast, so the result lists treasury items in the range that are already
    ''' matched to the statement.
    ''' </summary>
    Public Function AghlamKhazane_In_BankBillContrast _
    (
    ByVal TR_BankAccount_ID_ As Int64,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Where_ As String
    ) As DataTable
        Dim Rtn_DT As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        Try

            StrSQL_ = ""
            StrSQL_ &= "--اقلام خزانه" & vbCrLf
            '----------------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از صندوق به بانک" & vbCrLf
            ' The first branch again fixes the column names DocumentNumber, BedTot and BesTot for
            ' the whole union.
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo AS DocumentNumber" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 AS BesTot" & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' No contrast join in this method. A row referenced by several contrast rows still
            ' appears once, because the IN subquery below only tests membership.
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 100" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            ' The IN subquery that follows keeps a row when a contrast row of the current company
            ' references it. Its IS NOT NULL test keeps the list to rows that actually reference
            ' this source table, since each contrast row fills only some of its foreign-key
            ' columns.
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankTransaction_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankTransaction_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--واریز به بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' Same BTT indirection as in the open-items method; the BTT test in WHERE again drops
            ' rows without a resolvable type.
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 101" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankTransaction_2_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankTransaction_2_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--اعلام وصول چک دریافتی به حساب خوابانده شده" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf 'شماره سند
            StrSQL_ &= ",CRH.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' Received-cheque details with action 7 for this account, matched through the
            ' TR_ChequeRecD_ID column of the contrast table.
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 102" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 7)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_ChequeRecD_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_ChequeRecD_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به سایر حساب بانکی
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 103" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Inbound transfers match on TR_BankAccount_ID_To; the outbound branch further down
            ' uses TR_BankAccount_ID_From and type 201.
            StrSQL_ &= "AND (A.TR_BankAccount_ID_To = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankToBank_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankToBank_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--حواله های واریزی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            ' Drafts report and filter on FDate1, exactly as in the open-items method.
            StrSQL_ &= ",A.FDate1" & vbCrLf
            StrSQL_ &= ",A.Serial" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به سایر حساب بانکی
            StrSQL_ &= "FROM TR_Draft A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 104" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate1 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_Draft_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_Draft_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از بانک به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo AS DocumentNumber" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            ' Type 2 of TR_BankTransaction, tagged 200 and placed in BesTot, is the decrease
            ' counterpart of the first branch.
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 200" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankTransaction_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankTransaction_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه به سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot" & vbCrLf 'مبلغ انتقال به سایر حساب بانکی
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 201" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID_From = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankToBank_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankToBank_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--برداشت از بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 202" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankTransaction_2_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_BankTransaction_2_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------------------
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--پاس کردن چک پرداختی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf 'سریال چک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 203" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The account is again taken from the cheque book, since paid-cheque details are not
            ' tied to an account directly.
            StrSQL_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Actions 2 and 3 match the open-items method, so the matched and open lists split the
            ' same set of paid cheques.
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(2,3))" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_ChequePayD_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) AND (BBC.TR_ChequePayD_ID IS NOT NULL) ))" & vbCrLf
            '-----------------------------------------
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' Wrapped as Q so Where_ and the ordering see the first-branch column names.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                ' @GN_Company_ID is used twice per branch here: once on the source table and once
                ' inside the contrast subquery.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' Errors land in PublicVariables.Err_ under this method's name; the empty table is
            ' returned instead.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "AghlamKhazane_In_BankBillContrast"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "AghlamKhazane_In_BankBillContrast"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        ' Empty when nothing matched or when the query failed; Err_ distinguishes the two.
        If Rtn_DT.Tables.Count = 0 Then Return New DataTable
        Return Rtn_DT.Tables(0)

    End Function

    ''' <summary>
    ''' Returns bank-statement lines of one account that a TR_BankBillContrast row of the current
    ''' company references, the statement side of AghlamKhazane_In_BankBillContrast. IsFilterFDate_
    ''' switches the FDate range on or off as in AghlamBaz_BankBill_For_One_BankAccount.
    ''' </summary>
    Public Function AghlamBankBill_In_BankBillContrast _
    (
    ByVal TR_BankAccount_ID_ As Int64,
    ByVal IsFilterFDate_ As Boolean,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Where_ As String
    ) As DataTable
        Dim Rtn_DT As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        Try

            StrSQL_ = ""
            ' A.* again; the outer ORDER BY needs FDate and RowID to exist in TR_BankBill.
            StrSQL_ &= "SELECT A.*" & vbCrLf
            StrSQL_ &= "FROM TR_BankBill A" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            'صورتحساب بانکی برای تطابق
            'حواله شده تطابق داشته باشد
            StrSQL_ &= "AND (A.RowID IN (SELECT BBC.TR_BankBill_ID FROM TR_BankBillContrast BBC WHERE (BBC.GN_Company_ID = @GN_Company_ID) ))" & vbCrLf
            '-----------------------
            If IsFilterFDate_ = True Then
                ' Appended after the matching test; the order does not matter because all
                ' conditions are joined with AND.
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            End If
            '------------------------
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' Same Q wrapper and Where_ contract as the other reports.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                ' Bound unconditionally; unused when IsFilterFDate_ is False.
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            ' One result table is expected, because the SET statement produces none.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' Failure details go to PublicVariables.Err_ under this method's name.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "AghlamBankBill_In_BankBillContrast"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "AghlamBankBill_In_BankBillContrast"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        ' Returns the matched statement lines, or an empty table on no match or on failure.
        If Rtn_DT.Tables.Count = 0 Then Return New DataTable
        Return Rtn_DT.Tables(0)

    End Function

    ''' <summary>
    ''' Builds a running ledger of one bank account over a date range: an opening row, then each
    ''' increase and decrease from the same sources as the reconciliation methods, matched or not,
    ''' plus optional in-progress cheque rows. After the query, the opening balance comes from
    ''' TR_Functions.MondehBedehkarBank_For_One_BankAccount, and the rows are walked in order to
    ''' fill Mondeh and MondehType. This method fills a DataTable directly instead of a DataSet.
    ''' </summary>
    Public Function MojodiBank_For_One_BankAccount _
    (
    ByVal TR_BankAccount_ID_ As Int64,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Show_ChequePay_DarJarianVosol_ As Boolean,
    ByVal Show_ChequeRec_DarJarianVosol_ As Boolean,
    ByVal Where_ As String
    ) As DataTable

        ' A DataTable, not a DataSet: Fill adds columns and rows straight into it. After an error
        ' it has neither, and the code after the Try handles that case.
        Dim Rtn_DT As New DataTable
        ' The adapter and command are disposed in Finally; the balance walk afterwards works on
        ' the detached DataTable only.
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        ' Signed running balance: positive on the BedTot side, negative on the BesTot side. It
        ' starts as the opening balance and is updated row by row.
        Dim MondehFirst_ As Decimal = 0
        Dim MondehType_ As String = ""

        Try

            '--------------------------------
            '--------------------------------
            StrSQL_ = ""
            StrSQL_ &= "--مانده انتقالی از قبل" & vbCrLf
            ' The opening row is a SELECT with no FROM, which yields exactly one row unless
            ' @TR_BankAccount_ID is -1, which makes the WHERE false. Its RowID 0 and empty FDate
            ' place it ahead of dated rows, and the code after the query writes the opening
            ' balance into it.
            StrSQL_ &= "SELECT 0 AS RowID" & vbCrLf
            StrSQL_ &= ",0 AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",0 AS TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            ' '' sorts before any non-empty date string under ORDER BY FDate ASC, which keeps this
            ' row at index 0. A source row with a NULL or empty date would sort before it or
            ' beside it.
            StrSQL_ &= ",'' AS FDate" & vbCrLf
            StrSQL_ &= ",N'' AS DocumentNumber" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 AS BedTot" & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 AS BesTot" & vbCrLf 'مبلغ انتقال از بانک به صندوق
            ' Each branch supplies the integer literal 0 here, so Mondeh comes back as an integer
            ' column. That is why ToDecimalMondeh rebuilds the column as Decimal before balances
            ' are written.
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            ' The opening row's RowDesc is a fixed text; the other rows carry their source row's
            ' own RowDesc.
            StrSQL_ &= ",N'مانده انتقالی از قبل' AS RowDesc" & vbCrLf
            ' AffectType names the lookup table that TR_Fix_AffectedInBankType_ID refers to. It is
            ' empty on the opening row, TR_Fix_AffectedInBankType on regular rows, and
            ' TR_Fix_AffectedInBankType_2 on the optional cheque rows, whose ids 100 and 200 also
            ' exist in the first table.
            StrSQL_ &= ",N'' AS AffectType" & vbCrLf
            StrSQL_ &= "WHERE (@TR_BankAccount_ID <> -1)" & vbCrLf
            '----------------------------------------------------------
            StrSQL_ &= "--اقلام خزانه" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از صندوق به بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' In this ledger the branch tagged 100 shows DocNo as its document number, while the
            ' reconciliation methods show FishNo for the same table.
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 AS BesTot" & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 100" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--واریز به بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 101" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Same BTT indirection as in the reconciliation methods: the type comes from
            ' TR_BankTransactionType, and unresolved rows drop out.
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--اعلام وصول چک دریافتی به حساب خوابانده شده" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf 'شماره سند
            ' The amount comes from the cheque header, so the header's Tot is repeated on every
            ' qualifying detail of that header.
            StrSQL_ &= ",CRH.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 102" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 7)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            ' Excludes a detail when another detail of the same header points back to it through
            ' TR_ChequeRecD_ID, so only the last action in such a chain counts. ISNULL maps empty
            ' links to -1 because NOT IN against a list containing NULL would reject every row.
            StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
            '----------------------
            If Show_ChequeRec_DarJarianVosol_ = True Then
                ' Optional branch, added when Show_ChequeRec_DarJarianVosol_ is True:
                ' received-cheque details with action 5 for this account. They are range-tested on
                ' the header's FDate2 but reported with the detail FDate, and tagged from
                ' TR_Fix_AffectedInBankType_2.
                StrSQL_ &= "--افزایش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                StrSQL_ &= "--چکهای دریافتی در جریان وصول" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
                '---------------------
                StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
                StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CRH.Serial" & vbCrLf 'شماره سند
                ' The amount goes to BedTot like the other increases, so turning the flag on
                ' raises the running balance by each such cheque.
                StrSQL_ &= ",CRH.Tot " & vbCrLf 'مبلغ انتقال مبلغ به صندوق از حساب بانکی
                StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
                StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
                StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= ",N'TR_Fix_AffectedInBankType_2' AS AffectType" & vbCrLf
                StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
                ' A different lookup table with the same RowID 100 as the cash-to-bank branch; the
                ' AffectType text is what tells the two apart downstream.
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType_2 AIB ON AIB.RowID = 100" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 5)" & vbCrLf
                ' The range test uses CRH.FDate2 while the selected date is A.FDate, so a row can
                ' pass the range yet show a date outside it, and it sorts by A.FDate.
                StrSQL_ &= "AND (CRH.FDate2 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                ' Same superseded-action exclusion as the regular received-cheque branch, so a
                ' cheque that has moved on to a later action is not counted twice.
                StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
            End If
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 103" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Inbound transfer for this account; the matching outbound branch below filters on
            ' TR_BankAccount_ID_From.
            StrSQL_ &= "AND (A.TR_BankAccount_ID_To = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--افزایش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--حواله های واریزی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate1" & vbCrLf
            StrSQL_ &= ",A.Serial" & vbCrLf 'شماره سند
            StrSQL_ &= ",A.Tot" & vbCrLf 'انتقال مبلغ واریز نقدی به بانک
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_Draft A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 104" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Drafts are range-tested and ordered on FDate1.
            StrSQL_ &= "AND (A.FDate1 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه از بانک به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo  AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            ' Amount in BesTot: this and the branches below lower the running balance.
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 200" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--انتقال وجه به سایر حسابهای بانکی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N " & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot" & vbCrLf 'مبلغ انتقال به سایر حساب بانکی
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال به سایر حساب بانکی
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال به سایر حساب بانکی
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankToBank A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 201" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Outbound transfer, the counterpart of the inbound branch above; for one transfer,
            ' one account's ledger gains what the other's loses.
            StrSQL_ &= "AND (A.TR_BankAccount_ID_From = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--برداشت از بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",A.FishNo" & vbCrLf 'شماره سند
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",N'' " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankTransaction_2 A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 202" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            ' Type 2 through BTT marks the decrease side of TR_BankTransaction_2.
            StrSQL_ &= "AND (BTT.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "--کاهش موجودی حساب بانکی" & vbCrLf
            StrSQL_ &= "--پاس کردن چک پرداختی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
            '---------------------
            StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf 'سریال چک
            StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
            StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق 
            StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInBankType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType AIB ON AIB.RowID = 203" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
            StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' As in the reconciliation methods, the account is reached through the cheque book
            ' chain, and this test makes those joins inner.
            StrSQL_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(2,3))" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            ' Same superseded-action exclusion as the received-cheque branch, keyed on
            ' TR_ChequePayD_ID within the pay header.
            StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CPD.TR_ChequePayD_ID,-1) FROM TR_ChequePayD CPD WHERE (CPD.TR_ChequePayH_ID = A.TR_ChequePayH_ID) ))" & vbCrLf
            '--------------
            If Show_ChequePay_DarJarianVosol_ = True Then
                ' Optional branch for Show_ChequePay_DarJarianVosol_: pay-cheque details with
                ' action 1 or 5 drawn on a cheque book of this account. They are range-tested on
                ' CPH.FDate2, placed in BesTot so they lower the running balance, and tagged from
                ' TR_Fix_AffectedInBankType_2 RowID 200.
                StrSQL_ &= "--کاهش موجودی حساب بانکی در آینده نزدیک" & vbCrLf
                StrSQL_ &= "--چکهای پرداختی وصول نشده" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIB.RowID AS TR_Fix_AffectedInBankType_ID" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= ",AIB.TR_Fix_AffectedInBankCategory_ID" 'نوع تنظیم کننده آقلام در حساب بانکی
                '---------------------
                StrSQL_ &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
                StrSQL_ &= ",AIB.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf 'سریال چک
                StrSQL_ &= ",0 " & vbCrLf 'انتقال مبلغ به صندوق از حساب بانکی
                StrSQL_ &= ",A.Tot " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
                StrSQL_ &= ",0 " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق 
                StrSQL_ &= ",N'' " & vbCrLf 'مبلغ انتقال مبلغ از بانک به صندوق
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= ",N'TR_Fix_AffectedInBankType_2' AS AffectType" & vbCrLf
                StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInBankType_2 AIB ON AIB.RowID = 200" & vbCrLf 'نوع تنظیم کننده آقلام در حساب بانکی
                StrSQL_ &= "LEFT JOIN dbo.TR_Fix_AffectedInBankCategory AIBC ON AIB.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(1,5))" & vbCrLf
                StrSQL_ &= "AND (CPH.FDate2 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CPD.TR_ChequePayD_ID,-1) FROM TR_ChequePayD CPD WHERE (CPD.TR_ChequePayH_ID = A.TR_ChequePayH_ID) ))" & vbCrLf
            End If
            '-----------------------------------------
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' The union, including any optional branches, becomes Q; the opening row is part of Q,
            ' so Where_ applies to it as well.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is applied after the opening row exists. A Where_ that removes it leaves a
            ' dated row at index 0, and the post-processing would then treat that row as the
            ' opening row.
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            ' Same open-fill-close lifetime as the other reports; the balance work below needs no
            ' connection.
            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                ' Current company for every branch, including the optional ones.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            ' Fill writes straight into Rtn_DT; the leading SET yields no rows, so only the
            ' SELECT's columns and rows arrive.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' On failure Rtn_DT stays empty. The code after the Try still runs, converts nothing,
            ' skips the walk and returns the empty table.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "MojodiBank_For_One_BankAccount"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "MojodiBank_For_One_BankAccount"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            ' Closed before the balance walk, which works only on the in-memory table.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        '--------------------------------
        'اگر سند افتتاحیه برای حساب بانکی وجود داشت در مانده لحاظ بشه
        Dim TR_Fx As New TR_Functions
        ' Converted before the walk so Mondeh can hold Decimal balances. After an error Rtn_DT has
        ' no Mondeh column and comes back unchanged.
        Rtn_DT = ToDecimalMondeh(Rtn_DT)
        ' Opening balance before FDate_1_ comes from TR_Functions, which is passed the same two
        ' cheque flags as this report. GetNumericValue with 0 as its fallback argument turns the
        ' result into a Decimal. The call runs even when the query failed.
        MondehFirst_ = GetNumericValue(TR_Fx.MondehBedehkarBank_For_One_BankAccount _
        (
            TR_BankAccount_ID_,
            FDate_1_,
            Show_ChequePay_DarJarianVosol_,
            Show_ChequeRec_DarJarianVosol_
         ), 0)
        ' Reset before the sign test below picks the label for row 0.
        MondehType_ = ""
        '-----------------------
        If Rtn_DT.Rows.Count > 0 Then
            '-----------------------
            If MondehFirst_ > 0 Then
                ' A positive opening balance goes into BedTot of row 0 and a negative one into
                ' BesTot, each as an absolute value. For example, -750 gives BesTot 750, Mondeh
                ' 750 and the negative-side label, while BedTot stays 0.
                MondehType_ = "بدهکار"
                ' Overwrites the literal 0 that the opening row brought from the query.
                Rtn_DT.Rows(0)("BedTot") = Math.Abs(MondehFirst_)
            ElseIf MondehFirst_ < 0 Then
                MondehType_ = "بستانکار"
                Rtn_DT.Rows(0)("BesTot") = Math.Abs(MondehFirst_)
            Else
                ' At exactly zero, neither amount column is written and the label stays empty.
                MondehType_ = ""
            End If
            '----------------------
            Rtn_DT.Rows(0)("Mondeh") = Math.Abs(MondehFirst_)
            ' Mondeh always holds the magnitude, so MondehType is the only place that records
            ' which side the balance is on.
            Rtn_DT.Rows(0)("MondehType") = MondehType_
            '-----------------------
            Dim Bed_ As Decimal = 0
            ' Per-row amounts read from the already sorted rows; the loop starts at index 1
            ' because row 0 holds the opening balance.
            Dim Bes_ As Decimal = 0
            '-----------------
            For i = 1 To Rtn_DT.Rows.Count - 1
                '-------------
                Bed_ = GetNumericValue(Rtn_DT.Rows(i)("BedTot"), 0)
                ' GetNumericValue reads each amount with 0 as its fallback argument, so the
                ' running sum continues past rows whose amount is not a number.
                Bes_ = GetNumericValue(Rtn_DT.Rows(i)("BesTot"), 0)
                ' Row 0's amounts are not added again, because MondehFirst_ already holds the
                ' opening balance. For example, opening 500, then BedTot 200 gives 700, then
                ' BesTot 900 gives -200, stored as Mondeh 200 with the negative-side label.
                MondehFirst_ = MondehFirst_ + Bed_ - Bes_
                '--
                If MondehFirst_ > 0 Then
                    ' The sign picks the label on each row exactly as for the opening row, so a
                    ' balance crossing zero flips the label.
                    MondehType_ = "بدهکار"
                ElseIf MondehFirst_ < 0 Then
                    MondehType_ = "بستانکار"
                Else
                    MondehType_ = ""
                End If
                '--
                Rtn_DT.Rows(i)("Mondeh") = Math.Abs(MondehFirst_)
                ' After the loop, each row shows the balance reached after its own amount, in
                ' FDate, RowID order.
                Rtn_DT.Rows(i)("MondehType") = MondehType_
                '-----------------
            Next
        End If

        ' Returned even after an error; it is then the empty table without columns, and
        ' PublicVariables.Err_ holds the failure.
        Return Rtn_DT

    End Function

    ''' <summary>
    ''' Builds a running ledger of one coffer. Inflows from cheque cashing, cash receipts,
    ''' bank-to-coffer and coffer-to-coffer transfers go to BedTot, and cash payments,
    ''' coffer-to-bank and coffer-to-coffer outflows go to BesTot. Optional received-cheque rows are
    ''' added by two flags. Balance post-processing matches the bank ledger, with the opening
    ''' balance from TR_Functions.MondehBedehkarCoffer_For_One_Coffer.
    ''' </summary>
    Public Function MojodiCoffer_For_One_Coffer _
    (
    ByVal TR_Coffer_ID_ As Int64,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Show_ChequeRec_VosolNashode_ As Boolean,
    ByVal Show_ChequeRec_Bargashti_ As Boolean,
    ByVal Where_ As String
    ) As DataTable

        ' Filled directly like the bank ledger, so on an error it stays without columns and rows.
        Dim Rtn_DT As New DataTable
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        ' Signed coffer balance, positive on the BedTot side, seeded from TR_Functions after the
        ' query.
        Dim MondehFirst_ As Decimal = 0
        Dim MondehType_ As String = ""

        Try

            '--------------------------------
            '--------------------------------
            StrSQL_ = ""
            StrSQL_ &= "--موجودی صندوق" & vbCrLf
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            StrSQL_ &= "--مانده انتقالی از قبل" & vbCrLf
            ' Opening row as in the bank ledger, suppressed when @TR_Coffer_ID is -1. It fixes
            ' coffer-specific column names, so Where_ must use TR_Fix_AffectedInCoffer names here.
            StrSQL_ &= "SELECT 0 AS RowID" & vbCrLf
            StrSQL_ &= ",0 AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",0 AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            ' Here the type caption column is named TR_Fix_AffectedInCofferType_ID_N, which
            ' differs from the bank ledger's TR_Fix_AffectedInBankType_N, so code reading both
            ' ledgers must use both names.
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",'' AS FDate" & vbCrLf
            StrSQL_ &= ",N'' AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",0 AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",N'مانده انتقالی از قبل' AS RowDesc" & vbCrLf
            StrSQL_ &= ",N'' AS AffectType" & vbCrLf
            StrSQL_ &= "WHERE (@TR_Coffer_ID <> -1)" & vbCrLf
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            StrSQL_ &= "--افزایش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--وصول کردن چکهای دریافتی - نقد کردن" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            ' Coffer branches alias each column again; the names must still agree with the opening
            ' row, because UNION ALL keeps only the first SELECT's names.
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",CRH.Tot AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 100" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            ' The header is joined only when its own action id equals the detail's. Otherwise
            ' DocumentNumber and BedTot are NULL for that row, which the balance loop reads
            ' through GetNumericValue with fallback 0.
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID AND A.TR_Fix_ChequeRecAction_ID = CRH.TR_Fix_ChequeRecAction_ID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
            ' Action 2 with A.TR_Coffer_ID set is the received-cheque detail counted as an actual
            ' coffer increase; the optional branches below filter on CRH.TR_Coffer_ID instead.
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            ' Same superseded-action exclusion as in the bank ledger: a detail that a later detail
            ' of the same header points back to is skipped.
            StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            If Show_ChequeRec_VosolNashode_ = True Then
                '----------------------
                StrSQL_ &= "--افزایش موجودی صندوق در آینده" & vbCrLf
                ' Optional branch, added when Show_ChequeRec_VosolNashode_ is True; its rows enter
                ' BedTot and so raise the balance by cheques not yet collected.
                StrSQL_ &= "--چکهای دریافتی وصول نشده" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
                StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
                StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
                StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
                ' The header due date FDate2 is selected into the FDate position, so these
                ' optional rows sort by due date; the trailing -- comment ends at the vbCrLf.
                StrSQL_ &= ",CRH.FDate2 --تاریخ سررسید" & vbCrLf
                StrSQL_ &= ",CRH.Serial AS DocumentNumber" & vbCrLf
                StrSQL_ &= ",CRH.Tot AS BedTot" & vbCrLf
                StrSQL_ &= ",0 AS BesTot" & vbCrLf
                StrSQL_ &= ",0 AS Mondeh" & vbCrLf
                StrSQL_ &= ",N'' AS MondehType" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= ",N'TR_Fix_AffectedInCofferType_2' AS AffectType" & vbCrLf
                StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
                ' Second lookup table, RowID 100; the returned-cheque branch below uses 101.
                ' AffectType separates these from the same ids in TR_Fix_AffectedInCofferType.
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType_2 AICT ON AICT.RowID = 100" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (CRH.TR_Coffer_ID = @TR_Coffer_ID) " & vbCrLf
                ' Actions 1 and 6 qualify; both the range test and the reported date use the
                ' header's FDate2.
                StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(1,6))" & vbCrLf
                ' The inline -- comment sits at the end of the fragment, so the vbCrLf must follow
                ' it, or the next fragment would become comment text.
                StrSQL_ &= "AND (CRH.FDate2 BETWEEN @FDate_1 AND @FDate_2) --تاریخ سررسید چک لحاظ شده است" & vbCrLf
                StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                StrSQL_ &= "-------------------------------------------------" & vbCrLf
            End If
            'چکهای برگشتی اضافه شود
            If Show_ChequeRec_Bargashti_ = True Then
                '----------------------
                StrSQL_ &= "--افزایش موجودی صندوق در آینده" & vbCrLf
                ' Optional branch, added when Show_ChequeRec_Bargashti_ is True; its rows also go
                ' to BedTot, adding those cheques to the balance.
                StrSQL_ &= "--چکهای دریافتی برگشتی" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
                StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
                StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
                StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
                StrSQL_ &= ",CRH.FDate2 --تاریخ سررسید" & vbCrLf
                StrSQL_ &= ",CRH.Serial AS DocumentNumber" & vbCrLf
                StrSQL_ &= ",CRH.Tot AS BedTot" & vbCrLf
                StrSQL_ &= ",0 AS BesTot" & vbCrLf
                StrSQL_ &= ",0 AS Mondeh" & vbCrLf
                StrSQL_ &= ",N'' AS MondehType" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= ",N'TR_Fix_AffectedInCofferType_2' AS AffectType" & vbCrLf
                StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
                ' RowID 101 of the second lookup table, with AffectType again set to
                ' TR_Fix_AffectedInCofferType_2.
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType_2 AICT ON AICT.RowID = 101" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (CRH.TR_Coffer_ID = @TR_Coffer_ID) " & vbCrLf
                ' Actions 3 and 8, range-tested on FDate2 like the branch above.
                StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(3,8))" & vbCrLf
                StrSQL_ &= "AND (CRH.FDate2 BETWEEN @FDate_1 AND @FDate_2) --تاریخ سررسید چک لحاظ شده است" & vbCrLf
                StrSQL_ &= "AND (A.RowID NOT IN(SELECT ISNULL(CRD.TR_ChequeRecD_ID,-1) FROM TR_ChequeRecD CRD WHERE (CRD.TR_ChequeRecH_ID = A.TR_ChequeRecH_ID) ))" & vbCrLf
                StrSQL_ &= "-------------------------------------------------" & vbCrLf
            End If
            '-------------------------------
            StrSQL_ &= "--افزایش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--دریافت نقدی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            ' TR_Cash feeds two branches: TR_Fix_CashType_ID 1 as receipts in BedTot tagged 101,
            ' and 2 as payments in BesTot tagged 200.
            StrSQL_ &= "FROM TR_Cash A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 101" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_CashType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--افزایش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--انتقال وجه از حساب بانکی - بانک به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            ' Type 2 of TR_BankTransaction adds to the coffer here, while the bank ledger treats
            ' the same type as a bank decrease. Type 1, further down, does the reverse, so one
            ' transfer raises one side and lowers the other.
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 102" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--افزایش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--انتقال وجه از سایر صندوقها - صندوق به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",A.Tot AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            ' TR_CofferToCoffer rows count as increases for TR_Coffer_ID_To and, further down, as
            ' decreases for TR_Coffer_ID_From.
            StrSQL_ &= "FROM TR_CofferToCoffer A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 103" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID_To = @TR_Coffer_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--کاهش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--پرداخت نقدی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",0 AS BedTot" & vbCrLf
            ' Payment branches put Tot in BesTot, which lowers the running coffer balance.
            StrSQL_ &= ",A.Tot AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_Cash A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 200" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_CashType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--کاهش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--انتقال وجه به حساب بانکی - صندوق به بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",0 AS BedTot" & vbCrLf
            StrSQL_ &= ",A.Tot AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_BankTransaction A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 201" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Coffer_ID = @TR_Coffer_ID)" & vbCrLf
            ' Type 1 of TR_BankTransaction counted against the coffer, the counterpart of the bank
            ' ledger's cash-to-bank increase.
            StrSQL_ &= "AND (A.TR_Fix_BankTransactionType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--کاهش موجودی صندوق" & vbCrLf
            StrSQL_ &= "--انتقال وجه به سایر صندوقها - صندوق به صندوق" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AICT.RowID AS TR_Fix_AffectedInCofferType_ID" & vbCrLf
            StrSQL_ &= ",AICC.RowID AS TR_Fix_AffectedInCofferCategory_ID" & vbCrLf
            StrSQL_ &= ",AICC.Caption AS TR_Fix_AffectedInCofferCategory_ID_N" & vbCrLf
            StrSQL_ &= ",AICT.Caption AS TR_Fix_AffectedInCofferType_ID_N" & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100)) AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",0 AS BedTot" & vbCrLf
            StrSQL_ &= ",A.Tot AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= ",N'TR_Fix_AffectedInCofferType' AS AffectType" & vbCrLf
            StrSQL_ &= "FROM TR_CofferToCoffer A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferType AICT ON AICT.RowID = 202" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInCofferCategory AICC ON AICT.TR_Fix_AffectedInCofferCategory_ID = AICC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The outbound side of a coffer-to-coffer transfer, matched on TR_Coffer_ID_From.
            StrSQL_ &= "AND (A.TR_Coffer_ID_From = @TR_Coffer_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            ' The trailing comment line ends with vbCrLf before ')Q' is appended, so the closing
            ' parenthesis is not swallowed by the comment.
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' The opening row, the regular branches and any enabled optional branches all sit
            ' inside Q.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' @TR_Coffer_ID takes the place of the account parameter of the bank methods; no
                ' @TR_BankAccount_ID is bound here.
                .Parameters.AddWithValue("@TR_Coffer_ID", TR_Coffer_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            ' One table of rows arrives directly in Rtn_DT.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' On failure the error is recorded in Err_, and the code below returns the empty table
            ' untouched.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "MojodiCoffer_For_One_Coffer"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "MojodiCoffer_For_One_Coffer"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            Da_.Dispose()
            ' Closed before the in-memory balance walk.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        '--------------------------------
        'اگر سند افتتاحیه برای صندوق وجود داشت در مانده لحاظ بشه
        Dim TR_Fx As New TR_Functions
        ' Rebuilds Mondeh as Decimal so the loop can store the running balance with its fractional
        ' part.
        Rtn_DT = ToDecimalMondeh(Rtn_DT)
        ' Opening coffer balance before FDate_1_ from TR_Functions, which is passed the same two
        ' cheque flags as this report, with 0 as the GetNumericValue fallback.
        MondehFirst_ = GetNumericValue(TR_Fx.MondehBedehkarCoffer_For_One_Coffer _
        (
            TR_Coffer_ID_,
            FDate_1_,
            Show_ChequeRec_VosolNashode_,
            Show_ChequeRec_Bargashti_
         ), 0)

        ' Cleared before the opening row's label is chosen.
        MondehType_ = ""
        '-----------------------
        If Rtn_DT.Rows.Count > 0 Then
            '-----------------------
            If MondehFirst_ > 0 Then
                MondehType_ = "بدهکار"
                ' For example, an opening balance of 1200 sets BedTot 1200 and Mondeh 1200 on row
                ' 0 with the positive-side label; a following row with BesTot 300 then shows 900.
                Rtn_DT.Rows(0)("BedTot") = Math.Abs(MondehFirst_)
            ElseIf MondehFirst_ < 0 Then
                MondehType_ = "بستانکار"
                ' A negative opening balance is written as a positive BesTot, for example -80
                ' becomes BesTot 80.
                Rtn_DT.Rows(0)("BesTot") = Math.Abs(MondehFirst_)
            Else
                MondehType_ = ""
            End If
            '----------------------
            Rtn_DT.Rows(0)("Mondeh") = Math.Abs(MondehFirst_)
            ' The label of row 0 reflects the opening balance only.
            Rtn_DT.Rows(0)("MondehType") = MondehType_
            '-----------------------
            Dim Bed_ As Decimal = 0
            Dim Bes_ As Decimal = 0
            '-----------------
            For i = 1 To Rtn_DT.Rows.Count - 1
                '-------------
                Bed_ = GetNumericValue(Rtn_DT.Rows(i)("BedTot"), 0)
                Bes_ = GetNumericValue(Rtn_DT.Rows(i)("BesTot"), 0)
                ' Each later row adds its BedTot and subtracts its BesTot from the running sum, as
                ' in the bank ledger.
                MondehFirst_ = MondehFirst_ + Bed_ - Bes_
                '--
                If MondehFirst_ > 0 Then
                    MondehType_ = "بدهکار"
                ElseIf MondehFirst_ < 0 Then
                    MondehType_ = "بستانکار"
                Else
                    MondehType_ = ""
                End If
                '--
                Rtn_DT.Rows(i)("Mondeh") = Math.Abs(MondehFirst_)
                ' Each row carries the magnitude in Mondeh and the side in MondehType.
                Rtn_DT.Rows(i)("MondehType") = MondehType_
                '-----------------
            Next
        End If

        ' The same table that Fill populated, with Mondeh now Decimal and filled in; after an
        ' error it is the empty table.
        Return Rtn_DT


    End Function

    ''' <summary>
    ''' Builds a statement for one person over a date range: an opening row, then the branches
    ''' labelled as receipts from the party with their amount in BesTot, and those labelled as
    ''' payments to the party with their amount in BedTot. TR_SafteD branches are added only when
    ''' Show_Safteh_ is True. Cheque branches are limited to TR_Fix_ChequeType_ID 1 when
    ''' Show_ChequeTazmini_ is False. The balance walk matches the other ledgers, seeded by
    ''' TR_Functions.MondehBedehkarPerson_For_One_Person.
    ''' </summary>
    Public Function Bill_For_One_Person _
    (
    ByVal GN_Person_ID_ As Int64,
    ByVal FDate_1_ As String,
    ByVal FDate_2_ As String,
    ByVal Show_ChequeTazmini_ As Boolean,
    ByVal Show_Safteh_ As Boolean,
    ByVal Where_ As String
    ) As DataTable
        ' Filled directly; after an error it has no columns, which the code after the Try relies
        ' on.
        Dim Rtn_DT As New DataTable
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cm_ As New SqlClient.SqlCommand
        Dim StrSQL_ As String = ""
        Dim StrSQLFinal_ As String = ""
        ' Signed balance for the person; receipts reduce it and payments increase it.
        Dim MondehFirst_ As Decimal = 0
        Dim MondehType_ As String = ""

        Try

            '--------------------------------
            '--------------------------------
            StrSQL_ = ""
            ' Leading blank lines only pad the SQL text.
            StrSQL_ &= vbCrLf
            StrSQL_ &= vbCrLf
            StrSQL_ &= "--گردش و مانده حساب اشخاص" & vbCrLf
            ' These DECLARE lines are SQL comments for running the text by hand; the server
            ' ignores them, and real values come from the bound parameters.
            StrSQL_ &= "--DECLARE @GN_Person_ID AS BIGINT = 13" & vbCrLf
            StrSQL_ &= "--DECLARE @GN_Company_ID AS SMALLINT = 1" & vbCrLf
            StrSQL_ &= "--DECLARE @FDate_1 AS CHAR(10)='1392/01/01'" & vbCrLf
            StrSQL_ &= "--DECLARE @FDate_2 AS CHAR(10)='1392/12/29'" & vbCrLf
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            StrSQL_ &= "--مانده انتقالی از قبل" & vbCrLf
            ' Opening row for the person, suppressed when @GN_Person_ID is -1. Unlike the bank and
            ' coffer ledgers it has no AffectType column, and the branches below must keep this
            ' same twelve-column order.
            StrSQL_ &= "SELECT 0 AS RowID" & vbCrLf
            StrSQL_ &= ",0 AS TR_Fix_AffectedInPersonType_ID" & vbCrLf
            StrSQL_ &= ",0 AS TR_Fix_AffectedInPersonCategory_ID" & vbCrLf
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInPersonCategory_ID_N" & vbCrLf
            StrSQL_ &= ",N'' AS TR_Fix_AffectedInPersonType_ID_N" & vbCrLf
            StrSQL_ &= ",'' AS FDate" & vbCrLf
            StrSQL_ &= ",N'' AS DocumentNumber" & vbCrLf
            StrSQL_ &= ",0 AS BedTot" & vbCrLf
            StrSQL_ &= ",0 AS BesTot" & vbCrLf
            StrSQL_ &= ",0 AS Mondeh" & vbCrLf
            StrSQL_ &= ",N'' AS MondehType" & vbCrLf
            StrSQL_ &= ",N'مانده انتقالی از قبل' AS RowDesc" & vbCrLf
            StrSQL_ &= "WHERE (@GN_Person_ID <> -1)" & vbCrLf
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
            StrSQL_ &= "--دریافت نقدی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            ' Branches here leave columns unaliased. Each value lands by position in the names set
            ' by the opening row, so the category caption must stay before the type caption.
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf
            ' Receipts from the person put 0 in BedTot and the amount in BesTot, moving the
            ' running balance toward the negative side.
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_Cash A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 100" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_CashType CT ON A.TR_Fix_CashType_ID = CT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Cash rows carry the person directly on A, while several cheque and TR_SafteD
            ' branches find the person through their header.
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_CashType_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
            StrSQL_ &= "--دریافت چک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",CRH.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 101" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The person is read from the cheque header here, and this test makes the CRH join
            ' inner. The action 6 and action 4 branches further down use A.GN_Person_ID instead.
            StrSQL_ &= "AND (CRH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 1)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            ' When Show_ChequeTazmini_ is False, each of the seven cheque branches gets the same
            ' TR_Fix_ChequeType_ID = 1 condition. It is appended before the separator comment so
            ' that it belongs to that branch's WHERE.
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            If Show_Safteh_ = True Then
                StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
                StrSQL_ &= "--دریافت سفته" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIPT.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.Caption " & vbCrLf
                StrSQL_ &= ",AIPT.Caption " & vbCrLf
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CAST(SH.Serial AS NVARCHAR(100))" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",SH.Tot" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",N''" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= "FROM TR_SafteD A" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 102" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' The person comes from the TR_SafteH header, which makes that join inner.
                StrSQL_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_Fix_SafteAction_ID = 1)" & vbCrLf
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                '------------------------------
                StrSQL_ &= "-------------------------------------------------" & vbCrLf
                '------------------------------
            End If
            StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
            StrSQL_ &= "--حواله واریزی به بانک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            ' Drafts use FDate1 for both the reported date and the range test, as in the bank
            ' methods.
            StrSQL_ &= ",A.FDate1" & vbCrLf
            StrSQL_ &= ",A.Serial" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_Draft A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 103" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            StrSQL_ &= "AND (A.FDate1 BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
            StrSQL_ &= "--استرداد چک پرداختی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            ' The serial comes through the pay header and cheque-book page; no cheque-book join is
            ' needed here, because the person, not the account, is filtered.
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 104" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            ' Pay-cheque action 4 counts as a receipt from the person, in BesTot; actions 1, 3 and
            ' 5 further down count as payments in BedTot.
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID = 4)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
            StrSQL_ &= "--استرداد چک دریافتی واگذار شده" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",CRH.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 105" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Matched on the detail's GN_Person_ID rather than the header's.
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 6)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            If Show_Safteh_ = True Then
                StrSQL_ &= "--دریافت از طرف حساب" & vbCrLf
                StrSQL_ &= "--استرداد سفته پرداختی" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIPT.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.Caption " & vbCrLf
                StrSQL_ &= ",AIPT.Caption " & vbCrLf
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CAST(SH.Serial AS NVARCHAR(100))" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",SH.Tot" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",N''" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= "FROM TR_SafteD A" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 106" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Again filtered through the header's person.
                StrSQL_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_Fix_SafteAction_ID = 4)" & vbCrLf
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
            StrSQL_ &= "--پرداخت نقدی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(A.DocNo AS NVARCHAR(100))" & vbCrLf
            ' Payments to the person put the amount in BedTot and 0 in BesTot, raising the running
            ' balance.
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_Cash A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 200" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_CashType CT ON A.TR_Fix_CashType_ID = CT.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            StrSQL_ &= "AND (A.TR_Fix_CashType_ID = 2)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
            StrSQL_ &= "--پرداخت چک" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 201" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            ' Pay-cheque actions 1 and 3 both count as payments to the person.
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(1,3))" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            If Show_Safteh_ = True Then
                StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
                StrSQL_ &= "--پرداخت سفته" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIPT.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.Caption " & vbCrLf
                StrSQL_ &= ",AIPT.Caption " & vbCrLf
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CAST(SH.Serial AS NVARCHAR(100))" & vbCrLf
                StrSQL_ &= ",SH.Tot" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",N''" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= "FROM TR_SafteD A" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 202" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                StrSQL_ &= "AND (A.TR_Fix_SafteAction_ID = 3)" & vbCrLf
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                '------------------------------
                StrSQL_ &= "-------------------------------------------------" & vbCrLf
                '------------------------------
            End If
            StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
            StrSQL_ &= "--واگذاری چک دریافتی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf
            StrSQL_ &= ",CRH.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 203" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            ' Action 4 on received cheques is matched on the detail's GN_Person_ID, not the
            ' header's.
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 4)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
            StrSQL_ &= "--واگذاری چک پرداختی استرداد شده" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CAST(CBP.Serial AS NVARCHAR(100))" & vbCrLf
            StrSQL_ &= ",A.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequePayD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 204" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            ' Pay-cheque action 5 is also booked as a payment in BedTot.
            StrSQL_ &= "AND (A.TR_Fix_ChequePayAction_ID = 5)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '-------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '-------------------------------
            StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
            StrSQL_ &= "--عودت دادن چک دریافتی" & vbCrLf
            StrSQL_ &= "UNION ALL" & vbCrLf
            StrSQL_ &= "SELECT A.RowID" & vbCrLf
            StrSQL_ &= ",AIPT.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.RowID " & vbCrLf
            StrSQL_ &= ",AIPC.Caption " & vbCrLf
            StrSQL_ &= ",AIPT.Caption " & vbCrLf
            StrSQL_ &= ",A.FDate" & vbCrLf
            StrSQL_ &= ",CRH.Serial" & vbCrLf
            StrSQL_ &= ",CRH.Tot" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",0" & vbCrLf
            StrSQL_ &= ",N''" & vbCrLf
            StrSQL_ &= ",A.RowDesc" & vbCrLf
            StrSQL_ &= "FROM TR_ChequeRecD A" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 205" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
            StrSQL_ &= "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSQL_ &= "AND (CRH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            ' Action 9 goes back to the header's person, CRH.GN_Person_ID.
            StrSQL_ &= "AND (A.TR_Fix_ChequeRecAction_ID = 9)" & vbCrLf
            StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
            If Show_ChequeTazmini_ = False Then
                StrSQL_ &= "AND (A.TR_Fix_ChequeType_ID = 1)" & vbCrLf
            End If
            '------------------------------
            StrSQL_ &= "-------------------------------------------------" & vbCrLf
            '------------------------------
            If Show_Safteh_ = True Then
                StrSQL_ &= "--پرداخت به طرف حساب" & vbCrLf
                StrSQL_ &= "--عودت دادن سفته دریافتی" & vbCrLf
                StrSQL_ &= "UNION ALL" & vbCrLf
                StrSQL_ &= "SELECT A.RowID" & vbCrLf
                StrSQL_ &= ",AIPT.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.RowID " & vbCrLf
                StrSQL_ &= ",AIPC.Caption " & vbCrLf
                StrSQL_ &= ",AIPT.Caption " & vbCrLf
                StrSQL_ &= ",A.FDate" & vbCrLf
                StrSQL_ &= ",CAST(SH.Serial AS NVARCHAR(100))" & vbCrLf
                StrSQL_ &= ",SH.Tot" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",0" & vbCrLf
                StrSQL_ &= ",N''" & vbCrLf
                StrSQL_ &= ",A.RowDesc" & vbCrLf
                StrSQL_ &= "FROM TR_SafteD A" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonType AIPT ON AIPT.RowID = 206" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_Fix_AffectedInPersonCategory AIPC ON AIPT.TR_Fix_AffectedInPersonCategory_ID = AIPC.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                StrSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                StrSQL_ &= "AND (SH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                ' Action 2 of TR_SafteD, the last optional branch, also in BedTot.
                StrSQL_ &= "AND (A.TR_Fix_SafteAction_ID = 2)" & vbCrLf
                StrSQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                '------------------------------
                StrSQL_ &= "-------------------------------------------------" & vbCrLf
                '------------------------------
            End If
            ' Blank trailing lines keep ')Q' on a fresh line after the last separator comment.
            StrSQL_ &= "" & vbCrLf
            StrSQL_ &= "" & vbCrLf
            '-----------------------
            StrSQLFinal_ = ""
            '-----------------------
            StrSQLFinal_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSQLFinal_ &= "SELECT * FROM " & vbCrLf
            ' The person union, with whichever optional branches the flags enabled, becomes Q.
            StrSQLFinal_ &= "(" & StrSQL_ & ")Q" & vbCrLf
            StrSQLFinal_ &= "WHERE (1=1) " & vbCrLf
            ' Caller filter. As in the other ledgers, it must keep the RowID 0 row for the opening
            ' balance to land on it.
            StrSQLFinal_ &= Where_ & vbCrLf
            StrSQLFinal_ &= "ORDER BY FDate ASC, RowID ASC" & vbCrLf
            StrSQLFinal_ &= "" & vbCrLf

            ' Same open-fill-close lifetime as the other reports.
            Cn_.Open()
            With Cm_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = StrSQLFinal_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' @GN_Person_ID is the only subject parameter; the commented DECLAREs inside the
                ' SQL have no effect on it.
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da_.SelectCommand = Cm_
            ' Rows arrive straight in Rtn_DT.
            Da_.Fill(Rtn_DT)

        Catch ex As SqlException

            ' Errors are recorded in PublicVariables.Err_ under this method's name, not rethrown.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Bill_For_One_Person"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Bill_For_One_Person"
            End With

        Finally
            '------------Free Dataobjects------- 
            Cm_.Dispose()
            ' Disposed before the balance walk, which needs only the filled table.
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
            '----------------------------------
        End Try

        '--------------------------------
        'اگر سند افتتاحیه برای طرف حساب وجود داشت در مانده لحاظ بشه
        Dim TR_Fx As New TR_Functions
        ' Same Decimal conversion as in the other ledgers; a failed query's column-less table
        ' passes through unchanged.
        Rtn_DT = ToDecimalMondeh(Rtn_DT)
        ' Opening balance from TR_Functions.MondehBedehkarPerson_For_One_Person, which is passed
        ' the start date and the same Show_ChequeTazmini_ and Show_Safteh_ flags, with 0 as the
        ' GetNumericValue fallback.
        MondehFirst_ = GetNumericValue(TR_Fx.MondehBedehkarPerson_For_One_Person _
        (
            GN_Person_ID_,
            FDate_1_,
            Show_ChequeTazmini_,
            Show_Safteh_
         ), 0)
        ' Cleared before the sign test for the opening row.
        MondehType_ = ""
        '-----------------------
        If Rtn_DT.Rows.Count > 0 Then
            '-----------------------
            If MondehFirst_ > 0 Then
                MondehType_ = "بدهکار"
                ' Because receipts sit in BesTot and payments in BedTot, a positive balance means
                ' more was paid to the person than received. For example, opening 0, a payment of
                ' 1000 and then a receipt of 400 end at 600 with the positive-side label.
                Rtn_DT.Rows(0)("BedTot") = Math.Abs(MondehFirst_)
            ElseIf MondehFirst_ < 0 Then
                MondehType_ = "بستانکار"
                ' A negative opening balance appears as its absolute value in BesTot.
                Rtn_DT.Rows(0)("BesTot") = Math.Abs(MondehFirst_)
            Else
                MondehType_ = ""
            End If
            '----------------------
            Rtn_DT.Rows(0)("Mondeh") = Math.Abs(MondehFirst_)
            ' Row 0's label comes from the opening balance alone.
            Rtn_DT.Rows(0)("MondehType") = MondehType_
            '-----------------------
            Dim Bed_ As Decimal = 0
            Dim Bes_ As Decimal = 0
            '-----------------
            For i = 1 To Rtn_DT.Rows.Count - 1
                '-------------
                Bed_ = GetNumericValue(Rtn_DT.Rows(i)("BedTot"), 0)
                ' Amounts are read with fallback 0, so rows with non-numeric amounts leave the
                ' running sum unchanged.
                Bes_ = GetNumericValue(Rtn_DT.Rows(i)("BesTot"), 0)
                ' Receipts subtract and payments add, for example 600 followed by a receipt of 900
                ' gives -300, stored as Mondeh 300 with the negative-side label.
                MondehFirst_ = MondehFirst_ + Bed_ - Bes_
                '--
                If MondehFirst_ > 0 Then
                    MondehType_ = "بدهکار"
                ElseIf MondehFirst_ < 0 Then
                    MondehType_ = "بستانکار"
                Else
                    MondehType_ = ""
                End If
                '--
                Rtn_DT.Rows(i)("Mondeh") = Math.Abs(MondehFirst_)
                ' Each row records the balance reached after its own amount.
                Rtn_DT.Rows(i)("MondehType") = MondehType_
                '-----------------
            Next
        End If

        ' Returned even on failure, as the empty table, with the error in PublicVariables.Err_.
        Return Rtn_DT

    End Function

    ''' <summary>
    ''' Returns a table whose Mondeh column is Decimal. A table without Mondeh, such as the
    ''' column-less one left by a failed query, or one already holding Decimal, is returned as is.
    ''' Otherwise Clone copies only the schema, the empty clone's Mondeh type is changed, and each
    ''' row is imported with its values converted to the new type.
    ''' </summary>
    Private Function ToDecimalMondeh(ByVal DT_ As DataTable) As DataTable
        ' OrElse short-circuits, so DT_.Columns("Mondeh") is read only after Contains has
        ' confirmed the column exists.
        If DT_.Columns.Contains("Mondeh") = False OrElse DT_.Columns("Mondeh").DataType Is GetType(Decimal) Then Return DT_
        Dim Rtn_ As DataTable = DT_.Clone()
        ' Changing DataType is allowed here only because the clone has no rows yet; on the filled
        ' original the change would throw.
        Rtn_.Columns("Mondeh").DataType = GetType(Decimal)
        For Each Row_ As DataRow In DT_.Rows
            ' ImportRow copies values and row state into the clone's schema, so the integer zeros
            ' from the query become Decimal zeros.
            Rtn_.ImportRow(Row_)
        Next
        ' A new table is returned rather than the argument being altered, so callers must use the
        ' return value, as the ledger methods do with Rtn_DT = ToDecimalMondeh(Rtn_DT).
        Return Rtn_
    End Function

End Class
End Namespace
