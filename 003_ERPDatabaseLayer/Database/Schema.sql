-- Schema of the ERP database (SQL Server, T-SQL).
-- Ships with the database layer (003_ERPDatabaseLayer); FixedRows.sql adds the rows that only the
-- database holds. Every table the code of 001, 003 and 004 reads or writes, with the columns it
-- names. Conventions of the code: RowID is the key of each table; X_ID refers to the RowID of table
-- X; FDate... columns hold Persian dates as yyyy/mm/dd text, FTime... columns times as HH:mm:ss text;
-- InsertServerDateTime, RowUpdateVersion, UniqueIdentifierValue and IsActive get their value here
-- when the code does not pass one.

CREATE TABLE GN_Company (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL
)
GO

CREATE TABLE AC_FinancialYear (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    FDateStart nvarchar(10) NULL,
    FDateEnd nvarchar(10) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL
)
GO

CREATE TABLE AC_AcceptDocLevel (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    RowName nvarchar(400) NULL,
    AcceptLevel int NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_DocH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_Fix_DocHType_ID bigint NULL,
    GN_Fix_Systems_ID bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    IsLocked bit NOT NULL DEFAULT 0,
    Fixed bit NOT NULL DEFAULT 0,
    FixedBy bigint NULL,
    AC_AcceptDocHRowID_Last bigint NULL,
    DocNo_BeforeRenumbering bigint NULL,
    DocNoFixed bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AcceptDocH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_DocH_ID bigint NULL REFERENCES AC_DocH (RowID),
    AC_AcceptDocLevel_ID bigint NULL REFERENCES AC_AcceptDocLevel (RowID),
    SC_UserInfo_ID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AccountFloatGroup (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FixRecordID nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AccountFloat (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_AccountFloatGroup_ID bigint NULL REFERENCES AC_AccountFloatGroup (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID(),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID)
)
GO

CREATE TABLE AC_AccountGroup (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_Fix_AccountType_ID bigint NULL,
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    AC_Fix_AccountGroupType_ID bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AccountTree (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_AccountGroup_ID bigint NULL REFERENCES AC_AccountGroup (RowID),
    AC_AccountTree_ID bigint NULL REFERENCES AC_AccountTree (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    HasAccountFloat bit NOT NULL DEFAULT 0,
    HasProject bit NOT NULL DEFAULT 0,
    HasExpenseCenter bit NOT NULL DEFAULT 0,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AccountTreePath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AC_AccountTree_ID bigint NULL REFERENCES AC_AccountTree (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    AC_AccountTree_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_AccountTree_ForOtherParts (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_AccountTree_ID bigint NULL REFERENCES AC_AccountTree (RowID),
    AC_Fix_AutoDocAccountType_ID bigint NULL,
    OtherParts_RowID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1
)
GO

CREATE TABLE AC_ExpenseCenter (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_ExpenseCenter_ID bigint NULL REFERENCES AC_ExpenseCenter (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_Project (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_Project_ID bigint NULL REFERENCES AC_Project (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_DocD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_FinancialYear_ID bigint NULL REFERENCES AC_FinancialYear (RowID),
    AC_DocH_ID bigint NULL REFERENCES AC_DocH (RowID),
    AC_AccountTree_ID bigint NULL REFERENCES AC_AccountTree (RowID),
    AC_AccountFloat_ID bigint NULL REFERENCES AC_AccountFloat (RowID),
    AC_ExpenseCenter_ID bigint NULL REFERENCES AC_ExpenseCenter (RowID),
    AC_Project_ID bigint NULL REFERENCES AC_Project (RowID),
    GN_Fix_Systems_ID bigint NULL,
    Tot money NULL,
    BedTot money NULL,
    BesTot money NULL,
    SortInDocH bigint NULL,
    AC_Fix_AutoDoc_ID bigint NULL,
    AutoDoc_Recognition int NULL,
    AutoDocID bigint NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_ExpenseCenterPath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AC_ExpenseCenter_ID bigint NULL REFERENCES AC_ExpenseCenter (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    AC_ExpenseCenter_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_Fix_AccountGroupType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE AC_Fix_AccountType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE AC_Fix_AutoDoc (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    SortField int NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID(),
    GN_Fix_Systems_ID bigint NULL
)
GO

CREATE TABLE AC_Fix_AutoDocAccountType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AC_Fix_AutoDocAccountTypeCategory_ID bigint NULL,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE AC_Fix_DocHType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE AC_Fix_RemainedType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AC_ProjectPath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AC_Project_ID bigint NULL REFERENCES AC_Project (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    AC_Project_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE AppUserSettings (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserInfo_ID bigint NULL,
    PrintCount int NULL,
    InvoicePrintPreview bit NOT NULL DEFAULT 0,
    ShowSettleFormAfterPurchase bit NOT NULL DEFAULT 0,
    ShowSettleFormAfterSale bit NOT NULL DEFAULT 0,
    ShowSettleFormAfterPurchaseReturn bit NOT NULL DEFAULT 0,
    ShowSettleFormAfterSaleReturn bit NOT NULL DEFAULT 0,
    ShowChequeFormAfterPurchase bit NOT NULL DEFAULT 0,
    ShowChequeFormAfterSale bit NOT NULL DEFAULT 0,
    ShowChequeFormAfterPurchaseReturn bit NOT NULL DEFAULT 0,
    ShowChequeFormAfterSaleReturn bit NOT NULL DEFAULT 0,
    AutomaticSettelAfterSale bit NOT NULL DEFAULT 0,
    AutomaticSettelAfterSaleReturn bit NOT NULL DEFAULT 0,
    VocalAlarmIfNotFoundGood bit NOT NULL DEFAULT 0,
    MsgboxAlarmIfNotFoundGood bit NOT NULL DEFAULT 0,
    AutomaticSummurizeWhDocD bit NOT NULL DEFAULT 0,
    QuestionBeforeDeleteWhDocD bit NOT NULL DEFAULT 0,
    DefaultFix_Reports_ID bigint NULL,
    Coffer_ID bigint NULL,
    ShowSettleWithCardReaderFormAfterSale bit NOT NULL DEFAULT 0,
    ShowSettleWithCardReaderFormAfterPurchaseReturn bit NOT NULL DEFAULT 0,
    ShowSettleWithCardReaderFormAfterPurchase bit NOT NULL DEFAULT 0,
    ShowSettleWithCardReaderFormAfterSaleReturn bit NOT NULL DEFAULT 0,
    IsSaveSearchFDate nvarchar(10) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Person (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Fix_PersonOrCompany_ID bigint NULL,
    AC_Fix_RemainedType_ID bigint NULL,
    AC_AccountFloat_ID bigint NULL REFERENCES AC_AccountFloat (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FirstName nvarchar(400) NULL,
    LastName nvarchar(400) NULL,
    RemainedTot money NULL,
    GN_Province_ID bigint NULL,
    GN_City_ID bigint NULL,
    GN_Education_ID bigint NULL,
    GN_Fix_MaritalStatus_ID bigint NULL,
    GN_Fix_Sex_ID bigint NULL,
    IdNumber nvarchar(400) NULL,
    FatherName nvarchar(400) NULL,
    DateOfBirth nvarchar(400) NULL,
    PlaceOfBirth nvarchar(400) NULL,
    NationalNumber nvarchar(400) NULL,
    EmailAddress nvarchar(max) NULL,
    WebSiteAddress nvarchar(max) NULL,
    BlogAddress nvarchar(max) NULL,
    HomePhoneNumber nvarchar(400) NULL,
    WorkPhoneNumber nvarchar(400) NULL,
    FaxNumber nvarchar(400) NULL,
    HomeAddress nvarchar(max) NULL,
    WorkAddress nvarchar(max) NULL,
    HomeMobileNumber nvarchar(400) NULL,
    WorkMobileNumber nvarchar(400) NULL,
    InLatinName nvarchar(400) NULL,
    IdSerial nvarchar(400) NULL,
    IdSeri nvarchar(400) NULL,
    GN_Fix_HomeOwnershipType_ID bigint NULL,
    ReagentRowName nvarchar(400) NULL,
    GN_Person_ID_Reagent bigint NULL,
    MobileForSMS nvarchar(400) NULL,
    GN_Jobs_ID bigint NULL,
    AverageMonthlyIncome money NULL,
    IsProfileComplete bit NOT NULL DEFAULT 0,
    GN_Fix_MilitaryStatus_ID bigint NULL,
    HomePostalCode nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Customer (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_LegalAccountType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Account (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Fix_AccountType1_ID bigint NULL,
    BN_Fix_AccountType2_ID bigint NULL,
    BN_Fix_AccountPaymentType_ID bigint NULL,
    BN_Fix_LegalAccountType_ID bigint NULL,
    BN_LegalAccountType_ID bigint NULL REFERENCES BN_LegalAccountType (RowID),
    BN_Customer_ID bigint NULL REFERENCES BN_Customer (RowID),
    AccountNo nvarchar(400) NULL,
    FDateOpen nvarchar(10) NULL,
    BankMellatID nvarchar(400) NULL,
    PaymentTypeInfo nvarchar(max) NULL,
    LegalAccCaption nvarchar(400) NULL,
    LegalAccActivityPlace nvarchar(400) NULL,
    LegalAccActivityType nvarchar(400) NULL,
    LegalAccRegisterNo nvarchar(400) NULL,
    LegalAccMoreInfo nvarchar(max) NULL,
    BN_AccountTransaction_ID_Last bigint NULL,
    AC_AccountFloat_ID bigint NULL REFERENCES AC_AccountFloat (RowID),
    BannedTot money NULL,
    BannedReason nvarchar(max) NULL,
    BannedBy bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountBalanceCoefficient (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    FromPrice money NULL,
    ToPrice money NULL,
    FromDays int NULL,
    ToDays int NULL,
    Coefficient float NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountBook (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    BN_Fix_AccountBookType_ID bigint NULL,
    FirstSerial float NULL,
    CountPage int NULL,
    IssueDate nvarchar(10) NULL,
    IsFinished bit NOT NULL DEFAULT 0,
    IsVoid bit NOT NULL DEFAULT 0,
    VoidReason nvarchar(max) NULL,
    VoidFDate nvarchar(10) NULL,
    IsReplica bit NOT NULL DEFAULT 0,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountBookPage (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_AccountBook_ID bigint NULL REFERENCES BN_AccountBook (RowID),
    Serial float NULL,
    IsUsed bit NOT NULL DEFAULT 0,
    IsVoid bit NOT NULL DEFAULT 0,
    IsBanned bit NOT NULL DEFAULT 0,
    BanReason nvarchar(max) NULL,
    IsReturned bit NOT NULL DEFAULT 0,
    ReturnFDate nvarchar(10) NULL,
    ReturnDesc nvarchar(max) NULL,
    IsEliminateAdverseEffect bit NOT NULL DEFAULT 0,
    IsEliminateAdverseEffectFDate nvarchar(10) NULL,
    EliminateAdverseEffectDesc nvarchar(max) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountOwner (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    BN_Customer_ID bigint NULL REFERENCES BN_Customer (RowID),
    LegalPost nvarchar(400) NULL,
    IsDefaultOwner bit NOT NULL DEFAULT 0,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountSignatureHolder (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    BN_Customer_ID bigint NULL REFERENCES BN_Customer (RowID),
    LegalPost nvarchar(400) NULL,
    RelationToAccountOwner nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankAccount (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_Fix_RemainedType_ID bigint NULL,
    RowCode nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    RemainedTot money NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankAccountPOS (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequeBook (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    RowName nvarchar(400) NULL,
    FirstSerial float NULL,
    SerialFixPart nvarchar(400) NULL,
    SerialCount int NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequeBookPage (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequeBook_ID bigint NULL REFERENCES TR_ChequeBook (RowID) ON DELETE CASCADE,
    Serial float NULL,
    IsVoid bit NOT NULL DEFAULT 0,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Coffer (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_Fix_RemainedType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RemainedTot money NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_GuarantyType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Fix_GuarantyTypeCategory_ID bigint NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_GuarantyTypeObverse (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Fix_GuarantyTypeCategory_ID bigint NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequePayH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequeBookPage_ID bigint NULL REFERENCES TR_ChequeBookPage (RowID),
    TR_Fix_ChequePayAction_ID bigint NULL,
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_Fix_ChequeType_ID bigint NULL,
    TR_GuarantyType_ID bigint NULL REFERENCES TR_GuarantyType (RowID),
    TR_GuarantyTypeObverse_ID bigint NULL REFERENCES TR_GuarantyTypeObverse (RowID),
    Tot money NULL,
    FDate1 nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    IsTodayCheque bit NOT NULL DEFAULT 0,
    BN_AccountTransaction_ID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_RecPayH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Fix_RecPayType_ID bigint NULL,
    TR_Fix_RecPayHType_ID bigint NULL,
    TR_Coffer_ID_From bigint NULL,
    TR_BankAccount_ID_From bigint NULL,
    GN_Person_ID_To bigint NULL,
    TR_Coffer_ID_To bigint NULL,
    TR_BankAccount_ID_To bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    PersonName nvarchar(400) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequePayD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequePayH_ID bigint NULL REFERENCES TR_ChequePayH (RowID),
    TR_Fix_ChequePayAction_ID bigint NULL,
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_ChequePayD_ID bigint NULL REFERENCES TR_ChequePayD (RowID),
    TR_Fix_ChequeType_ID bigint NULL,
    TR_GuarantyType_ID bigint NULL REFERENCES TR_GuarantyType (RowID),
    TR_GuarantyTypeObverse_ID bigint NULL REFERENCES TR_GuarantyTypeObverse (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    FDate nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    Tot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequeRecH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    TR_Fix_ChequeRecAction_ID bigint NULL,
    TR_Fix_ChequeType_ID bigint NULL,
    TR_GuarantyType_ID bigint NULL REFERENCES TR_GuarantyType (RowID),
    TR_GuarantyTypeObverse_ID bigint NULL REFERENCES TR_GuarantyTypeObverse (RowID),
    Tot money NULL,
    Babat nvarchar(max) NULL,
    FDate1 nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    BankName nvarchar(400) NULL,
    ShobeName nvarchar(400) NULL,
    BankAccountNo nvarchar(400) NULL,
    Serial nvarchar(400) NULL,
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequeRecD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequeRecH_ID bigint NULL REFERENCES TR_ChequeRecH (RowID),
    TR_ChequeRecD_ID bigint NULL REFERENCES TR_ChequeRecD (RowID),
    TR_Fix_ChequeRecAction_ID bigint NULL,
    TR_Fix_ChequeType_ID bigint NULL,
    TR_GuarantyType_ID bigint NULL REFERENCES TR_GuarantyType (RowID),
    TR_GuarantyTypeObverse_ID bigint NULL REFERENCES TR_GuarantyTypeObverse (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    FDate nvarchar(10) NULL,
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountTransaction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    BN_Fix_AccountTransactionType_ID bigint NULL,
    BN_Fix_AccountTransactionType2_ID bigint NULL,
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    FDate nvarchar(10) NULL,
    FTime nvarchar(8) NULL,
    InPrice money NULL,
    OutPrice money NULL,
    RemainedPrice money NULL,
    DocSerial nvarchar(400) NULL,
    PayerOrReceiverName nvarchar(400) NULL,
    PayerOrReceiverAdrs nvarchar(max) NULL,
    PayerOrReceiverPhoneNumber nvarchar(400) NULL,
    PayerOrReceiverMoreInfo nvarchar(max) NULL,
    TR_BankAccountPOS_ID bigint NULL REFERENCES TR_BankAccountPOS (RowID),
    POS_Bank nvarchar(400) NULL,
    POS_CardNo nvarchar(400) NULL,
    POS_AccountOwnerName nvarchar(400) NULL,
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    DraftBank nvarchar(400) NULL,
    DraftBranch nvarchar(400) NULL,
    DraftNo nvarchar(400) NULL,
    DraftFDate nvarchar(10) NULL,
    DraftPersonName nvarchar(400) NULL,
    TR_ChequeRecD_ID bigint NULL REFERENCES TR_ChequeRecD (RowID),
    PayToBank nvarchar(400) NULL,
    PayToBranch nvarchar(400) NULL,
    PayToAccountNo nvarchar(400) NULL,
    PayToPersonName nvarchar(400) NULL,
    PayToNo nvarchar(400) NULL,
    PayToFDate nvarchar(10) NULL,
    TR_ChequePayD_ID bigint NULL REFERENCES TR_ChequePayD (RowID),
    PayToWage1 money NULL,
    PayToWage2 money NULL,
    PayToBankAccountOrCoffer int NULL,
    PayToWage1Type int NULL,
    PayToWage2Type int NULL,
    BN_AccountTransaction_ID_PayToWage1 bigint NULL,
    BN_AccountBookPage_ID bigint NULL,
    ComputerNameInsert nvarchar(400) NULL,
    ComputerNameUpdate nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_AccountTransactionSitvasion (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_AccountTransaction_ID bigint NULL REFERENCES BN_AccountTransaction (RowID),
    BN_Fix_MoneyType_ID bigint NULL,
    MoneyTypeCount int NULL,
    MoneyTypeCountPacket int NULL,
    Total money NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Customer_Photo (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    BN_Customer_ID bigint NULL REFERENCES BN_Customer (RowID),
    BinaryData varbinary(max) NULL,
    FileExtension nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1
)
GO

CREATE TABLE BN_Customer_Sign (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    BN_Customer_ID bigint NULL REFERENCES BN_Customer (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    BinaryData varbinary(max) NULL,
    FileExtension nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1
)
GO

CREATE TABLE BN_CustomersRelations (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Customer_ID_1 bigint NULL,
    BN_Customer_ID_2 bigint NULL,
    RelationToCustomer1 nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_AccountBookType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE BN_Fix_AccountPaymentType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_AccountTransactionType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowCode nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_AccountTransactionType2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE BN_Fix_AccountType1 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_AccountType2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_LegalAccountType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_LoanRequestDType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_Fix_LoanRequestTo (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE BN_Fix_MoneyType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    MoneyValue money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_LoanRequestH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_Account_ID bigint NULL REFERENCES BN_Account (RowID),
    LoanRequestHNo bigint NULL,
    BN_LoanRequestD_ID_Last bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE BN_LoanRequestD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    BN_LoanRequestH_ID bigint NULL REFERENCES BN_LoanRequestH (RowID),
    BN_Fix_LoanRequestTo_ID bigint NULL,
    BN_Fix_LoanRequestDType_ID bigint NULL,
    FDate nvarchar(10) NULL,
    Tot money NULL,
    PaymentCount int NULL,
    FDateAnswer nvarchar(10) NULL,
    SuspenseDaysCount int NULL,
    FDateFinishSuspense nvarchar(10) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_CodingSystems (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsDefault bit NOT NULL DEFAULT 0,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_Fix_GoodType1 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_GoodCategory_ID bigint NULL REFERENCES CM_GoodCategory (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_Good (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_GoodCategory_ID bigint NULL REFERENCES CM_GoodCategory (RowID),
    CM_MeasureUnit_ID_Main bigint NULL,
    CM_MeasureUnit_ID_Default bigint NULL,
    CM_Fix_GoodType1_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RowNameEN nvarchar(400) NULL,
    RowNameAlias nvarchar(400) NULL,
    CanPurchase bit NOT NULL DEFAULT 0,
    CanSale bit NOT NULL DEFAULT 0,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodCategoryPath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CM_GoodCategory_ID bigint NULL REFERENCES CM_GoodCategory (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    CM_GoodCategory_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodCodes (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID) ON DELETE CASCADE,
    CM_CodingSystems_ID bigint NULL REFERENCES CM_CodingSystems (RowID),
    Barcode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_MeasureGroup (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_MeasureUnit (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_MeasureGroup_ID bigint NULL REFERENCES CM_MeasureGroup (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodComponents (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_Good_ID_Component bigint NULL,
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    ComponentQuantity money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodMeasureUnits (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_GoodTechnicalNoH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    TechnicalNo nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE CM_MeasureConvert (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_MeasureUnit_ID_From bigint NULL,
    CM_MeasureUnit_ID_To bigint NULL,
    ConvertValue money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_AppSetting (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    InventoryRecordSystem int NULL,
    IsWH_AutoDocWith_PR_InvoiceH bit NOT NULL DEFAULT 0,
    IsWH_AutoDocWith_PR_InvoiceReturnH bit NOT NULL DEFAULT 0,
    IsWH_AutoDocWith_SL_InvoiceH bit NOT NULL DEFAULT 0,
    IsWH_AutoDocWith_SL_InvoiceReturnH bit NOT NULL DEFAULT 0,
    IsAC_AutoDoc_TR bit NOT NULL DEFAULT 0,
    IsAC_AutoDoc_PR bit NOT NULL DEFAULT 0,
    IsAC_AutoDoc_SL bit NOT NULL DEFAULT 0,
    CanInsertNotBalancedAccountingDoc bit NOT NULL DEFAULT 0,
    IsAC_DocHMustAcceptedToLastLevelBeforeFixing bit NOT NULL DEFAULT 0,
    BankingImagePath nvarchar(400) NULL,
    MinimumBalance money NULL,
    BN_Account_BankMellatID_Prefix nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Appendix (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Fix_AppendixType_ID bigint NULL,
    DocumentID bigint NULL,
    BinaryData varbinary(max) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    FileExtension nvarchar(400) NULL
)
GO

CREATE TABLE GN_Education (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_HomeOwnershipType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_LockedRecordsType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_MaritalStatus (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_MilitaryStatus (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_PersonOrCompany (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL
)
GO

CREATE TABLE GN_Fix_PersonType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_Report (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    ReportFile varbinary(max) NULL,
    RowDesc nvarchar(max) NULL
)
GO

CREATE TABLE GN_Fix_Sex (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE GN_Fix_SpecialAccounts (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Fix_Systems_ID bigint NULL,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Fix_Systems (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Jobs (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_LockedRecords (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Fix_LockedRecordsType_ID bigint NULL,
    Record_RowID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Menue (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Menue_ID bigint NULL,
    RowName nvarchar(400) NULL,
    Img varbinary(max) NULL,
    IsLeaf bit NOT NULL DEFAULT 0,
    LeafNodeFunctionType nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_PersonCategoryType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Fix_PersonType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_PersonCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_PersonCategory_ID bigint NULL REFERENCES GN_PersonCategory (RowID),
    GN_PersonCategoryType_ID bigint NULL REFERENCES GN_PersonCategoryType (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_PFPT_PC (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID bigint NULL,
    GN_PersonCategory_ID bigint NULL REFERENCES GN_PersonCategory (RowID),
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_PersonCategoryPath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_PersonCategory_ID bigint NULL REFERENCES GN_PersonCategory (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    GN_PersonCategory_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE GN_Person_GN_Fix_PersonType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    GN_Fix_PersonType_ID bigint NULL,
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE HO_OrganizationChart (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    FullRowCode nvarchar(400) NULL,
    FullRowName nvarchar(400) NULL,
    RowLevel int NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE HO_OrganizationChartPath (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID) ON DELETE CASCADE,
    RowLevel int NULL,
    HO_OrganizationChart_ID_RowLevel bigint NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE HO_Post (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    DutiesOfPost nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE HO_PersonnelPost (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    HO_Post_ID bigint NULL REFERENCES HO_Post (RowID),
    GN_Person_GN_Fix_PersonType_ID bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CheckBook (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    SayadNumber nvarchar(400) NULL,
    PM_Bank_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CurrencyRate_CAD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    PM_BaseCurrency_ID bigint NULL,
    PM_DestinationCurrency_ID bigint NULL,
    RateValue money NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CurrencyRate_CHF (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    PM_BaseCurrency_ID bigint NULL,
    PM_DestinationCurrency_ID bigint NULL,
    RateValue money NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CurrencyRate_EUR (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    PM_BaseCurrency_ID bigint NULL,
    PM_DestinationCurrency_ID bigint NULL,
    RateValue money NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CurrencyRate_GBP (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    PM_BaseCurrency_ID bigint NULL,
    PM_DestinationCurrency_ID bigint NULL,
    RateValue money NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PM_CurrencyRate_USD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FinancialBit bit NOT NULL DEFAULT 0,
    PM_BaseCurrency_ID bigint NULL,
    PM_DestinationCurrency_ID bigint NULL,
    RateValue money NULL,
    RowName nvarchar(400) NULL,
    RowCode nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_AccDocPatternType_InvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_AccDocPatternType_InvoiceReturnH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_PurchaseOrderH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Vendor bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Supplier bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_BeforeInvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Vendor bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Supplier bigint NULL,
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    PR_PurchaseOrderH_ID bigint NULL REFERENCES PR_PurchaseOrderH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    ExpirationDays int NULL,
    ExpirationDate nvarchar(10) NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_BeforeInvoiceD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_BeforeInvoiceH_ID bigint NULL REFERENCES PR_BeforeInvoiceH (RowID),
    PR_BeforeInvoiceD_ID bigint NULL REFERENCES PR_BeforeInvoiceD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceDecreaseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_BeforeInvoiceDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_BeforeInvoiceH_ID bigint NULL REFERENCES PR_BeforeInvoiceH (RowID) ON DELETE CASCADE,
    PR_InvoiceDecreaseType_ID bigint NULL REFERENCES PR_InvoiceDecreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceIncreaseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_BeforeInvoiceIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_BeforeInvoiceH_ID bigint NULL REFERENCES PR_BeforeInvoiceH (RowID) ON DELETE CASCADE,
    PR_InvoiceIncreaseType_ID bigint NULL REFERENCES PR_InvoiceIncreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_Fix_PercentOrPrice (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE PR_Fix_PurchaseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    FromTot money NULL,
    ToTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_OrderToBuyH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Vendor bigint NULL,
    PR_BeforeInvoiceH_ID bigint NULL REFERENCES PR_BeforeInvoiceH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Vendor bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Supplier bigint NULL,
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    PR_OrderToBuyH_ID bigint NULL REFERENCES PR_OrderToBuyH (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    PR_AccDocPatternType_InvoiceH_ID bigint NULL REFERENCES PR_AccDocPatternType_InvoiceH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceH_ID bigint NULL REFERENCES PR_InvoiceH (RowID),
    PR_InvoiceD_ID bigint NULL REFERENCES PR_InvoiceD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceH_ID bigint NULL REFERENCES PR_InvoiceH (RowID) ON DELETE CASCADE,
    PR_InvoiceDecreaseType_ID bigint NULL REFERENCES PR_InvoiceDecreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceH_ID bigint NULL REFERENCES PR_InvoiceH (RowID) ON DELETE CASCADE,
    PR_InvoiceIncreaseType_ID bigint NULL REFERENCES PR_InvoiceIncreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceReturnH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Vendor bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Supplier bigint NULL,
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    PR_InvoiceH_ID bigint NULL REFERENCES PR_InvoiceH (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    PR_AccDocPatternType_InvoiceReturnH_ID bigint NULL REFERENCES PR_AccDocPatternType_InvoiceReturnH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceReturnD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceReturnH_ID bigint NULL REFERENCES PR_InvoiceReturnH (RowID),
    PR_InvoiceReturnD_ID bigint NULL REFERENCES PR_InvoiceReturnD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    PR_Fix_PercentOrPrice_ID_Discount bigint NULL,
    PR_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceReturnDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceReturnH_ID bigint NULL REFERENCES PR_InvoiceReturnH (RowID) ON DELETE CASCADE,
    PR_InvoiceDecreaseType_ID bigint NULL REFERENCES PR_InvoiceDecreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_InvoiceReturnIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_InvoiceReturnH_ID bigint NULL REFERENCES PR_InvoiceReturnH (RowID) ON DELETE CASCADE,
    PR_InvoiceIncreaseType_ID bigint NULL REFERENCES PR_InvoiceIncreaseType (RowID),
    PR_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_OrderToBuyD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_OrderToBuyH_ID bigint NULL REFERENCES PR_OrderToBuyH (RowID),
    PR_OrderToBuyD_ID bigint NULL REFERENCES PR_OrderToBuyD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_PurchaseOrderD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_PurchaseOrderH_ID bigint NULL REFERENCES PR_PurchaseOrderH (RowID),
    PR_PurchaseOrderD_ID bigint NULL REFERENCES PR_PurchaseOrderD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    Quantity money NULL,
    FDateNeed nvarchar(10) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_WarehouseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Warehouse (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_WarehouseType_ID bigint NULL REFERENCES WH_WarehouseType (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_StockClerk (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_RequestForPurchaseH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    WH_StockClerk_ID bigint NULL REFERENCES WH_StockClerk (RowID),
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_RequestForPurchaseD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_RequestForPurchaseH_ID bigint NULL REFERENCES PR_RequestForPurchaseH (RowID),
    PR_RequestForPurchaseD_ID bigint NULL REFERENCES PR_RequestForPurchaseD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    FDateNeed nvarchar(10) NULL,
    NotAccepted bit NULL,
    NotAcceptedReason nvarchar(max) NULL,
    QuantityAccepted money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE PR_POD_PR_RFPD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    PR_PurchaseOrderD_ID bigint NULL REFERENCES PR_PurchaseOrderD (RowID),
    PR_RequestForPurchaseD_ID bigint NULL REFERENCES PR_RequestForPurchaseD (RowID),
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_AppUserSettings (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SC_UserInfo_ID bigint NULL,
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_Fix_AppObject (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    SC_Fix_AppObjectType_ID bigint NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_Fix_AppObjectType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SC_Fix_Systems_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_Fix_Systems (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_Roles (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SC_Roles_ID bigint NULL REFERENCES SC_Roles (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_RolesFix_AppObject (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SC_Roles_ID bigint NULL REFERENCES SC_Roles (RowID),
    SC_Fix_AppObject_ID bigint NULL,
    GN_Menue_ID bigint NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_Workflow (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_WorkflowFix_Function (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WF_Workflow_ID bigint NULL REFERENCES WF_Workflow (RowID),
    WF_Fix_Function_ID bigint NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_Roles_WF_WorkflowFix_Function (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SC_Roles_ID bigint NULL REFERENCES SC_Roles (RowID),
    WF_WorkflowFix_Function_ID bigint NULL REFERENCES WF_WorkflowFix_Function (RowID),
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_UserInfo (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SC_UserInfo_ID bigint NULL,
    RowName nvarchar(400) NULL,
    UserLoginName nvarchar(400) NULL,
    UserLoginPassword nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    IsAdmin bit NOT NULL DEFAULT 0,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_UserInfoRoles (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SC_UserInfo_ID bigint NULL,
    SC_Roles_ID bigint NULL REFERENCES SC_Roles (RowID),
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SC_UserInfo_AC_AcceptDocLevel (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    AC_AcceptDocLevel_ID bigint NULL REFERENCES AC_AcceptDocLevel (RowID),
    SC_UserInfo_ID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_AccDocPatternType_InvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_AccDocPatternType_InvoiceReturnH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_DeliveryPlace (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_SaleCenter (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowCode nvarchar(400) NULL,
    RowCodeSort nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_BeforeInvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Customer bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Marketer bigint NULL,
    SL_SaleCenter_ID bigint NULL REFERENCES SL_SaleCenter (RowID),
    SL_DeliveryPlace_ID bigint NULL REFERENCES SL_DeliveryPlace (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    ExpirationDays int NULL,
    ExpirationDate nvarchar(10) NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_BeforeInvoiceD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_BeforeInvoiceH_ID bigint NULL REFERENCES SL_BeforeInvoiceH (RowID),
    SL_BeforeInvoiceD_ID bigint NULL REFERENCES SL_BeforeInvoiceD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceDecreaseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_BeforeInvoiceDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_BeforeInvoiceH_ID bigint NULL REFERENCES SL_BeforeInvoiceH (RowID) ON DELETE CASCADE,
    SL_InvoiceDecreaseType_ID bigint NULL REFERENCES SL_InvoiceDecreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceIncreaseType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_BeforeInvoiceIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_BeforeInvoiceH_ID bigint NULL REFERENCES SL_BeforeInvoiceH (RowID) ON DELETE CASCADE,
    SL_InvoiceIncreaseType_ID bigint NULL REFERENCES SL_InvoiceIncreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_Fix_PercentOrPrice (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE SL_InvoiceH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Customer bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Marketer bigint NULL,
    SL_SaleCenter_ID bigint NULL REFERENCES SL_SaleCenter (RowID),
    SL_DeliveryPlace_ID bigint NULL REFERENCES SL_DeliveryPlace (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    SL_BeforeInvoiceH_ID bigint NULL REFERENCES SL_BeforeInvoiceH (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    SL_AccDocPatternType_InvoiceH_ID bigint NULL REFERENCES SL_AccDocPatternType_InvoiceH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceH_ID bigint NULL REFERENCES SL_InvoiceH (RowID),
    SL_InvoiceD_ID bigint NULL REFERENCES SL_InvoiceD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceH_ID bigint NULL REFERENCES SL_InvoiceH (RowID) ON DELETE CASCADE,
    SL_InvoiceDecreaseType_ID bigint NULL REFERENCES SL_InvoiceDecreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceH_ID bigint NULL REFERENCES SL_InvoiceH (RowID) ON DELETE CASCADE,
    SL_InvoiceIncreaseType_ID bigint NULL REFERENCES SL_InvoiceIncreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceReturnH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_GN_Fix_PersonType_ID_Customer bigint NULL,
    GN_Person_GN_Fix_PersonType_ID_Marketer bigint NULL,
    SL_SaleCenter_ID bigint NULL REFERENCES SL_SaleCenter (RowID),
    SL_DeliveryPlace_ID bigint NULL REFERENCES SL_DeliveryPlace (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    SL_InvoiceH_ID bigint NULL REFERENCES SL_InvoiceH (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    SL_AccDocPatternType_InvoiceReturnH_ID bigint NULL REFERENCES SL_AccDocPatternType_InvoiceReturnH (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    Conditions nvarchar(400) NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    CountDetail int NULL,
    SumItemTot money NULL,
    SumDiscountItemTot money NULL,
    SumTaxItemTot money NULL,
    SumInvoiceIncreaseTot money NULL,
    SumInvoiceDecreaseTot money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceReturnD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceReturnH_ID bigint NULL REFERENCES SL_InvoiceReturnH (RowID),
    SL_InvoiceReturnD_ID bigint NULL REFERENCES SL_InvoiceReturnD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    SL_Fix_PercentOrPrice_ID_Discount bigint NULL,
    SL_Fix_PercentOrPrice_ID_Tax bigint NULL,
    DiscountPercent money NULL,
    DiscountTot money NULL,
    TaxPercent money NULL,
    TaxTot money NULL,
    Quantity money NULL,
    UnitPrice money NULL,
    TotalPrice money NULL,
    PayableTot money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceReturnDecrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceReturnH_ID bigint NULL REFERENCES SL_InvoiceReturnH (RowID) ON DELETE CASCADE,
    SL_InvoiceDecreaseType_ID bigint NULL REFERENCES SL_InvoiceDecreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    DecreasePercent money NULL,
    DecreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_InvoiceReturnIncrease (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_InvoiceReturnH_ID bigint NULL REFERENCES SL_InvoiceReturnH (RowID) ON DELETE CASCADE,
    SL_InvoiceIncreaseType_ID bigint NULL REFERENCES SL_InvoiceIncreaseType (RowID),
    SL_Fix_PercentOrPrice_ID bigint NULL,
    IncreasePercent money NULL,
    IncreaseTot money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_PriceListH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_SaleCenter_ID bigint NULL REFERENCES SL_SaleCenter (RowID),
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    FDateStart nvarchar(10) NULL,
    IsVoid bit NOT NULL DEFAULT 0,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE SL_PriceListD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    SL_PriceListH_ID bigint NULL REFERENCES SL_PriceListH (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    GN_PersonCategory_ID bigint NULL REFERENCES GN_PersonCategory (RowID),
    QuantityFrom money NULL,
    QuantityTo money NULL,
    UnitPrice money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankBill (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    BillDate nvarchar(10) NULL,
    BillTime nvarchar(400) NULL,
    DocNumber nvarchar(400) NULL,
    FDate nvarchar(10) NULL,
    BedTot money NULL,
    BesTot money NULL,
    Remained money NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankToBank (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankAccount_ID_From bigint NULL,
    TR_BankAccount_ID_To bigint NULL,
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    DocNo bigint NULL,
    Tot money NULL,
    FDate nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankTransaction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    TR_Fix_BankTransactionType_ID bigint NULL,
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    DocNo bigint NULL,
    Tot money NULL,
    FDate nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    FDate2 nvarchar(10) NULL,
    FishNo nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankTransactionType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Fix_BankTransactionType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    FixRecordID nvarchar(400) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankTransaction_2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankTransactionType_ID bigint NULL REFERENCES TR_BankTransactionType (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    DocNo bigint NULL,
    Tot money NULL,
    FDate nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    FishNo nvarchar(400) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    BN_AccountTransaction_ID bigint NULL REFERENCES BN_AccountTransaction (RowID),
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Draft (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_BankAccount_ID bigint NULL REFERENCES TR_BankAccount (RowID),
    Tot money NULL,
    Serial nvarchar(400) NULL,
    FDate1 nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    BN_AccountTransaction_ID bigint NULL REFERENCES BN_AccountTransaction (RowID),
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_BankBillContrast (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Fix_AffectedInBankType_ID bigint NULL,
    TR_BankBill_ID bigint NULL REFERENCES TR_BankBill (RowID),
    TR_BankTransaction_ID bigint NULL REFERENCES TR_BankTransaction (RowID),
    TR_Draft_ID bigint NULL REFERENCES TR_Draft (RowID),
    TR_ChequeRecD_ID bigint NULL REFERENCES TR_ChequeRecD (RowID),
    TR_BankToBank_ID bigint NULL REFERENCES TR_BankToBank (RowID),
    TR_ChequePayD_ID bigint NULL REFERENCES TR_ChequePayD (RowID),
    TR_BankTransaction_2_ID bigint NULL REFERENCES TR_BankTransaction_2 (RowID),
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Cash (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    TR_Fix_CashType_ID bigint NULL,
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    BN_AccountTransaction_ID bigint NULL REFERENCES BN_AccountTransaction (RowID),
    DocNo bigint NULL,
    Tot money NULL,
    FDate nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequePrintPattern (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    RowName nvarchar(400) NULL,
    PageWidth int NULL,
    PageHeight int NULL,
    IsLandscape bit NOT NULL DEFAULT 0,
    MarginLeft int NULL,
    MarginRight int NULL,
    MarginTop int NULL,
    MarginBottom int NULL,
    IsColor bit NOT NULL DEFAULT 0,
    Img varbinary(max) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequePrintControls (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequePrintPattern_ID bigint NULL REFERENCES TR_ChequePrintPattern (RowID) ON DELETE CASCADE,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_ChequePrintControlsProperty (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_ChequePrintControls_ID bigint NULL REFERENCES TR_ChequePrintControls (RowID) ON DELETE CASCADE,
    Control_Top int NULL,
    Control_Left int NULL,
    Control_Width int NULL,
    Control_Height int NULL,
    Control_FontName nvarchar(400) NULL,
    Control_FontSize money NULL,
    Control_FontStyle int NULL,
    Control_FontGdiCharSet int NULL,
    Control_ForeColor nvarchar(400) NULL,
    Control_BackColor nvarchar(400) NULL,
    Control_Visible bit NOT NULL DEFAULT 0,
    Control_Enabled bit NOT NULL DEFAULT 0,
    Control_RightToLeft int NULL,
    Control_Text nvarchar(max) NULL,
    Control_TextAlign int NULL,
    Control_TextPrifix nvarchar(max) NULL,
    Control_TextSuffix nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_CofferToCoffer (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Coffer_ID_From bigint NULL,
    TR_Coffer_ID_To bigint NULL,
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    DocNo bigint NULL,
    Tot money NULL,
    FDate nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_AffectedInBankCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_AffectedInBankType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_AffectedInBankCategory_ID bigint NULL,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_AffectedInBankType_2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_AffectedInBankCategory_ID bigint NULL,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_AffectedInCofferCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_AffectedInCofferType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL,
    TR_Fix_AffectedInCofferCategory_ID bigint NULL
)
GO

CREATE TABLE TR_Fix_AffectedInCofferType_2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL,
    TR_Fix_AffectedInCofferCategory_ID bigint NULL
)
GO

CREATE TABLE TR_Fix_AffectedInPersonCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_AffectedInPersonType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Caption nvarchar(400) NULL,
    TR_Fix_AffectedInPersonCategory_ID bigint NULL
)
GO

CREATE TABLE TR_Fix_BankTransactionType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_CashType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_ChequePayAction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    StatusName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_ChequeRecAction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    StatusName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_ChequeType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_SafteType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_GuarantyTypeCategory (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_RecPayDType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_RecPayType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_RecPayHType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_RecPayType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_RecPayType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE TR_Fix_SafteAction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TR_Fix_SafteType_ID bigint NULL,
    RowName nvarchar(400) NULL,
    StatusName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_Fix_SafteType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE TR_POSTransaction (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_BankAccountPOS_ID bigint NULL REFERENCES TR_BankAccountPOS (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    Tot money NULL,
    FDate nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    CardBankName nvarchar(400) NULL,
    CardNo nvarchar(400) NULL,
    CardOwnerName nvarchar(400) NULL,
    BN_AccountTransaction_ID bigint NULL REFERENCES BN_AccountTransaction (RowID),
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_RecPayD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    TR_Fix_RecPayDType_ID bigint NULL,
    RecordRowID bigint NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_SafteH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_Coffer_ID bigint NULL REFERENCES TR_Coffer (RowID),
    TR_Fix_SafteType_ID bigint NULL,
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    TR_Fix_SafteAction_ID bigint NULL,
    TR_GuarantyType_ID bigint NULL REFERENCES TR_GuarantyType (RowID),
    TR_GuarantyTypeObverse_ID bigint NULL REFERENCES TR_GuarantyTypeObverse (RowID),
    Price money NULL,
    Tot money NULL,
    FDate1 nvarchar(10) NULL,
    FDate2 nvarchar(10) NULL,
    Babat nvarchar(max) NULL,
    Serial nvarchar(400) NULL,
    Seri nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE TR_SafteD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    TR_SafteH_ID bigint NULL REFERENCES TR_SafteH (RowID),
    TR_SafteD_ID bigint NULL REFERENCES TR_SafteD (RowID),
    TR_Fix_SafteAction_ID bigint NULL,
    TR_RecPayH_ID bigint NULL REFERENCES TR_RecPayH (RowID),
    FDate nvarchar(10) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_Fix_AcceptCondition (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE WF_Fix_Function (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Fix_Systems_ID bigint NULL,
    WF_Fix_FunctionType_ID bigint NULL,
    WF_Fix_Function_ID bigint NULL,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_Fix_FunctionType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_Fix_ProcessStepResult (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL
)
GO

CREATE TABLE WF_Process (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WF_Workflow_ID bigint NULL REFERENCES WF_Workflow (RowID),
    WF_Fix_ProcessStatus_ID bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_WorkflowRelations (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WF_Workflow_ID bigint NULL REFERENCES WF_Workflow (RowID),
    WF_WorkflowFix_Function_ID_Left bigint NULL,
    WF_WorkflowFix_Function_ID_Right bigint NULL,
    WF_Fix_AcceptCondition_ID bigint NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WF_ProcessStep (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WF_Process_ID bigint NULL,
    WF_Fix_ProcessStepStatus_ID bigint NULL,
    WF_Fix_ProcessStepResult_ID bigint NULL,
    WF_ProcessStep_ID_Previous bigint NULL,
    WF_WorkflowRelations_ID bigint NULL REFERENCES WF_WorkflowRelations (RowID),
    SC_Roles_ID_Reciver bigint NULL,
    SC_UserInfo_ID_Reciver bigint NULL,
    RecordRowID bigint NULL,
    FailDesc nvarchar(max) NULL,
    IsActive bit NOT NULL DEFAULT 1,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Fix_InputDocHType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Fix_InputDocHType_2 (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Fix_OutputDocHDestination (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Fix_OutputDocHType (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RowName nvarchar(400) NULL,
    Caption nvarchar(400) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_InputDocH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_Fix_InputDocHType_ID bigint NULL,
    WH_Fix_InputDocHType_2_ID bigint NULL,
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    WH_StockClerk_ID bigint NULL REFERENCES WH_StockClerk (RowID),
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    WH_Warehouse_ID_From bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    AutoDocID bigint NULL,
    IsAutomatic bit NOT NULL DEFAULT 0,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID(),
    IsLocked bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE WH_InputDocD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_InputDocH_ID bigint NULL REFERENCES WH_InputDocH (RowID),
    WH_InputDocD_ID bigint NULL REFERENCES WH_InputDocD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    CM_MeasureUnit_ID_Main bigint NULL,
    Quantity money NULL,
    Quantity_Claculated money NULL,
    UnitPrice money NULL,
    UnitPrice_Claculated money NULL,
    TotalPrice money NULL,
    TotalPrice_Claculated money NULL,
    AutoDocID bigint NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_OutputDocH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_Fix_OutputDocHType_ID bigint NULL,
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    WH_StockClerk_ID bigint NULL REFERENCES WH_StockClerk (RowID),
    WH_Fix_OutputDocHDestination_ID bigint NULL,
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID),
    GN_Person_GN_Fix_PersonType_ID bigint NULL,
    GN_Person_ID bigint NULL REFERENCES GN_Person (RowID),
    WH_Warehouse_ID_To bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    AutoDocID bigint NULL,
    IsAutomatic bit NOT NULL DEFAULT 0,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID(),
    IsLocked bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE WH_RequestFromWarehouseH (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    HO_OrganizationChart_ID bigint NULL REFERENCES HO_OrganizationChart (RowID),
    GN_Person_GN_Fix_PersonType_ID bigint NULL,
    DocNo bigint NULL,
    FDate nvarchar(10) NULL,
    RowDesc nvarchar(max) NULL,
    InsertedBy bigint NULL,
    UpdatedBy bigint NULL,
    FDateInsert nvarchar(10) NULL,
    FDateUpdate nvarchar(10) NULL,
    FTimeInsert nvarchar(8) NULL,
    FTimeUpdate nvarchar(8) NULL,
    InsertServerDateTime datetime NOT NULL DEFAULT GETDATE(),
    UpdateServerDateTime datetime NULL,
    RowUpdateVersion int NOT NULL DEFAULT 1,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_RequestFromWarehouseD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_RequestFromWarehouseH_ID bigint NULL REFERENCES WH_RequestFromWarehouseH (RowID),
    WH_RequestFromWarehouseD_ID bigint NULL REFERENCES WH_RequestFromWarehouseD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    CM_MeasureUnit_ID_Main bigint NULL,
    Quantity money NULL,
    Quantity_Claculated money NULL,
    NotAccepted bit NULL,
    NotAcceptedReason nvarchar(max) NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_OutputDocD (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    WH_OutputDocH_ID bigint NULL REFERENCES WH_OutputDocH (RowID),
    WH_OutputDocD_ID bigint NULL REFERENCES WH_OutputDocD (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    CM_GoodTechnicalNoH_ID bigint NULL REFERENCES CM_GoodTechnicalNoH (RowID),
    CM_MeasureUnit_ID bigint NULL REFERENCES CM_MeasureUnit (RowID),
    CM_MeasureUnit_ID_Main bigint NULL,
    WH_RequestFromWarehouseD_ID bigint NULL REFERENCES WH_RequestFromWarehouseD (RowID),
    Quantity money NULL,
    Quantity_Claculated money NULL,
    UnitPrice money NULL,
    UnitPrice_Claculated money NULL,
    TotalPrice money NULL,
    TotalPrice_Claculated money NULL,
    AutoDocID bigint NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE WH_Stock (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GN_Company_ID bigint NULL REFERENCES GN_Company (RowID),
    CM_Good_ID bigint NULL REFERENCES CM_Good (RowID),
    WH_Warehouse_ID bigint NULL REFERENCES WH_Warehouse (RowID),
    Stock money NULL,
    RowDesc nvarchar(max) NULL,
    UniqueIdentifierValue uniqueidentifier NULL DEFAULT NEWID()
)
GO

CREATE TABLE _WelmeviaUcSelectOtherReports (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UniqName nvarchar(400) NULL,
    RowName nvarchar(400) NULL,
    Des nvarchar(400) NULL,
    ReportFile varbinary(max) NULL,
    ReportData varbinary(max) NULL,
    IsSys bit NULL,
    SysID bigint NULL
)
GO

CREATE TABLE WelmeviaGridEXSchema (
    RowID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UniqName nvarchar(400) NOT NULL,
    SchemaType nvarchar(20) NOT NULL,
    SchemaValue nvarchar(max) NOT NULL
)
GO

CREATE VIEW AC_AccountTree_View AS
SELECT RowID, GN_Company_ID, AC_FinancialYear_ID, AC_AccountTree_ID, RowCode, RowName, FullRowCode, FullRowName, RowLevel, RowLevel AS AccountLevel, IsActive
FROM AC_AccountTree
GO

CREATE VIEW AC_ExpenseCenter_View AS
SELECT RowID, GN_Company_ID, AC_ExpenseCenter_ID, RowCode, RowName, FullRowCode, FullRowName, RowLevel, IsActive
FROM AC_ExpenseCenter
GO

CREATE VIEW AC_Project_View AS
SELECT RowID, GN_Company_ID, AC_Project_ID, RowCode, RowName, FullRowCode, FullRowName, RowLevel, IsActive
FROM AC_Project
GO
