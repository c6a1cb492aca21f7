-- Fixed rows of the ERP database (SQL Server, T-SQL), run after Schema.sql.
-- Only rows that the program's own screens cannot create:
--  * the Fix_ tables: one row for each number of the enumeration of the same name in ERP_Common
--    (005_ERPCommon/src/Enums.vb); the number is the RowID, the name the member's (a Persian member
--    where there is one);
--  * GN_Menue: the menu tree. A leaf's RowID is its code in GN_MenuClickEvent.Do_Functions, its
--    name the text of the main window's menu item that opens the same screen; the parents follow
--    the codes' three-digit groups (module, then 100 base data / 101 operations / 102 reports) and
--    the roots the main window opens (1 all, 101, 102, 201, 202, 203, 204, 401, 60, 70, 90);
--  * the banking rows whose RowIDs the screens test, and the rows the code finds by FixRecordID;
--  * the first user, who can log in and create the rest (name and password: see the README).

-- A group's account type (AC_FrmNewAccountGroup): the closing document's batch buttons take the revenue (2)
-- and the expense (1) groups' balances; 8, the plain type, is the one a group imported from Excel gets.
SET IDENTITY_INSERT AC_Fix_AccountType ON
INSERT INTO AC_Fix_AccountType (RowID, RowName) VALUES (1, N'هزینه')
INSERT INTO AC_Fix_AccountType (RowID, RowName) VALUES (2, N'درآمد')
INSERT INTO AC_Fix_AccountType (RowID, RowName) VALUES (8, N'عادی')
SET IDENTITY_INSERT AC_Fix_AccountType OFF
GO

SET IDENTITY_INSERT AC_Fix_AutoDoc ON
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (1, N'ChequePay 1', N'ChequePay 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (2, N'ChequePay 2', N'ChequePay 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (3, N'ایجاد عملیات صندوق', N'ایجاد عملیات صندوق')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (4, N'ایجاد وصول چک', N'ایجاد وصول چک')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (5, N'ایجاد برگشت چک', N'ایجاد برگشت چک')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (6, N'CRAction ReturnToCustomer 6', N'CRAction ReturnToCustomer 6')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (7, N'CRAction PayToCreditor 7', N'CRAction PayToCreditor 7')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (8, N'CRAction BargashtKhazane 8', N'CRAction BargashtKhazane 8')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (9, N'CRAction BackTo Bede 9', N'CRAction BackTo Bede 9')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (10, N'ChequePay Pay In OtherBank 10', N'ChequePay Pay In OtherBank 10')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (11, N'ChequePay Out Bank 11', N'ChequePay Out Bank 11')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (12, N'CRAction BackTo Moshtari 12', N'CRAction BackTo Moshtari 12')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (13, N'CRAction BackTo SayyadBank 13', N'CRAction BackTo SayyadBank 13')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (14, N'CRAction PassToNextGuaranty 14', N'CRAction PassToNextGuaranty 14')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (15, N'TR SafteH 1', N'TR SafteH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (16, N'TR SafteH 2', N'TR SafteH 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (17, N'TR SafteD 1', N'TR SafteD 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (18, N'TR SafteD 2', N'TR SafteD 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (19, N'TR Cash 1', N'TR Cash 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (20, N'TR Cash 2', N'TR Cash 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (21, N'TR RecPayH 1', N'TR RecPayH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (22, N'TR RecPayH 2', N'TR RecPayH 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (23, N'TR BankTransaction 23', N'TR BankTransaction 23')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (24, N'TR BankTransaction 24', N'TR BankTransaction 24')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (25, N'TR BankToBank 25', N'TR BankToBank 25')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (26, N'TR CofferToCoffer 1', N'TR CofferToCoffer 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (27, N'TR Draft 1', N'TR Draft 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (28, N'TR BankTransaction 2 1', N'TR BankTransaction 2 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (29, N'TR BankTransaction 2 2', N'TR BankTransaction 2 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (30, N'PR InvoiceH 1', N'PR InvoiceH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (31, N'برگشت از خرید', N'برگشت از خرید')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (32, N'8 فاکتور فروش تنزیلات مبلغی یا درصدی', N'8 فاکتور فروش تنزیلات مبلغی یا درصدی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (33, N'InvoiceReturnH', N'InvoiceReturnH')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (34, N'سند دریافت نقدی', N'سند دریافت نقدی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (35, N'سند دریافت پوز', N'سند دریافت پوز')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (36, N'سند دریافت حواله', N'سند دریافت حواله')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (37, N'سند پرداخت نقدی', N'سند پرداخت نقدی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (38, N'سند برداشت چک', N'سند برداشت چک')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (39, N'BN AccountTransaction 6', N'BN AccountTransaction 6')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (40, N'BN AccountTransaction 7', N'BN AccountTransaction 7')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (43, N'AC AutoDoc 43', N'AC AutoDoc 43')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (48, N'AC AutoDoc 48', N'AC AutoDoc 48')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (101, N'AC ChequeD 8', N'AC ChequeD 8')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (102, N'AC ChequeD 9', N'AC ChequeD 9')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (103, N'AC SafteH 1', N'AC SafteH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (104, N'AllFixAutoDoc', N'AllFixAutoDoc')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (105, N'AP ChequeH 1', N'AP ChequeH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (106, N'bankCost', N'bankCost')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (107, N'BankCosts', N'BankCosts')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (108, N'BankDraft 1', N'BankDraft 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (109, N'BankIncome', N'BankIncome')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (110, N'BankProfit', N'BankProfit')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (111, N'BankReceipt', N'BankReceipt')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (112, N'BankToBank 1', N'BankToBank 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (113, N'BankTransaction 1', N'BankTransaction 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (114, N'BankTransaction 2', N'BankTransaction 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (115, N'BankTransaction 2 1', N'BankTransaction 2 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (116, N'BankTransaction 2 2', N'BankTransaction 2 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (117, N'BN Account Tafsili', N'BN Account Tafsili')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (118, N'BN AccountTransfer', N'BN AccountTransfer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (119, N'Cancel4', N'Cancel4')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (120, N'Cancel5', N'Cancel5')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (121, N'Cash 1', N'Cash 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (122, N'Cash 2', N'Cash 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (123, N'Cash Pay', N'Cash Pay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (124, N'Cashexpenses', N'Cashexpenses')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (125, N'cashIncome', N'cashIncome')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (126, N'ChangingChequePay', N'ChangingChequePay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (127, N'Cheque Issued', N'Cheque Issued')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (128, N'ChequePay 0', N'ChequePay 0')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (129, N'ChequePayD 0', N'ChequePayD 0')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (130, N'ChequePayD 1', N'ChequePayD 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (131, N'ChequeRecD 1', N'ChequeRecD 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (132, N'ChequeRecD 2', N'ChequeRecD 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (133, N'ChequeRecD 3', N'ChequeRecD 3')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (134, N'ChequeRecD 4', N'ChequeRecD 4')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (135, N'ChequeRecD 5', N'ChequeRecD 5')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (136, N'ChequeRecD 8', N'ChequeRecD 8')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (137, N'ChequeRecD 9', N'ChequeRecD 9')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (138, N'ChRec A', N'ChRec A')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (139, N'ChRec F', N'ChRec F')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (140, N'ChRec W', N'ChRec W')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (141, N'CofferToCoffer 1', N'CofferToCoffer 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (142, N'CollectionCheque', N'CollectionCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (143, N'CustomForAutoDocEngine', N'CustomForAutoDocEngine')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (144, N'Damage', N'Damage')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (145, N'debtor', N'debtor')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (146, N'DeliveryReceipt', N'DeliveryReceipt')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (147, N'DerbAz', N'DerbAz')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (148, N'Discount', N'Discount')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (149, N'Disposal', N'Disposal')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (150, N'DraftPay', N'DraftPay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (151, N'EndorseDisposal', N'EndorseDisposal')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (152, N'FinalDamage', N'FinalDamage')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (153, N'General', N'General')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (154, N'Indebted', N'Indebted')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (155, N'KesrSaham', N'KesrSaham')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (156, N'NAMOSHAKAS', N'NAMOSHAKAS')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (157, N'Pay F', N'Pay F')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (158, N'PayDoc Edit', N'PayDoc Edit')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (159, N'PaymentRefund', N'PaymentRefund')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (161, N'Rec F', N'Rec F')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (162, N'receipt', N'receipt')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (163, N'ReceiptFromAnotherCoffer', N'ReceiptFromAnotherCoffer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (164, N'Receive', N'Receive')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (165, N'RecPay Doc Edit', N'RecPay Doc Edit')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (166, N'RecPayH 1', N'RecPayH 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (167, N'RecPayH 2', N'RecPayH 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (168, N'RecTDForBreakPayable', N'RecTDForBreakPayable')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (169, N'RecTDForBreakReceivable', N'RecTDForBreakReceivable')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (170, N'RecTDForChequeBackFromBank', N'RecTDForChequeBackFromBank')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (171, N'RecTDForEndorseCheque', N'RecTDForEndorseCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (172, N'RecTDForReceiveChequeBackFromBank', N'RecTDForReceiveChequeBackFromBank')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (173, N'RecTDForReceivedCheque', N'RecTDForReceivedCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (174, N'RecTDForReciveCheque', N'RecTDForReciveCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (175, N'RecTDForRecPay', N'RecTDForRecPay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (176, N'RecTDForReturnChangeBack', N'RecTDForReturnChangeBack')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (177, N'RecTDForReturnCheque', N'RecTDForReturnCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (178, N'Return', N'Return')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (179, N'SafteD 1', N'SafteD 1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (180, N'SafteD 2', N'SafteD 2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (181, N'SafteH1', N'SafteH1')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (182, N'SafteH2', N'SafteH2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (183, N'SafteH Pay', N'SafteH Pay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (184, N'SafteH Rec', N'SafteH Rec')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (185, N'SafteReceipt', N'SafteReceipt')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (186, N'SanadForoshSaham', N'SanadForoshSaham')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (187, N'SanadKharidSaham', N'SanadKharidSaham')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (188, N'selves', N'selves')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (189, N'Spend', N'Spend')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (190, N'SuccessiveSelf', N'SuccessiveSelf')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (191, N'TakhfifSaham', N'TakhfifSaham')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (192, N'TR BankTransaction Deposit Rec', N'TR BankTransaction Deposit Rec')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (193, N'TR BankTransaction Drawing Pay', N'TR BankTransaction Drawing Pay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (194, N'TR BankTransaction Pay', N'TR BankTransaction Pay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (195, N'TR BankTransaction Rec', N'TR BankTransaction Rec')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (196, N'TR BetweenCofferModul', N'TR BetweenCofferModul')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (197, N'TR ByBankDeposit', N'TR ByBankDeposit')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (198, N'TR ByBankWithdraw', N'TR ByBankWithdraw')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (199, N'TR Cash', N'TR Cash')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (200, N'TR Cash Pay', N'TR Cash Pay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (201, N'TR Cash Receive', N'TR Cash Receive')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (202, N'TR CashPayD', N'TR CashPayD')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (203, N'TR CashRecD', N'TR CashRecD')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (204, N'TR ChequePayD', N'TR ChequePayD')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (205, N'TR ChequePayD EbtalCheque', N'TR ChequePayD EbtalCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (206, N'TR ChequePayD New', N'TR ChequePayD New')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (207, N'TR ChequePayD OkalatBankGarar', N'TR ChequePayD OkalatBankGarar')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (208, N'TR ChequePayD VosoolCheque', N'TR ChequePayD VosoolCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (209, N'TR ChequePayH', N'TR ChequePayH')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (210, N'TR ChequeRec Collection', N'TR ChequeRec Collection')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (211, N'TR ChequeRecD 2ndAgainSupply', N'TR ChequeRecD 2ndAgainSupply')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (212, N'TR ChequeRecD AgainSupply', N'TR ChequeRecD AgainSupply')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (213, N'TR ChequeRecD Blocking', N'TR ChequeRecD Blocking')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (214, N'TR ChequeRecD ConvertToCash', N'TR ChequeRecD ConvertToCash')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (215, N'TR ChequeRecD Redemption', N'TR ChequeRecD Redemption')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (216, N'TR ChequeRecD Reserve', N'TR ChequeRecD Reserve')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (217, N'TR ChequeRecD ReturnCheque', N'TR ChequeRecD ReturnCheque')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (218, N'TR ChequeRecD Transfer', N'TR ChequeRecD Transfer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (219, N'TR ChequeRecD WorkingInCollection', N'TR ChequeRecD WorkingInCollection')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (220, N'TR CofferToCoffer', N'TR CofferToCoffer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (221, N'TR CofferToCoffer', N'TR CofferToCoffer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (222, N'TR CofferToCoffer Change', N'TR CofferToCoffer Change')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (223, N'TR DraftPayD', N'TR DraftPayD')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (224, N'TR Fix BankTransaction FromBankToCoffer', N'TR Fix BankTransaction FromBankToCoffer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (225, N'TR Fix BankTransaction FromCofferToBank', N'TR Fix BankTransaction FromCofferToBank')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (226, N'TR Payment Cat10 Receive', N'TR Payment Cat10 Receive')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (227, N'TR PaymentFromCash', N'TR PaymentFromCash')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (228, N'TR PaymentSaft', N'TR PaymentSaft')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (229, N'TR POSPayD', N'TR POSPayD')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (230, N'TR Receive Cat10 Receive', N'TR Receive Cat10 Receive')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (231, N'TR ReceivingFromCash', N'TR ReceivingFromCash')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (232, N'TR ReceivingSaft', N'TR ReceivingSaft')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (233, N'TR RecPayH', N'TR RecPayH')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (234, N'TR RecPayH DPay', N'TR RecPayH DPay')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (235, N'TR RecPayH DRec', N'TR RecPayH DRec')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (236, N'TR RecPayH Neqd', N'TR RecPayH Neqd')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (237, N'TR RecPayH Riz', N'TR RecPayH Riz')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (238, N'TR RecPayHPayment', N'TR RecPayHPayment')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (241, N'Transfer', N'Transfer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (242, N'transport', N'transport')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (243, N'transportCoffer', N'transportCoffer')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (244, N'Treasury', N'Treasury')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (245, N'Treasury Cheque Pay Act 1 Cash', N'Treasury Cheque Pay Act 1 Cash')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (246, N'Treasury Cheque Pay Act 2 Collect', N'Treasury Cheque Pay Act 2 Collect')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (247, N'Treasury Cheque Pay Act 4 Return to Seller', N'Treasury Cheque Pay Act 4 Return to Seller')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (248, N'Treasury Cheque Pay Act 5 Change Guaranty', N'Treasury Cheque Pay Act 5 Change Guaranty')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (249, N'ارزی دریافت پرداخت', N'ارزی دریافت پرداخت')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (250, N'انتقال وجه بین بانکها', N'انتقال وجه بین بانکها')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (251, N'انتقال وجه بین صندوق ها', N'انتقال وجه بین صندوق ها')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (252, N'حواله های انتقال وجه بین حساهای بانکی', N'حواله های انتقال وجه بین حساهای بانکی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (253, N'ریالی دریافت پرداخت', N'ریالی دریافت پرداخت')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (258, N'سند نقدی دریافت', N'سند نقدی دریافت')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (259, N'سند نقدی پرداخت', N'سند نقدی پرداخت')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (261, N'صدور سفته وئ', N'صدور سفته وئ')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (262, N'صدور چک حساب سپرده', N'صدور چک حساب سپرده')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (263, N'عودت سفته لمی', N'عودت سفته لمی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (264, N'عودت سفته وئ', N'عودت سفته وئ')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (265, N'عودت سند لمی ثبت شده در تنخواه', N'عودت سند لمی ثبت شده در تنخواه')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (266, N'عودت چک دریافتی اسناد دریافتنی', N'عودت چک دریافتی اسناد دریافتنی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (267, N'عودت چک دریافتی برگشت خورده', N'عودت چک دریافتی برگشت خورده')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (268, N'عودت چک دریافتی حساب جاری', N'عودت چک دریافتی حساب جاری')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (269, N'عودت چک دریافتی خرج شده صندوق', N'عودت چک دریافتی خرج شده صندوق')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (270, N'عودت چک دریافتی سایر', N'عودت چک دریافتی سایر')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (271, N'عودت چک دریافتی طرف حساب سپرده', N'عودت چک دریافتی طرف حساب سپرده')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (272, N'عودت چک دریافتی واگذار شده', N'عودت چک دریافتی واگذار شده')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (273, N'عودت چک دریافتی پاس شده نزد بانک', N'عودت چک دریافتی پاس شده نزد بانک')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (274, N'عودت چک دریافتی پاس شده نزد شرکت', N'عودت چک دریافتی پاس شده نزد شرکت')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (275, N'عودت چک پرداختی', N'عودت چک پرداختی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (276, N'مالیات سرفصل بانکی', N'مالیات سرفصل بانکی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (277, N'مرجوع چک پرداختی', N'مرجوع چک پرداختی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (278, N'مرجوع چک پرداختی طرف سپرده بانک', N'مرجوع چک پرداختی طرف سپرده بانک')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (279, N'هزینه خرید تفصیلی', N'هزینه خرید تفصیلی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (280, N'هزینه خرید مرجوعی تفصیلی', N'هزینه خرید مرجوعی تفصیلی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (281, N'هزینه فروش تفصیلی', N'هزینه فروش تفصیلی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (282, N'هزینه فروش مرجوعی تفصیلی', N'هزینه فروش مرجوعی تفصیلی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (283, N'واریز تیپ2', N'واریز تیپ2')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (284, N'واریز مشتری', N'واریز مشتری')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (285, N'کارمزد سرفصل بانکی', N'کارمزد سرفصل بانکی')
INSERT INTO AC_Fix_AutoDoc (RowID, RowName, Caption) VALUES (286, N'کسری دریافت', N'کسری دریافت')
SET IDENTITY_INSERT AC_Fix_AutoDoc OFF
GO

SET IDENTITY_INSERT AC_Fix_DocHType ON
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (1, N'عادی')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (2, N'افتتاحیه')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (3, N'اختتامیه')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (4, N'Bastan')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (5, N'Bastan2')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (6, N'واسط')
INSERT INTO AC_Fix_DocHType (RowID, RowName) VALUES (7, N'سند روزانه افتتاحیه اختتامیه')
SET IDENTITY_INSERT AC_Fix_DocHType OFF
GO

SET IDENTITY_INSERT AC_Fix_RemainedType ON
INSERT INTO AC_Fix_RemainedType (RowID, RowName) VALUES (1, N'بدون مانده')
INSERT INTO AC_Fix_RemainedType (RowID, RowName) VALUES (2, N'بدهکار')
INSERT INTO AC_Fix_RemainedType (RowID, RowName) VALUES (3, N'بستانکار')
SET IDENTITY_INSERT AC_Fix_RemainedType OFF
GO

SET IDENTITY_INSERT BN_Fix_AccountBookType ON
INSERT INTO BN_Fix_AccountBookType (RowID, Caption) VALUES (1, N'JariActivity')
INSERT INTO BN_Fix_AccountBookType (RowID, Caption) VALUES (2, N'Sepordegozari')
INSERT INTO BN_Fix_AccountBookType (RowID, Caption) VALUES (3, N'دسته چک')
SET IDENTITY_INSERT BN_Fix_AccountBookType OFF
GO

SET IDENTITY_INSERT BN_Fix_AccountTransactionType ON
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (10, N'واریز سایر', N'واریز سایر')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (11, N'دستگاه کارت خوان شتاب', N'دستگاه کارت خوان شتاب')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (12, N'برداشت حواله کاغذی', N'برداشت حواله کاغذی')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (13, N'واریز چک', N'واریز چک')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (20, N'برداشت نقدی', N'برداشت نقدی')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (21, N'واریز به حساب دیگر', N'واریز به حساب دیگر')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (22, N'برداشت چک', N'برداشت چک')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (30, N'چک دریافتی', N'چک دریافتی')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (60, N'کارمزد', N'کارمزد')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (61, N'اینترنتی', N'اینترنتی')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (62, N'بانک سپرده بلند مدت', N'بانک سپرده بلند مدت')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (63, N'بانک سپرده کوتاه مدت', N'بانک سپرده کوتاه مدت')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (64, N'برداشت بانک', N'برداشت بانک')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (65, N'دستگاه کارت خوان', N'دستگاه کارت خوان')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (66, N'سپرده تضمین وام', N'سپرده تضمین وام')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (67, N'مانده اول دوره', N'مانده اول دوره')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (69, N'چک پرداخت شده', N'چک پرداخت شده')
INSERT INTO BN_Fix_AccountTransactionType (RowID, RowName, Caption) VALUES (70, N'کارت عابر بانک', N'کارت عابر بانک')
SET IDENTITY_INSERT BN_Fix_AccountTransactionType OFF
GO

SET IDENTITY_INSERT CM_Fix_GoodType1 ON
INSERT INTO CM_Fix_GoodType1 (RowID, RowName, Caption) VALUES (1, N'Commodity', N'Commodity')
INSERT INTO CM_Fix_GoodType1 (RowID, RowName, Caption) VALUES (2, N'مجموعه_کالا', N'مجموعه_کالا')
SET IDENTITY_INSERT CM_Fix_GoodType1 OFF
GO

SET IDENTITY_INSERT GN_Fix_LockedRecordsType ON
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (1, N'اسناد حسابداری')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (2, N'TR ChequeRecH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (3, N'WH InputDocH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (4, N'WH OutputDocH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (5, N'WH RequestFromWarehouseH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (6, N'PR RequestForPurchaseH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (7, N'PR PurchaseOrderH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (8, N'PR OrderToBuyH')
INSERT INTO GN_Fix_LockedRecordsType (RowID, RowName) VALUES (9, N'SL PriceListH')
SET IDENTITY_INSERT GN_Fix_LockedRecordsType OFF
GO

SET IDENTITY_INSERT GN_Fix_PersonOrCompany ON
INSERT INTO GN_Fix_PersonOrCompany (RowID, RowName) VALUES (1, N'شخص')
INSERT INTO GN_Fix_PersonOrCompany (RowID, RowName) VALUES (2, N'شرکت')
SET IDENTITY_INSERT GN_Fix_PersonOrCompany OFF
GO

SET IDENTITY_INSERT GN_Fix_PersonType ON
INSERT INTO GN_Fix_PersonType (RowID, RowName) VALUES (2, N'مشتریها')
INSERT INTO GN_Fix_PersonType (RowID, RowName) VALUES (3, N'فروشندگان')
INSERT INTO GN_Fix_PersonType (RowID, RowName) VALUES (4, N'پرسنل')
INSERT INTO GN_Fix_PersonType (RowID, RowName) VALUES (5, N'کارپردازها')
INSERT INTO GN_Fix_PersonType (RowID, RowName) VALUES (6, N'واسطه های فروش')
SET IDENTITY_INSERT GN_Fix_PersonType OFF
GO

-- The fixed reports (menu 800): one row for each number of GN_Fix_Report.FixedReports of the main
-- program, whose layout GN_Fix_Report.Print_AC_Doc_1 loads by that number.
SET IDENTITY_INSERT GN_Fix_Report ON
INSERT INTO GN_Fix_Report (RowID, RowName) VALUES (1, N'سند حسابداری معمولی')
SET IDENTITY_INSERT GN_Fix_Report OFF
GO

SET IDENTITY_INSERT GN_Fix_Systems ON
INSERT INTO GN_Fix_Systems (RowID, RowName) VALUES (1, N'حسابداری')
INSERT INTO GN_Fix_Systems (RowID, RowName) VALUES (2, N'خزانه داری')
INSERT INTO GN_Fix_Systems (RowID, RowName) VALUES (3, N'تدارکات و خرید')
INSERT INTO GN_Fix_Systems (RowID, RowName) VALUES (4, N'فروش')
INSERT INTO GN_Fix_Systems (RowID, RowName) VALUES (5, N'Banking')
SET IDENTITY_INSERT GN_Fix_Systems OFF
GO

SET IDENTITY_INSERT PR_Fix_PercentOrPrice ON
INSERT INTO PR_Fix_PercentOrPrice (RowID, RowName) VALUES (1, N'درصد')
INSERT INTO PR_Fix_PercentOrPrice (RowID, RowName) VALUES (2, N'تام')
SET IDENTITY_INSERT PR_Fix_PercentOrPrice OFF
GO

-- Purchase types by amount: the bands of a request line's total that the acceptance screen filters by.
SET IDENTITY_INSERT PR_Fix_PurchaseType ON
INSERT INTO PR_Fix_PurchaseType (RowID, RowName, Caption, FromTot, ToTot) VALUES (1, N'Type1', N'معاملات جزئی', NULL, 100000000)
INSERT INTO PR_Fix_PurchaseType (RowID, RowName, Caption, FromTot, ToTot) VALUES (2, N'Type2', N'معاملات متوسط', 100000000, 1000000000)
INSERT INTO PR_Fix_PurchaseType (RowID, RowName, Caption, FromTot, ToTot) VALUES (3, N'Type3', N'معاملات عمده', 1000000000, NULL)
SET IDENTITY_INSERT PR_Fix_PurchaseType OFF
GO

SET IDENTITY_INSERT SL_Fix_PercentOrPrice ON
INSERT INTO SL_Fix_PercentOrPrice (RowID, RowName) VALUES (1, N'Percent')
INSERT INTO SL_Fix_PercentOrPrice (RowID, RowName) VALUES (2, N'Price')
SET IDENTITY_INSERT SL_Fix_PercentOrPrice OFF
GO

-- What changes a bank account's balance, as TR_Reports' open items and balances name each kind (100-104
-- raise it, 200-203 lower it), in categories 1 and 2.
SET IDENTITY_INSERT TR_Fix_AffectedInBankCategory ON
INSERT INTO TR_Fix_AffectedInBankCategory (RowID, Caption) VALUES (1, N'افزایش موجودی بانک')
INSERT INTO TR_Fix_AffectedInBankCategory (RowID, Caption) VALUES (2, N'کاهش موجودی بانک')
SET IDENTITY_INSERT TR_Fix_AffectedInBankCategory OFF
GO

SET IDENTITY_INSERT TR_Fix_AffectedInBankType ON
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (100, 1, N'واریز از صندوق به حساب بانکی')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (101, 1, N'واریز به حساب بانکی')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (102, 1, N'وصول چک دریافتی')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (103, 1, N'انتقال از حساب بانکی دیگر')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (104, 1, N'حواله واریزی')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (200, 2, N'برداشت از حساب بانکی به صندوق')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (201, 2, N'انتقال به حساب بانکی دیگر')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (202, 2, N'برداشت از حساب بانکی')
INSERT INTO TR_Fix_AffectedInBankType (RowID, TR_Fix_AffectedInBankCategory_ID, Caption) VALUES (203, 2, N'وصول چک پرداختی')
SET IDENTITY_INSERT TR_Fix_AffectedInBankType OFF
GO

SET IDENTITY_INSERT TR_Fix_BankTransactionType ON
INSERT INTO TR_Fix_BankTransactionType (RowID, RowName) VALUES (1, N'BankDeposit')
INSERT INTO TR_Fix_BankTransactionType (RowID, RowName) VALUES (2, N'BankWithdrawal')
SET IDENTITY_INSERT TR_Fix_BankTransactionType OFF
GO

SET IDENTITY_INSERT TR_Fix_CashType ON
INSERT INTO TR_Fix_CashType (RowID, RowName) VALUES (1, N'واریز')
INSERT INTO TR_Fix_CashType (RowID, RowName) VALUES (2, N'برداشت')
SET IDENTITY_INSERT TR_Fix_CashType OFF
GO

SET IDENTITY_INSERT TR_Fix_ChequePayAction ON
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (1, N'BedehiPay 1')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (2, N'HavaleToPerson 2')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (3, N'HavaleToAnotherBank 3')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (4, N'PayToAnotherBank 4')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (5, N'BackTo SayyadBank 5')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (6, N'BackTo Person 6')
INSERT INTO TR_Fix_ChequePayAction (RowID, RowName) VALUES (7, N'برداشت')
SET IDENTITY_INSERT TR_Fix_ChequePayAction OFF
GO

SET IDENTITY_INSERT TR_Fix_ChequeRecAction ON
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (1, N'RecInit 1')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (2, N'HavaleToAnotherBank 2')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (3, N'HavaleToAnotherGuaranty 3')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (4, N'ReturnToCustomer 4')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (5, N'BackTo Moshtari 5')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (6, N'PayToCreditor 6')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (7, N'BargashtBeKhazane 7')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (8, N'BackTo Bede 8')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (9, N'BackTo SayyadBank 9')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (10, N'PassToNextGuaranty 10')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (11, N'AllReject')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (12, N'CollectionCheque')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (13, N'CollectionInDoubt')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (14, N'Discount')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (15, N'EndorsementDisposal')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (16, N'EndorsementFromSelf')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (17, N'FinaleCollectionInDoubt')
INSERT INTO TR_Fix_ChequeRecAction (RowID, RowName) VALUES (18, N'FromSelf')
SET IDENTITY_INSERT TR_Fix_ChequeRecAction OFF
GO

SET IDENTITY_INSERT TR_Fix_ChequeType ON
INSERT INTO TR_Fix_ChequeType (RowID, RowName) VALUES (1, N'Cash')
INSERT INTO TR_Fix_ChequeType (RowID, RowName) VALUES (2, N'Collateral')
SET IDENTITY_INSERT TR_Fix_ChequeType OFF
GO

-- The kinds of line of a receipt (1-6) and of a payment (20-31): the RowIDs by which TR_RecPayD.Select_All
-- (003 Treasury/TR_RecPayD.vb) joins each line to its record.
SET IDENTITY_INSERT TR_Fix_RecPayDType ON
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (1, 1, N'دریافت چک', N'دریافت چک')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (2, 1, N'دریافت سفته', N'دریافت سفته')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (3, 1, N'دریافت نقدی', N'دریافت نقدی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (4, 1, N'استرداد چکهای پرداختی', N'استرداد چکهای پرداختی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (5, 1, N'استرداد سفته های پرداختی', N'استرداد سفته های پرداختی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (6, 1, N'استرداد چکهای دریافتی واگذار شده', N'استرداد چکهای دریافتی واگذار شده')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (20, 2, N'پرداخت چک', N'پرداخت چک')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (21, 2, N'پرداخت سفته', N'پرداخت سفته')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (22, 2, N'پرداخت نقدی', N'پرداخت نقدی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (23, 2, N'واگذاری چکهای دریافتی', N'واگذاری چکهای دریافتی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (24, 2, N'عودت سفته های دریافتی', N'عودت سفته های دریافتی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (25, 2, N'واگذاری چکهای پرداختی استرداد شده', N'واگذاری چکهای پرداختی استرداد شده')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (26, 2, N'به حساب خواباندن چکهای دریافتی', N'به حساب خواباندن چکهای دریافتی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (27, 2, N'عودت چکهای دریافتی', N'عودت چکهای دریافتی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (28, 2, N'واریز به حساب بانکی', N'واریز به حساب بانکی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (29, 2, N'برداشت از حساب بانکی', N'برداشت از حساب بانکی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (30, 2, N'انتقال وجه بین حسابهای بانکی', N'انتقال وجه بین حسابهای بانکی')
INSERT INTO TR_Fix_RecPayDType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (31, 2, N'انتقال وجه بین صندوقها', N'انتقال وجه بین صندوقها')
SET IDENTITY_INSERT TR_Fix_RecPayDType OFF
GO

-- The kinds of receipt (1) and payment (20-24) header: the receipt and payment notice that name a coffer and
-- a person are 1 and 20, as TR_FrmNewSafteH reads them.
SET IDENTITY_INSERT TR_Fix_RecPayHType ON
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (1, 1, N'دریافت از اشخاص به صندوق', N'دریافت از اشخاص به صندوق')
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (20, 2, N'پرداخت از صندوق به اشخاص', N'پرداخت از صندوق به اشخاص')
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (21, 2, N'واریز از صندوق به حساب بانکی', N'واریز از صندوق به حساب بانکی')
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (22, 2, N'برداشت از حساب بانکی به صندوق', N'برداشت از حساب بانکی به صندوق')
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (23, 2, N'انتقال بین صندوقها', N'انتقال بین صندوقها')
INSERT INTO TR_Fix_RecPayHType (RowID, TR_Fix_RecPayType_ID, RowName, Caption) VALUES (24, 2, N'انتقال بین حسابهای بانکی', N'انتقال بین حسابهای بانکی')
SET IDENTITY_INSERT TR_Fix_RecPayHType OFF
GO

SET IDENTITY_INSERT TR_Fix_RecPayType ON
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (1, N'Receive')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (2, N'pay')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (3, N'CofferExchange')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (4, N'Issue')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (5, N'MOSTAGHIM')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (6, N'MOSTAGHIM2')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (7, N'Neqd')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (8, N'Rec Pay')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (9, N'Recpay')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (10, N'Riz')
INSERT INTO TR_Fix_RecPayType (RowID, RowName) VALUES (11, N'Write')
SET IDENTITY_INSERT TR_Fix_RecPayType OFF
GO

SET IDENTITY_INSERT TR_Fix_SafteAction ON
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (1, N'01 DaryaftyEzafeShodeBeMojudi')
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (2, N'02 DarayftyPasAzVosolOrMasrafShodeBankiMotafer')
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (3, N'03 PardakhtyBargashteNaqdi')
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (4, N'04 IncreasedDebt')
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (5, N'ReceiptFromAnotherCoffer')
INSERT INTO TR_Fix_SafteAction (RowID, RowName) VALUES (6, N'Transfer')
SET IDENTITY_INSERT TR_Fix_SafteAction OFF
GO

SET IDENTITY_INSERT TR_Fix_SafteType ON
INSERT INTO TR_Fix_SafteType (RowID, RowName) VALUES (1, N'01 Daryafty')
INSERT INTO TR_Fix_SafteType (RowID, RowName) VALUES (2, N'02 Pardakhty')
SET IDENTITY_INSERT TR_Fix_SafteType OFF
GO

SET IDENTITY_INSERT WF_Fix_Function ON
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (1, 20, N'AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (2, 18, N'CONFIRM AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (3, 18, N'CONFIRM PR RequestForPurchaseD')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (4, 54, N'CurrentCustomerBalance AfterDeleted')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (5, 54, N'CurrentCustomerBalance Deleted')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (6, 54, N'CurrentCustomerBalance Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (7, 54, N'CurrentCustomerBalance Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (8, 54, N'CustomerOrderPayment Deleted')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (9, 54, N'CustomerOrderPayment Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (10, 54, N'CustomerOrderPayment Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (11, 23, N'DISJUNCT PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (12, 28, N'EDIT AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (13, 28, N'EDIT PR BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (14, 28, N'EDIT PR InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (15, 28, N'EDIT PR InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (16, 28, N'EDIT PR OrderToBuyH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (17, 28, N'EDIT PR PurchaseOrderH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (18, 28, N'EDIT PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (19, 28, N'EDIT SL BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (20, 28, N'EDIT SL InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (21, 28, N'EDIT SL InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (22, 28, N'EDIT TR BankToBank')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (23, 28, N'EDIT TR BankTransaction 2 Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (24, 28, N'EDIT TR BankTransaction 2 Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (25, 28, N'EDIT TR BankTransaction Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (26, 28, N'EDIT TR BankTransaction Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (27, 28, N'EDIT TR Cash Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (28, 28, N'EDIT TR Cash Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (29, 28, N'EDIT TR ChequePayH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (30, 28, N'EDIT TR ChequeRecH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (31, 28, N'EDIT TR CofferToCoffer')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (32, 28, N'EDIT TR Draft')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (33, 28, N'EDIT TR RecPayH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (34, 28, N'EDIT TR RecPayH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (35, 28, N'EDIT TR SafteH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (36, 28, N'EDIT TR SafteH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (37, 28, N'EDIT WH InputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (38, 28, N'EDIT WH OutputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (39, 28, N'EDIT WH RequestFromWarehouseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (40, 33, N'INSERT AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (41, 33, N'INSERT PR BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (42, 33, N'INSERT PR InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (43, 33, N'INSERT PR InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (44, 33, N'INSERT PR OrderToBuyH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (45, 33, N'INSERT PR PurchaseOrderH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (46, 33, N'INSERT PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (47, 33, N'INSERT SL BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (48, 33, N'INSERT SL InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (49, 33, N'INSERT SL InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (50, 33, N'INSERT TR BankToBank')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (51, 33, N'INSERT TR BankTransaction 2 Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (52, 33, N'INSERT TR BankTransaction 2 Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (53, 33, N'INSERT TR BankTransaction Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (54, 33, N'INSERT TR BankTransaction Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (55, 33, N'INSERT TR Cash Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (56, 33, N'INSERT TR Cash Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (57, 33, N'INSERT TR ChequePayH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (58, 33, N'INSERT TR ChequeRecH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (59, 33, N'INSERT TR CofferToCoffer')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (60, 33, N'INSERT TR Draft')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (61, 33, N'INSERT TR RecPayH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (62, 33, N'INSERT TR RecPayH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (63, 33, N'INSERT TR SafteH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (64, 33, N'INSERT TR SafteH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (65, 33, N'INSERT WH InputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (66, 33, N'INSERT WH OutputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (67, 33, N'INSERT WH RequestFromWarehouseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (68, 20, N'PR BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (69, 54, N'PR BeforeInvoiceH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (70, 54, N'PR BeforeInvoiceH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (72, 54, N'PR BeforeInvoiceH Invoice Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (73, 54, N'PR BeforeInvoiceH Invoice Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (75, 54, N'PR CommitmentToSellH Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (76, 54, N'PR Export Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (77, 54, N'PR Export Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (78, 20, N'PR InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (79, 54, N'PR InvoiceH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (80, 54, N'PR InvoiceH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (83, 20, N'PR InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (84, 54, N'PR InvoiceReturnH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (85, 54, N'PR InvoiceReturnH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (88, 20, N'PR OrderToBuyH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (89, 54, N'PR OrderToBuyH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (90, 54, N'PR OrderToBuyH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (92, 54, N'PR OrderToBuyH Invoice Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (93, 54, N'PR OrderToBuyH Invoice Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (95, 20, N'PR PurchaseOrderH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (96, 54, N'PR PurchaseOrderH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (97, 54, N'PR PurchaseOrderH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (99, 54, N'PR PurchaseOrderH Invoice Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (100, 54, N'PR PurchaseOrderH Invoice Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (102, 54, N'PR RequestForPurchaseD Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (103, 20, N'PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (104, 54, N'PR RequestForPurchaseH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (105, 54, N'PR RequestForPurchaseH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (107, 54, N'PR RequestForPurchaseH OrderToBuy Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (108, 54, N'PR RequestForPurchaseH OrderToBuy Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (110, 54, N'PR Return Export Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (111, 54, N'PR Return Export Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (112, 3, N'SELECT AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (113, 3, N'SELECT PR BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (114, 3, N'SELECT PR InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (115, 3, N'SELECT PR InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (116, 3, N'SELECT PR OrderToBuyH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (117, 3, N'SELECT PR PurchaseOrderH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (118, 3, N'SELECT PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (119, 3, N'SELECT SL BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (120, 3, N'SELECT SL InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (121, 3, N'SELECT SL InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (122, 3, N'SELECT TR BankToBank')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (123, 3, N'SELECT TR BankTransaction 2 Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (124, 3, N'SELECT TR BankTransaction 2 Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (125, 3, N'SELECT TR BankTransaction Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (126, 3, N'SELECT TR BankTransaction Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (127, 3, N'SELECT TR Cash Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (128, 3, N'SELECT TR Cash Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (129, 3, N'SELECT TR ChequePayH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (130, 3, N'SELECT TR ChequeRecH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (131, 3, N'SELECT TR CofferToCoffer')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (132, 3, N'SELECT TR Draft')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (133, 3, N'SELECT TR RecPayH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (134, 3, N'SELECT TR RecPayH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (135, 3, N'SELECT TR SafteH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (136, 3, N'SELECT TR SafteH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (137, 3, N'SELECT WH InputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (138, 3, N'SELECT WH OutputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (139, 3, N'SELECT WH RequestFromWarehouseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (140, 20, N'SL BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (141, 54, N'SL BeforeInvoiceH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (142, 54, N'SL BeforeInvoiceH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (144, 54, N'SL BeforeInvoiceH Invoice Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (145, 54, N'SL BeforeInvoiceH Invoice Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (147, 54, N'SL Export Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (148, 54, N'SL Export Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (149, 20, N'SL InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (150, 54, N'SL InvoiceH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (151, 54, N'SL InvoiceH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (154, 20, N'SL InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (155, 54, N'SL InvoiceReturnH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (156, 54, N'SL InvoiceReturnH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (159, 54, N'SL Return Export Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (160, 54, N'SL Return Export Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (161, 20, N'TR BankToBank')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (162, 54, N'TR BankToBank AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (163, 54, N'TR BankToBank Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (165, 54, N'TR BankToBank Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (166, 54, N'TR BankToBank Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (168, 20, N'TR BankTransaction 2 Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (169, 54, N'TR BankTransaction 2 Pay AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (170, 54, N'TR BankTransaction 2 Pay Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (172, 54, N'TR BankTransaction 2 Pay Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (173, 54, N'TR BankTransaction 2 Pay Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (175, 20, N'TR BankTransaction 2 Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (176, 54, N'TR BankTransaction 2 Rec AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (177, 54, N'TR BankTransaction 2 Rec Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (179, 54, N'TR BankTransaction 2 Rec Pay Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (180, 54, N'TR BankTransaction 2 Rec Pay Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (182, 20, N'TR BankTransaction Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (183, 54, N'TR BankTransaction Pay AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (184, 54, N'TR BankTransaction Pay Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (186, 54, N'TR BankTransaction Pay Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (187, 54, N'TR BankTransaction Pay Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (189, 20, N'TR BankTransaction Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (190, 54, N'TR BankTransaction Rec AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (191, 54, N'TR BankTransaction Rec Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (193, 54, N'TR BankTransaction Rec Pay Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (194, 54, N'TR BankTransaction Rec Pay Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (196, 20, N'TR Cash Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (197, 54, N'TR Cash Pay AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (198, 54, N'TR Cash Pay Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (200, 54, N'TR Cash Pay Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (201, 54, N'TR Cash Pay Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (203, 20, N'TR Cash Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (204, 54, N'TR Cash Rec AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (205, 54, N'TR Cash Rec Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (207, 54, N'TR Cash Rec Pay Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (208, 54, N'TR Cash Rec Pay Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (210, 20, N'TR ChequePayH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (211, 54, N'TR ChequePayH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (212, 54, N'TR ChequePayH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (214, 54, N'TR ChequePayH Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (215, 54, N'TR ChequePayH Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (217, 20, N'TR ChequeRecH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (218, 54, N'TR ChequeRecH AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (219, 54, N'TR ChequeRecH Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (221, 54, N'TR ChequeRecH Pay Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (222, 54, N'TR ChequeRecH Pay Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (224, 20, N'TR CofferToCoffer')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (225, 54, N'TR CofferToCoffer AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (226, 54, N'TR CofferToCoffer Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (228, 54, N'TR CofferToCoffer Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (229, 54, N'TR CofferToCoffer Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (231, 20, N'TR Draft')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (232, 54, N'TR Draft AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (233, 54, N'TR Draft Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (235, 54, N'TR Draft Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (236, 54, N'TR Draft Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (238, 20, N'TR RecPayH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (239, 54, N'TR RecPayH Pay AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (240, 54, N'TR RecPayH Pay CollectCheque')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (241, 54, N'TR RecPayH Pay Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (243, 54, N'TR RecPayH Pay PayCheque')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (245, 20, N'TR RecPayH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (246, 54, N'TR RecPayH Rec AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (247, 54, N'TR RecPayH Rec CollectCheque')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (248, 54, N'TR RecPayH Rec Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (250, 54, N'TR RecPayH Rec PayCheque')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (252, 20, N'TR SafteH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (253, 54, N'TR SafteH Pay AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (254, 54, N'TR SafteH Pay Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (256, 54, N'TR SafteH Pay Rec Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (257, 54, N'TR SafteH Pay Rec Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (259, 20, N'TR SafteH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (260, 54, N'TR SafteH Rec AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (261, 54, N'TR SafteH Rec Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (263, 54, N'TR SafteH Rec Pay Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (264, 54, N'TR SafteH Rec Pay Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (266, 54, N'VIEW AC DocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (267, 54, N'VIEW PR BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (268, 54, N'VIEW PR InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (269, 54, N'VIEW PR InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (270, 54, N'VIEW PR OrderToBuyH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (271, 54, N'VIEW PR PurchaseOrderH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (272, 54, N'VIEW PR RequestForPurchaseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (273, 54, N'VIEW SL BeforeInvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (274, 54, N'VIEW SL InvoiceH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (275, 54, N'VIEW SL InvoiceReturnH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (276, 54, N'VIEW TR BankToBank')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (277, 54, N'VIEW TR BankTransaction 2 Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (278, 54, N'VIEW TR BankTransaction 2 Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (279, 54, N'VIEW TR BankTransaction Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (280, 54, N'VIEW TR BankTransaction Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (281, 54, N'VIEW TR Cash Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (282, 54, N'VIEW TR Cash Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (283, 54, N'VIEW TR ChequePayH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (284, 54, N'VIEW TR ChequeRecH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (285, 54, N'VIEW TR CofferToCoffer')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (286, 54, N'VIEW TR Draft')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (287, 54, N'VIEW TR RecPayH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (288, 54, N'VIEW TR RecPayH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (289, 54, N'VIEW TR SafteH Pay')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (290, 54, N'VIEW TR SafteH Rec')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (291, 54, N'VIEW WH InputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (292, 54, N'VIEW WH OutputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (293, 54, N'VIEW WH RequestFromWarehouseH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (294, 54, N'WF Fix Function ID')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (295, 54, N'WH CommitmentFromWarehouse Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (296, 54, N'WH CommitmentFromWarehouse Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (297, 54, N'WH Free Custody Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (298, 54, N'WH Free Custody Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (299, 54, N'WH InputDoc AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (300, 54, N'WH InputDoc Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (303, 20, N'WH InputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (304, 54, N'WH OutputDoc AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (305, 54, N'WH OutputDoc Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (308, 20, N'WH OutputDocH')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (309, 54, N'WH Request Custody Insert')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (310, 54, N'WH Request Custody Update')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (311, 54, N'WH RequestFromWarehouse AfterDel')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (312, 54, N'WH RequestFromWarehouse Del')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (315, 20, N'WH RequestFromWarehouseH')
SET IDENTITY_INSERT WF_Fix_Function OFF
GO

SET IDENTITY_INSERT WF_Fix_FunctionType ON
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (1, N'Start')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (2, N'ApplyRuleAction')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (3, N'Condition')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (10, N'Faild')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (11, N'Success')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (12, N'Accept')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (13, N'Acceptance')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (14, N'Add')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (15, N'ApplyChanges')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (16, N'Approve')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (17, N'Cancel')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (18, N'Confirm')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (19, N'ConfirmButtonMustBeClicked')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (20, N'DeleteAction')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (21, N'Deletion')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (22, N'DisApprove')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (23, N'Disjunct')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (24, N'DoWork')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (25, N'Edit')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (26, N'EditButtonMustBeClicked')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (27, N'EditProcess')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (28, N'EditRecord')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (29, N'FunctionOK')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (30, N'GetDataPack')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (31, N'Insert')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (32, N'NeedsReview')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (33, N'NewRecord')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (34, N'Ordinary')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (35, N'PrimaryEdit')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (36, N'Rad')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (37, N'RAD SHODE PISHNEHADI')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (38, N'Reject')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (39, N'Request For Change Prepayment')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (40, N'Result')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (41, N'ReturnBack')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (42, N'ReturnWork')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (43, N'Sale Refer')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (45, N'SetUpdateRow')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (46, N'Submit')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (47, N'SubmitWork')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (48, N'Taeed')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (49, N'TAYE SHODE ZAR SABTSHODE')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (50, N'TR Cash Corrective')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (51, N'TR Cash Rejection')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (52, N'UnAcceptance')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (53, N'Unconfirmation Prepayment')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (54, N'View')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (55, N'ViewOnly')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (56, N'ابطالی')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (57, N'اصلاحی')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (58, N'تایید کار')
INSERT INTO WF_Fix_FunctionType (RowID, RowName) VALUES (59, N'عدم تایید')
SET IDENTITY_INSERT WF_Fix_FunctionType OFF
GO

SET IDENTITY_INSERT WF_Fix_ProcessStepResult ON
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (10, N'Acceptance')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (11, N'AddToRelated')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (12, N'ApplyUserAction')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (13, N'Approve')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (14, N'Approved')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (15, N'AwaitingConfirmation')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (16, N'Cancel')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (17, N'Complete')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (18, N'Completed No Default')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (19, N'Completed OK')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (20, N'Confirm')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (21, N'Confirmed')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (22, N'ConfirmTemporary')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (23, N'Deferred')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (24, N'Deleted')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (25, N'DeletedByCreator')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (26, N'DisApprove')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (27, N'DoAcceptMode')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (28, N'DoEditing')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (29, N'Done')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (30, N'Done BySystem')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (31, N'Done IsWaitingAutoDocNotCreated')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (32, N'DoneAndFinished')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (33, N'Edit')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (34, N'EditInRelated')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (35, N'ErrorComplete')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (36, N'ErrorInExecution')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (37, N'Failed')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (38, N'Failed BySystem')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (39, N'Failuer')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (40, N'Incomplete')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (41, N'Insert')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (42, N'InsertData')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (43, N'IsAccepted')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (44, N'IsNotAccepted')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (45, N'IsSelected')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (46, N'NeedsReview')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (47, N'NEW')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (48, N'NotConfirm')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (49, N'NotDo')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (50, N'Pending')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (51, N'Persisted')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (52, N'ProcessEnd')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (53, N'ProcessRejected')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (54, N'PSR RD DeleteRecord')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (55, N'PSR RD SelectRecord')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (56, N'RAD SHODE')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (57, N'Register')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (58, N'Rejct')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (59, N'Reject')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (60, N'ReturnData')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (61, N'SABTE BEDOON TAGHIER')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (62, N'Selected')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (63, N'Submited')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (64, N'Succeed')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (65, N'Success')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (66, N'Task Being Done')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (67, N'UpdateData')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (68, N'UpdateRow')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (69, N'User Stopped')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (70, N'UserComplet')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (71, N'UserEdited')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (72, N'UserOutOfDue')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (73, N'ViewRecord')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (74, N'Wait')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (75, N'WaitForComplete')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (76, N'WasDoneAndCanceled')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (77, N'WasDoneAndConfirmed')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (78, N'WORK IN PROCESS')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (79, N'تایید ارسال به مرحله بعد')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (80, N'تایید شده')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (81, N'تایید عودت به مرحله قبل')
INSERT INTO WF_Fix_ProcessStepResult (RowID, RowName) VALUES (82, N'رد شده')
SET IDENTITY_INSERT WF_Fix_ProcessStepResult OFF
GO

SET IDENTITY_INSERT WH_Fix_InputDocHType ON
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (9, N'رسید مالی فیزیکی', N'رسید مالی فیزیکی')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (10, N'Return from sale Invoice', N'Return from sale Invoice')
SET IDENTITY_INSERT WH_Fix_InputDocHType OFF
GO

SET IDENTITY_INSERT WH_Fix_OutputDocHDestination ON
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (1, N'GN Person GN Fix PersonType', N'GN Person GN Fix PersonType')
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (2, N'HO OrganizationChart', N'HO OrganizationChart')
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (3, N'hrpp 1', N'hrpp 1')
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (4, N'Masoulan', N'Masoulan')
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (5, N'شخص دارای کد فرعی', N'شخص دارای کد فرعی')
INSERT INTO WH_Fix_OutputDocHDestination (RowID, RowName, Caption) VALUES (6, N'شخص عام', N'شخص عام')
SET IDENTITY_INSERT WH_Fix_OutputDocHDestination OFF
GO

SET IDENTITY_INSERT WH_Fix_OutputDocHType ON
INSERT INTO WH_Fix_OutputDocHType (RowID, RowName, Caption) VALUES (2, N'Output From Purchase Return', N'Output From Purchase Return')
INSERT INTO WH_Fix_OutputDocHType (RowID, RowName, Caption) VALUES (13, N'Output From Sale Invoice', N'Output From Sale Invoice')
SET IDENTITY_INSERT WH_Fix_OutputDocHType OFF
GO

SET IDENTITY_INSERT BN_Fix_AccountType2 ON
INSERT INTO BN_Fix_AccountType2 (RowID, RowName, Caption) VALUES (1, N'Personal', N'Personal')
INSERT INTO BN_Fix_AccountType2 (RowID, RowName, Caption) VALUES (2, N'Legal', N'Legal')
INSERT INTO BN_Fix_AccountType2 (RowID, RowName, Caption) VALUES (3, N'OtherIncome', N'OtherIncome')
SET IDENTITY_INSERT BN_Fix_AccountType2 OFF
GO

SET IDENTITY_INSERT BN_Fix_LegalAccountType ON
INSERT INTO BN_Fix_LegalAccountType (RowID, RowName, Caption) VALUES (1, N'Company', N'Company')
INSERT INTO BN_Fix_LegalAccountType (RowID, RowName, Caption) VALUES (2, N'Noncompany', N'Noncompany')
SET IDENTITY_INSERT BN_Fix_LegalAccountType OFF
GO

SET IDENTITY_INSERT BN_Fix_LoanRequestDType ON
INSERT INTO BN_Fix_LoanRequestDType (RowID, RowName, Caption) VALUES (1, N'درخواست جدید', N'درخواست جدید')
INSERT INTO BN_Fix_LoanRequestDType (RowID, RowName, Caption) VALUES (2, N'تایید شده', N'تایید شده')
INSERT INTO BN_Fix_LoanRequestDType (RowID, RowName, Caption) VALUES (3, N'رد شده-لغو شده', N'رد شده-لغو شده')
INSERT INTO BN_Fix_LoanRequestDType (RowID, RowName, Caption) VALUES (4, N'لغو شده', N'لغو شده')
INSERT INTO BN_Fix_LoanRequestDType (RowID, RowName, Caption) VALUES (5, N'درخواست تمدید', N'درخواست تمدید')
SET IDENTITY_INSERT BN_Fix_LoanRequestDType OFF
GO

SET IDENTITY_INSERT AC_AccountFloatGroup ON
INSERT INTO AC_AccountFloatGroup (RowID, RowCode, RowName, FixRecordID) VALUES (1, N'1', N'مشتریان بانک', N'Bank_Customers')
SET IDENTITY_INSERT AC_AccountFloatGroup OFF
GO

SET IDENTITY_INSERT TR_BankTransactionType ON
INSERT INTO TR_BankTransactionType (RowID, TR_Fix_BankTransactionType_ID, RowName, FixRecordID) VALUES (1, 2, N'پرداخت به مشتریان بانک', N'Pay_To_Bank_Customers')
SET IDENTITY_INSERT TR_BankTransactionType OFF
GO

SET IDENTITY_INSERT GN_Menue ON
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (1, NULL, N'ERP', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (60, 1, N'امنیت', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (70, 1, N'گردش کار', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (90, 1, N'عمومی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101, 1, N'حسابداری مالی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102, 1, N'خزانه داری و کنترل نقدینگی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201, 1, N'مدیریت کالا', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202, 1, N'انبار', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203, 1, N'تدارکات و خرید', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204, 1, N'فروش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401, 1, N'انسان و سازمان', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (800, 90, N'ویرایش قالب گزارشات چاپی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (900, 90, N'اشخاص و شرکتها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (901, 90, N'رکوردهای قفل گذاری شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (902, 90, N'کارتابل', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100, 101, N'تعاریف پایه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101101, 101, N'عملیات برنامه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102, 101, N'گزارش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100, 102, N'تعاریف پایه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101, 102, N'عملیات برنامه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102102, 102, N'گزارش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201100, 201, N'گروه اندازه گیری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201101, 201, N'واحد اندازه گیری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201102, 201, N'تبدیل اندازه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201103, 201, N'سیستمهای کدینگ کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201104, 201, N'طبقه بندی کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201105, 201, N'درختواره طبقه بندی کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (201106, 201, N'کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202100, 202, N'تعاریف پایه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101, 202, N'عملیات برنامه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102, 202, N'گزارش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100, 203, N'تعاریف پایه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101, 203, N'عملیات برنامه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102, 203, N'گزارش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100, 204, N'تعاریف پایه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101, 204, N'عملیات برنامه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204102, 204, N'گزارش', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401100, 401, N'ساختار سازمانی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401101, 401, N'درختواره ساختار سازمانی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401102, 401, N'پرسنل', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401103, 401, N'پست های سازمان', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (401104, 401, N'انواع طبقه بندی پرسنل', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (600100, 60, N'کاربر', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (600101, 60, N'نقش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (700100, 70, N'گردش کار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100100, 101100, N'گروه حساب', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100101, 101100, N'حساب', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100102, 101100, N'درختواره حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100103, 101100, N'مرکز هزینه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100104, 101100, N'درختواره مراکز هزینه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100105, 101100, N'پروژه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100106, 101100, N'درختواره پروژه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100107, 101100, N'گروه حساب شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100108, 101100, N'حساب شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101100109, 101100, N'سطوح تایید سند حسابداری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101101100, 101101, N'افزودن سند حسابداری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101101101, 101101, N'ویرایش سند حسابداری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101101102, 101101, N'صدور سند اتوماتیک حسابداری', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102100, 101102, N'دفاتر حسابداری', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101, 101102, N'ترازها', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102, 101102, N'گزارشات گردش و مانده حسابها', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100100, 102100, N'حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100101, 102100, N'دسته چک', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100102, 102100, N'صندوق', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100103, 102100, N'نوع تضمین', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100104, 102100, N'نوع طرف تضمین', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100105, 102100, N'نوع واریز به بانک', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100106, 102100, N'نوع برداشت از بانک', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102100107, 102100, N'الگوی چاپ چک', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100, 102101, N'چکهای پرداختی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101, 102101, N'چکهای دریافتی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101102, 102101, N'سفته های پرداختی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101103, 102101, N'سفته های دریافتی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101104, 102101, N'پرداختهای نقدی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101105, 102101, N'دریافتهای نقدی', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106, 102101, N'انتقال وجه بین بانک و صندوق', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101107, 102101, N'حواله های واریزی به بانک', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101110, 102101, N'واریز به و برداشت از بانک', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101111, 102101, N'اعلامیه های پرداخت', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101112, 102101, N'رسیدهای دریافت', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101113, 102101, N'مغایرت بانک و خزانه', 0, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102102100, 102102, N'موجودی حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102102101, 102102, N'موجودی صندوق', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102102102, 102102, N'صورتحساب اشخاص و شرکتها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202100100, 202100, N'نوع انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202100101, 202100, N'انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202100102, 202100, N'انباردار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101100, 202101, N'افزودن رسید انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101101, 202101, N'ویرایش رسید انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101102, 202101, N'افزودن حواله انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101103, 202101, N'ویرایش حواله انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101104, 202101, N'افزودن درخواست کالا از انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202101105, 202101, N'ویرایش درخواست کالا از انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102100, 202102, N'موجودی کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102101, 202102, N'کاردکس کالا', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102102, 202102, N'اقلام رسیدهای انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102103, 202102, N'اقلام حواله های انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (202102104, 202102, N'اقلام درخواستهای کالا از انبار', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100100, 203100, N'فروشندگان', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100101, 203100, N'کارپردازها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100102, 203100, N'انواع اضافات فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100103, 203100, N'انواع کسورات فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100104, 203100, N'انواع طبقه بندی فروشندگان', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100105, 203100, N'انواع طبقه بندی کارپردازها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100106, 203100, N'انواع فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203100107, 203100, N'انواع فاکتور برگشت از خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101100, 203101, N'افزودن درخواست خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101101, 203101, N'ویرایش درخواست خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101102, 203101, N'تایید درخواستهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101103, 203101, N'افزودن سفارش خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101104, 203101, N'ویرایش سفارش خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101105, 203101, N'افزودن پیش فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101106, 203101, N'ویرایش پیش فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101107, 203101, N'افزودن دستور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101108, 203101, N'ویرایش دستور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101109, 203101, N'افزودن فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101110, 203101, N'ویرایش فاکتور خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101111, 203101, N'افزودن فاکتور برگشت از خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203101112, 203101, N'ویرایش فاکتور برگشت از خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102100, 203102, N'اقلام درخواستهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102101, 203102, N'اقلام سفارشهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102102, 203102, N'اقلام پیش فاکتورهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102103, 203102, N'اقلام دستورهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102104, 203102, N'اقلام فاکتورهای خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (203102105, 203102, N'اقلام فاکتورهای برگشت از خرید', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100100, 204100, N'انواع طبقه بندی مشتریها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100101, 204100, N'مشتریها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100102, 204100, N'انواع طبقه بندی واسطه های فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100103, 204100, N'واسطه های فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100104, 204100, N'مراکز فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100105, 204100, N'مکانهای تحویل', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100106, 204100, N'انواع اضافات فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100107, 204100, N'انواع کسورات فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100108, 204100, N'انواع فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204100109, 204100, N'انواع فاکتور برگشت از فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101100, 204101, N'افزودن اعلامیه قیمت فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101101, 204101, N'ویرایش اعلامیه قیمت فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101102, 204101, N'افزودن پیش فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101103, 204101, N'ویرایش پیش فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101104, 204101, N'افزودن فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101105, 204101, N'ویرایش فاکتور فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101106, 204101, N'افزودن فاکتور برگشت از فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204101107, 204101, N'ویرایش فاکتور برگشت از فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204102100, 204102, N'اقلام اعلامیه های قیمت فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204102101, 204102, N'اقلام پیش فاکتورهای فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204102102, 204102, N'اقلام فاکتورهای فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (204102103, 204102, N'اقلام فاکتورهای برگشت از فروش', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102100100, 101102100, N'دفتر روزنامه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101100, 101102101, N'تراز گروه حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101101, 101102101, N'تراز حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101102, 101102101, N'تراز حسابهای شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101103, 101102101, N'تراز پروژه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101104, 101102101, N'تراز مرکز هزینه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102101105, 101102101, N'تراز آزمایشی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102100, 101102102, N'گردش و مانده یک حساب به تفکیک پروژه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102101, 101102102, N'گردش و مانده یک حساب به تفکیک مراکز هزینه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102102, 101102102, N'گردش و مانده یک حساب به تفکیک حسابهای شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102103, 101102102, N'گردش و مانده یک پروژه به تفکیک حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102104, 101102102, N'گردش و مانده یک پروژه به تفکیک مراکز هزینه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102105, 101102102, N'گردش و مانده یک پروژه به تفکیک حسابهای شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102106, 101102102, N'گردش و مانده یک مرکز هزینه به تفکیک حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102107, 101102102, N'گردش و مانده یک مرکز هزینه به تفکیک پروژه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102108, 101102102, N'گردش و مانده یک مرکز هزینه به تفکیک حسابهای شناور', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102109, 101102102, N'گردش و مانده یک حساب شناور به تفکیک حسابها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102110, 101102102, N'گردش و مانده یک حساب شناور به تفکیک پروژه ها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (101102102111, 101102102, N'گردش و مانده یک حساب شناور به تفکیک مراکز هزینه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100100, 102101100, N'افزودن چک پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100101, 102101100, N'ویرایش چک پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100102, 102101100, N'پاس کردن چکهای پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100103, 102101100, N'استرداد چکهای پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100104, 102101100, N'واگذاری چکهای پرداختی استرداد شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101100105, 102101100, N'ابطال چکهای پرداختی استرداد شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101100, 102101101, N'افزودن چک دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101101, 102101101, N'ویرایش چک دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101102, 102101101, N'وصول کردن چکهای دریافتی - نقد کردن', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101103, 102101101, N'برگشت زدن چکهای دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101104, 102101101, N'واگذار کردن چکهای دریافتی - خرج کردن', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101105, 102101101, N'به حساب خواباندن چکهای دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101106, 102101101, N'استرداد چکهای دریافتی واگذار شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101107, 102101101, N'برگشت زدن چکهای دریافتی به حساب خوابانده شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101108, 102101101, N'اعلام وصول چکهای دریافتی به حساب خوابانده شده', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101109, 102101101, N'عودت دادن چکهای دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101101110, 102101101, N'سوخت شدن چکهای دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101102100, 102101102, N'افزودن سفته پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101102101, 102101102, N'ویرایش سفته پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101102102, 102101102, N'استرداد سفته های پرداختی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101103100, 102101103, N'افزودن سفته دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101103101, 102101103, N'ویرایش سفته دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101103102, 102101103, N'عودت دادن سفته های دریافتی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101104100, 102101104, N'افزودن پرداخت نقدی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101104101, 102101104, N'ویرایش پرداخت نقدی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101105100, 102101105, N'افزودن دریافت نقدی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101105101, 102101105, N'ویرایش دریافت نقدی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106100, 102101106, N'افزودن واریز به حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106101, 102101106, N'ویرایش واریزیها به حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106102, 102101106, N'افزودن برداشت از حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106103, 102101106, N'ویرایش برداشتها از حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106104, 102101106, N'افزودن انتقال وجه بین صندوقها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106105, 102101106, N'ویرایش انتقال وجه بین صندوقها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106106, 102101106, N'افزودن انتقال وجه بین بانکها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101106107, 102101106, N'ویرایش انتقال وجه بین بانکها', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101107100, 102101107, N'افزودن حواله واریزی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101107101, 102101107, N'ویرایش حواله واریزی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101110100, 102101110, N'افزودن واریز به حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101110101, 102101110, N'ویرایش واریز به حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101110102, 102101110, N'افزودن برداشت از حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101110103, 102101110, N'ویرایش برداشت از حساب بانکی', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101111100, 102101111, N'افزودن اعلامیه پرداخت', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101111101, 102101111, N'ویرایش اعلامیه پرداخت', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101112100, 102101112, N'افزودن رسید دریافت', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101112101, 102101112, N'ویرایش رسید دریافت', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101113100, 102101113, N'صورتحساب بانک', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101113101, 102101113, N'مغایرت گیری بانک و خزانه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101113102, 102101113, N'ویرایش مغایرت گیری - از سمت خزانه', 1, 1)
INSERT INTO GN_Menue (RowID, GN_Menue_ID, RowName, IsLeaf, IsActive) VALUES (102101113103, 102101113, N'ویرایش مغایرت گیری - از سمت بانک', 1, 1)
SET IDENTITY_INSERT GN_Menue OFF
GO

SET IDENTITY_INSERT SC_UserInfo ON
INSERT INTO SC_UserInfo (RowID, RowName, UserLoginName, UserLoginPassword, IsActive, IsAdmin) VALUES (1, N'مدیر سیستم', N'admin', N'admin', 1, 1)
SET IDENTITY_INSERT SC_UserInfo OFF
GO

-- The company choice has no New button for companies (it is hidden in its designer), so the
-- database holds the first company; its financial years are made on that screen.
SET IDENTITY_INSERT GN_Company ON
INSERT INTO GN_Company (RowID, RowName, IsActive) VALUES (1, N'شرکت', 1)
SET IDENTITY_INSERT GN_Company OFF
GO

-- Account group types: in year closing the document screen's batch buttons (AC_FrmNewDocH,
-- AC_DocD.Select_Mondeh_Fore_CloseFinancialYear) pass the closing document's type (3) for the
-- temporary accounts, whose balances a closing-of-accounts document takes, and the opening one's (2)
-- for the permanent accounts, which the closing document carries forward; memorandum accounts (1)
-- neither button takes.
SET IDENTITY_INSERT AC_Fix_AccountGroupType ON
INSERT INTO AC_Fix_AccountGroupType (RowID, RowName) VALUES (1, N'انتظامی')
INSERT INTO AC_Fix_AccountGroupType (RowID, RowName) VALUES (2, N'دائم')
INSERT INTO AC_Fix_AccountGroupType (RowID, RowName) VALUES (3, N'موقت')
SET IDENTITY_INSERT AC_Fix_AccountGroupType OFF
GO

-- Sex and marital status, chosen on the person's "more info" window (GN_FrmEditPerson_Temp);
-- no enumeration names them.
SET IDENTITY_INSERT GN_Fix_Sex ON
INSERT INTO GN_Fix_Sex (RowID, RowName) VALUES (1, N'مرد')
INSERT INTO GN_Fix_Sex (RowID, RowName) VALUES (2, N'زن')
SET IDENTITY_INSERT GN_Fix_Sex OFF
GO

SET IDENTITY_INSERT GN_Fix_MaritalStatus ON
INSERT INTO GN_Fix_MaritalStatus (RowID, RowName) VALUES (1, N'مجرد')
INSERT INTO GN_Fix_MaritalStatus (RowID, RowName) VALUES (2, N'متاهل')
SET IDENTITY_INSERT GN_Fix_MaritalStatus OFF
GO

-- Systems, object types and objects of the roles' object rights (SC_FrmSelectRolesFix_AppObject):
-- each object is a code the program checks with Functions.IsAccess (code div 1000 is its type);
-- a system is its module's root menu row, a type the action its objects share, an object the
-- screen and action it guards.
SET IDENTITY_INSERT SC_Fix_Systems ON
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (60, N'امنیت')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (70, N'گردش کار')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (90, N'عمومی')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (101, N'حسابداری مالی')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (102, N'خزانه داری و کنترل نقدینگی')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (201, N'مدیریت کالا')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (202, N'انبار')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (203, N'تدارکات و خرید')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (204, N'فروش')
INSERT INTO SC_Fix_Systems (RowID, RowName) VALUES (401, N'انسان و سازمان')
SET IDENTITY_INSERT SC_Fix_Systems OFF
GO

SET IDENTITY_INSERT SC_Fix_AppObjectType ON
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (1, 101, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (2, 101, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (3, 101, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (4, 101, N'انتقال اطلاعات از سایر دوره های مالی / انتقال اطلاعات از فایل اکسل / یکی کردن اسناد انتخاب شده / Copy / Paste / مشاهده ضمائم / چاپ سند انتخاب شده')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (11, 102, N'افزودن / انتخاب جهت معادل یابی در بانک / انتخاب جهت معادل یابی در خزانه')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (12, 102, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (13, 102, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (14, 102, N'تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده / لغو آخرین عملیات چک / افزودن / ثبت / لغو آخرین عملیات سفته / انتقال اطلاعات از فایل اکسل / مشاهده برگه های دسته چک')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (21, 60, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (22, 60, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (23, 60, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (24, 60, N'تعیین نقشهای کاربر / دسترسی کاربر به سطوح تایید سند حسابداری / تنظیمات مخصوص کاربر / تغییر کلمه عبور / تعیین دسترسی های نقش به اشیاء برنامه / تعیین دسترسی های نقش به منوهای برنامه / تعیین دسترسی های نقش به نودهای گردش کار')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (31, 90, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (32, 90, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (33, 90, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (34, 90, N'تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده / حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (41, 70, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (42, 70, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (43, 70, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (52, 90, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (55, 202, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (56, 202, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (57, 202, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (59, 203, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (60, 203, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (61, 203, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (62, 203, N'تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده / ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (63, 204, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (64, 204, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (65, 204, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (66, 204, N'تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (67, 201, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (68, 201, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (69, 201, N'حذف')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (70, 201, N'تعیین سیستم کدینگ جاری')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (71, 401, N'افزودن')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (72, 401, N'ویرایش')
INSERT INTO SC_Fix_AppObjectType (RowID, SC_Fix_Systems_ID, RowName) VALUES (73, 401, N'حذف')
SET IDENTITY_INSERT SC_Fix_AppObjectType OFF
GO

SET IDENTITY_INSERT SC_Fix_AppObject ON
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1001, 1, N'گروه حساب - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1002, 1, N'حساب کل / زیر حسابهای حساب انتخاب شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1003, 1, N'زیر مجموعه های مرکز هزینه انتخاب شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1004, 1, N'زیر مجموعه های پروژه انتخاب شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1005, 1, N'گروه حساب شناور - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1006, 1, N'حساب شناور - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1007, 1, N'سطوح تایید سند حسابداری - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1008, 1, N'سند حسابداری - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1009, 1, N'ضمائم - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (1010, 1, N'انتخاب شرکت و دوره مالی - افزودن (btnNew2)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2001, 2, N'گروه حساب - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2002, 2, N'حساب کل / زیر حسابهای حساب انتخاب شده - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2003, 2, N'زیر مجموعه های مرکز هزینه انتخاب شده - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2004, 2, N'زیر مجموعه های پروژه انتخاب شده - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2005, 2, N'گروه حساب شناور - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2006, 2, N'حساب شناور - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2007, 2, N'سطوح تایید سند حسابداری - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2008, 2, N'اسناد حسابداری / دفتر روزنامه - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2009, 2, N'ضمائم - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (2010, 2, N'انتخاب شرکت و دوره مالی - ویرایش (btnEdit2)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3001, 3, N'گروه حساب - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3002, 3, N'حساب کل / زیر حسابهای حساب انتخاب شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3003, 3, N'زیر مجموعه های مرکز هزینه انتخاب شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3004, 3, N'زیر مجموعه های پروژه انتخاب شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3005, 3, N'گروه حساب شناور - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3006, 3, N'حساب شناور - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3007, 3, N'سطوح تایید سند حسابداری - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3008, 3, N'اسناد حسابداری - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3009, 3, N'ضمائم - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (3010, 3, N'انتخاب شرکت و دوره مالی - حذف (btnDelete2)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4001, 4, N'گروه حساب / حساب کل - انتقال اطلاعات از سایر دوره های مالی')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4002, 4, N'حساب کل - انتقال اطلاعات از فایل اکسل')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4003, 4, N'اسناد حسابداری - انتقال اطلاعات از فایل اکسل')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4004, 4, N'اسناد حسابداری - یکی کردن اسناد انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4005, 4, N'زیر حسابهای حساب انتخاب شده - Copy / Paste')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4006, 4, N'اسناد حسابداری / سند حسابداری - مشاهده ضمائم')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4007, 4, N'اسناد حسابداری - چاپ سند انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4008, 4, N'زیر مجموعه های مرکز هزینه انتخاب شده - Copy / Paste')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (4009, 4, N'زیر مجموعه های پروژه انتخاب شده - Copy / Paste')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11001, 11, N'حساب بانکی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11002, 11, N'دسته چک - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11003, 11, N'صندوق - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11004, 11, N'نوع تضمین - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11005, 11, N'نوع طرف تضمین - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11006, 11, N'نوع واریز یا برداشت بانکی (واریز به بانک) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11007, 11, N'نوع واریز یا برداشت بانکی (برداشت از بانک) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11008, 11, N'چک پرداختی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11009, 11, N'چک دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11010, 11, N'سفته دریافتی/پرداختی (Saftes_Pardakhti) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11011, 11, N'سفته دریافتی/پرداختی (Saftes_Daryafti) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11012, 11, N'دریافت/پرداخت نقدی (پرداخت نقدی) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11013, 11, N'دریافت/پرداخت نقدی (دریافت نقدی) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11014, 11, N'واریز به و برداشت از حساب بانکی (WAREZ_BE_HESABE_BANK) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11015, 11, N'واریز به و برداشت از حساب بانکی (BARGHERARI_AZ_HESABE_BANK) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11016, 11, N'انتقال وجه بین صندوقها - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11017, 11, N'انتقال وجه بین حسابهای بانکی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11018, 11, N'حواله واریزی به بانک - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11019, 11, N'دریافت/پرداخت - اعلامیه پرداخت/رسید دریافت (Neqd) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11020, 11, N'دریافت/پرداخت - اعلامیه پرداخت/رسید دریافت (Riz) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11021, 11, N'صورتحساب بانک - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11022, 11, N'مغایرت بانک و خزانه - انتخاب جهت معادل یابی در بانک / انتخاب جهت معادل یابی در خزانه')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11023, 11, N'واریز به و برداشت از حساب بانکی (Variz) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (11024, 11, N'واریز به و برداشت از حساب بانکی (Bardasht) - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12001, 12, N'حساب بانکی - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12002, 12, N'دسته چک - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12003, 12, N'صندوق - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12004, 12, N'نوع تضمین - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12005, 12, N'نوع طرف تضمین - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12006, 12, N'نوع واریز یا برداشت بانکی (واریز به بانک) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12007, 12, N'نوع واریز یا برداشت بانکی (برداشت از بانک) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12008, 12, N'چکهای پرداختی - ویرایش (btnEdit)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12009, 12, N'چکهای دریافتی - ویرایش (btnEdit)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12010, 12, N'سفته های دریافتی یا پرداختی (_02_Pardakhty) - ویرایش (btnEdit)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12011, 12, N'سفته های دریافتی یا پرداختی (_01_Daryafty) - ویرایش (btnEdit)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12012, 12, N'دریافتها و پرداختهای نقدی (TR_RecPayH_Pay) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12013, 12, N'دریافتها و پرداختهای نقدی (TR_RecPayH_Receive) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12014, 12, N'واریزیها و برداشتهای حساب بانکی - صندوق (FromCofferToBank) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12015, 12, N'واریزیها و برداشتهای حساب بانکی - صندوق (FromBankToCoffer) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12016, 12, N'انتقال وجه بین صندوقها - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12017, 12, N'انتقال وجه بین حسابهای بانکی - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12018, 12, N'حواله های واریزی به بانک - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12019, 12, N'دریافت و پرداخت-اعلامیه پرداخت/رسید دریافت (Pay) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12020, 12, N'دریافت و پرداخت-اعلامیه پرداخت/رسید دریافت (Receive) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12021, 12, N'صورتحساب بانک - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12023, 12, N'برگه های دسته چک - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12024, 12, N'چکهای پرداختی - ویرایش (btnEdit_D)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12025, 12, N'چکهای دریافتی - ویرایش (btnEdit_D)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12026, 12, N'سفته های دریافتی یا پرداختی (_02_Pardakhty) - ویرایش (btnEdit_D)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12027, 12, N'سفته های دریافتی یا پرداختی (_01_Daryafty) - ویرایش (btnEdit_D)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12028, 12, N'واریزیها و برداشتهای حساب بانکی (ByBankDeposit) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (12029, 12, N'واریزیها و برداشتهای حساب بانکی (ByBankWithdraw) - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13001, 13, N'حساب بانکی - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13002, 13, N'دسته چک - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13003, 13, N'صندوق - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13004, 13, N'نوع تضمین - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13005, 13, N'نوع طرف تضمین - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13006, 13, N'نوع واریز یا برداشت بانکی (واریز به بانک) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13007, 13, N'نوع واریز یا برداشت بانکی (برداشت از بانک) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13008, 13, N'چکهای پرداختی - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13009, 13, N'چکهای دریافتی - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13010, 13, N'سفته های دریافتی یا پرداختی (_02_Pardakhty) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13011, 13, N'سفته های دریافتی یا پرداختی (_01_Daryafty) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13012, 13, N'دریافتها و پرداختهای نقدی (TR_RecPayH_Pay) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13013, 13, N'دریافتها و پرداختهای نقدی (TR_RecPayH_Receive) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13014, 13, N'واریزیها و برداشتهای حساب بانکی - صندوق (FromCofferToBank) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13015, 13, N'واریزیها و برداشتهای حساب بانکی - صندوق (FromBankToCoffer) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13016, 13, N'انتقال وجه بین صندوقها - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13017, 13, N'انتقال وجه بین حسابهای بانکی - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13018, 13, N'حواله های واریزی به بانک - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13019, 13, N'دریافت و پرداخت-اعلامیه پرداخت/رسید دریافت (Pay) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13020, 13, N'دریافت و پرداخت-اعلامیه پرداخت/رسید دریافت (Receive) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13021, 13, N'صورتحساب بانک - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13022, 13, N'ویرایش مغایرت گیری - از سمت بانک / ویرایش مغایرت گیری - از سمت خزانه - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13023, 13, N'واریزیها و برداشتهای حساب بانکی (ByBankDeposit) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (13024, 13, N'واریزیها و برداشتهای حساب بانکی (ByBankWithdraw) - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14001, 14, N'حساب بانکی / صندوق / نوع تضمین / نوع طرف تضمین / نوع واریز یا برداشت بانکی - تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14002, 14, N'چکهای پرداختی - لغو آخرین عملیات چک')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14003, 14, N'چکهای دریافتی - لغو آخرین عملیات چک')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14004, 14, N'پاس کردن چکهای پرداختی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14005, 14, N'استرداد چکهای پرداختی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14006, 14, N'واگذاری چکهای پرداختی استرداد شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14007, 14, N'ابطال چکهای پرداختی استرداد شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14008, 14, N'وصول کردن چکهای دریافتی - نقد کردن - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14009, 14, N'برگشت زدن چکهای دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14010, 14, N'واگذار کردن چکهای دریافتی - خرج کردن - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14011, 14, N'به حساب خواباندن چکهای دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14012, 14, N'استرداد چکهای دریافتی واگذار شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14013, 14, N'برگشت زدن چکهای دریافتی به حساب خوابانده شده - ثبت')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14014, 14, N'اعلام وصول چکهای دریافتی به حساب خوابانده شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14015, 14, N'عودت دادن چکهای دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14016, 14, N'سوخت شدن چکهای دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14017, 14, N'سفته های دریافتی یا پرداختی (_02_Pardakhty) - لغو آخرین عملیات سفته')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14018, 14, N'سفته های دریافتی یا پرداختی (_01_Daryafty) - لغو آخرین عملیات سفته')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14019, 14, N'استرداد سفته های پرداختی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14020, 14, N'عودت دادن سفته های دریافتی - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14021, 14, N'صورتحساب بانک - انتقال اطلاعات از فایل اکسل')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (14022, 14, N'دسته چک - مشاهده برگه های دسته چک')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (21001, 21, N'کاربرها - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (21002, 21, N'نقش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (22001, 22, N'کاربرها - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (22002, 22, N'نقش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (23001, 23, N'کاربرها - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (23002, 23, N'نقش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24001, 24, N'کاربرها - تعیین نقشهای کاربر')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24002, 24, N'کاربرها - دسترسی کاربر به سطوح تایید سند حسابداری')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24003, 24, N'کاربرها - تنظیمات مخصوص کاربر')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24004, 24, N'کاربرها - تغییر کلمه عبور')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24005, 24, N'نقش - تعیین دسترسی های نقش به اشیاء برنامه')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24006, 24, N'نقش - تعیین دسترسی های نقش به منوهای برنامه')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (24007, 24, N'نقش - تعیین دسترسی های نقش به نودهای گردش کار')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (31001, 31, N'اشخاص و شرکتها - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (31002, 31, N'انتخاب شرکت و دوره مالی - افزودن (btnNew1)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (32001, 32, N'اشخاص و شرکتها - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (32002, 32, N'انتخاب شرکت و دوره مالی - ویرایش (btnEdit1)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (33001, 33, N'اشخاص و شرکتها - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (33002, 33, N'انتخاب شرکت و دوره مالی - حذف (btnDelete1)')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (34001, 34, N'اشخاص و شرکتها - تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (34002, 34, N'رکوردهای قفل گذاری شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (41001, 41, N'گردش کار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (41002, 41, N'کارکردهای گردش کار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (41003, 41, N'روابط کارکردهای گردش کار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (42001, 42, N'گردش کار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (42002, 42, N'کارکردهای گردش کار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (42003, 42, N'روابط کارکردهای گردش کار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (43001, 43, N'گردش کار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (43002, 43, N'کارکردهای گردش کار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (43003, 43, N'روابط کارکردهای گردش کار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (52001, 52, N'ویرایش قالب گزارشات - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55001, 55, N'نوع انبار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55002, 55, N'انبار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55003, 55, N'انباردار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55004, 55, N'رسید انبار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55005, 55, N'حواله انبار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (55006, 55, N'درخواست کالا از انبار - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56001, 56, N'نوع انبار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56002, 56, N'انبار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56003, 56, N'انباردار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56004, 56, N'رسیدهای انبار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56005, 56, N'حواله های انبار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (56006, 56, N'درخواست کالا از انبار - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57001, 57, N'نوع انبار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57002, 57, N'انبار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57003, 57, N'انباردار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57004, 57, N'رسیدهای انبار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57005, 57, N'حواله های انبار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (57006, 57, N'درخواست کالا از انبار - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59005, 59, N'انواع اضافات فاکتور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59006, 59, N'انواع کسورات فاکتور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59007, 59, N'انواع فاکتور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59008, 59, N'انواع فاکتور برگشت از خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59009, 59, N'درخواست خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59010, 59, N'سفارش خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59011, 59, N'پیش فاکتور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59012, 59, N'دستور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59013, 59, N'فاکتور خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (59014, 59, N'فاکتور برگشت از خرید - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60005, 60, N'انواع اضافات فاکتور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60006, 60, N'انواع کسورات فاکتور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60007, 60, N'انواع فاکتور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60008, 60, N'انواع فاکتور برگشت از خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60009, 60, N'درخواست خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60010, 60, N'سفارش خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60011, 60, N'پیش فاکتور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60012, 60, N'دستور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60013, 60, N'فاکتور خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (60014, 60, N'فاکتور برگشت خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61005, 61, N'انواع اضافات فاکتور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61006, 61, N'انواع کسورات فاکتور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61007, 61, N'انواع فاکتور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61008, 61, N'انواع فاکتور برگشت از خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61009, 61, N'درخواست خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61010, 61, N'سفارش خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61011, 61, N'پیش فاکتور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61012, 61, N'دستور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61013, 61, N'فاکتور خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (61014, 61, N'فاکتور برگشت خرید - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (62001, 62, N'انواع کسورات فاکتور خرید / انواع فاکتور برگشت از خرید / انواع اضافات فاکتور خرید / انواع فاکتور خرید - تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (62002, 62, N'تایید درخواستهای خرید - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63005, 63, N'مراکز فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63006, 63, N'مکان تحویل فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63007, 63, N'انواع اضافات فاکتور فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63008, 63, N'انواع کسورات فاکتور فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63009, 63, N'انواع فاکتور فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63010, 63, N'انواع فاکتور برگشت از فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63011, 63, N'اعلامیه قیمت فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63012, 63, N'پیش فاکتور فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63013, 63, N'فاکتور فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (63014, 63, N'فاکتور برگشت از فروش - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64005, 64, N'مراکز فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64006, 64, N'مکان تحویل فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64007, 64, N'انواع اضافات فاکتور فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64008, 64, N'انواع کسورات فاکتور فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64009, 64, N'انواع فاکتور فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64010, 64, N'انواع فاکتور برگشت از فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64011, 64, N'اعلامیه قیمت فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64012, 64, N'پیش فاکتور فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64013, 64, N'فاکتور فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (64014, 64, N'فاکتور برگشت از فروش - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65005, 65, N'مراکز فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65006, 65, N'مکان تحویل فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65007, 65, N'انواع اضافات فاکتور فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65008, 65, N'انواع کسورات فاکتور فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65009, 65, N'انواع فاکتور فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65010, 65, N'انواع فاکتور برگشت از فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65011, 65, N'اعلامیه قیمت فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65012, 65, N'پیش فاکتور فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65013, 65, N'فاکتور فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (65014, 65, N'فاکتور برگشت از فروش - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (66001, 66, N'انواع فاکتور برگشت از فروش / انواع فاکتور فروش / انواع کسورات فاکتور فروش / انواع اضافات فاکتور فروش - تعیین سرفصلهای حسابداری برای رکوردهای انتخاب شده')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67001, 67, N'گروه اندازه گیری - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67002, 67, N'واحد اندازه گیری - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67003, 67, N'تبدیل اندازه ها - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67004, 67, N'سیستمهای کدینگ کالا - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67005, 67, N'زیر مجموعه های طبقه بندی انتخاب شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (67006, 67, N'کالا - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68001, 68, N'گروه اندازه گیری - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68002, 68, N'واحد اندازه گیری - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68003, 68, N'تبدیل اندازه ها - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68004, 68, N'سیستمهای کدینگ کالا - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68005, 68, N'زیر مجموعه های طبقه بندی انتخاب شده - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (68006, 68, N'کالا - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69001, 69, N'گروه اندازه گیری - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69002, 69, N'واحد اندازه گیری - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69003, 69, N'تبدیل اندازه ها - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69004, 69, N'سیستمهای کدینگ کالا - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69005, 69, N'زیر مجموعه های طبقه بندی انتخاب شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (69006, 69, N'کالا - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (70001, 70, N'سیستمهای کدینگ کالا - تعیین سیستم کدینگ جاری')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (71001, 71, N'زیر مجموعه های چارت سازمانی انتخاب شده - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (71003, 71, N'پستهای سازمان - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (71004, 71, N'پرسنل متصدی پست - افزودن')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (72001, 72, N'زیر مجموعه های چارت سازمانی انتخاب شده - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (72003, 72, N'پستهای سازمان - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (72004, 72, N'پرسنل متصدی پست - ویرایش')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (73001, 73, N'زیر مجموعه های چارت سازمانی انتخاب شده - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (73003, 73, N'پستهای سازمان - حذف')
INSERT INTO SC_Fix_AppObject (RowID, SC_Fix_AppObjectType_ID, RowName) VALUES (73004, 73, N'پرسنل متصدی پست - حذف')
SET IDENTITY_INSERT SC_Fix_AppObject OFF
GO

-- Posting-account types (AC_Fix_AutoDocAccountType): the first number that each automatic posting
-- (003 AC_AutoDoc*.vb) passes to AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID, either as a
-- number or through an enumeration of ERP_Common, with the record whose account it is (a bank
-- account 1, 2, 7; a person 3, 4; a coffer 5, 6; a guaranty type 8 and its obverse 9; a bank
-- transaction type 10, 11; purchase and sale patterns, increase and decrease types 12-31; a
-- banking account type 32; a special account 33). The name is the posting's own message for it.
-- The category is the one that the record's screens give AC_ucAccountTreeForOtherParts, which lists
-- the category's types for the user to pick each one's account (AC_Fix_AutoDocAccountTypeCategory
-- of ERP_Common; 5 is the guaranty obverse's, as TR_FrmNewGuarantyTypeObverse sets it). No screen
-- lists category 9 (the banking account types) yet.
SET IDENTITY_INSERT AC_Fix_AutoDocAccountType ON
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (1, 26, N'موجودی حساب بانکی')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (2, 26, N'اسناد پرداختنی حساب بانکی')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (3, 14, N'حسابهای دریافتنی اشخاص یا شرکتها')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (4, 14, N'حسابهای پرداختنی اشخاص یا شرکتها')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (5, 4, N'موجودی صندوق')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (6, 4, N'اسناد دریافتنی نزد صندوق')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (7, 26, N'اسناد دریافتنی در جریان وصول حساب بانکی')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (8, 32, N'اسناد انتظامی نوع تضمین')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (9, 5, N'طرف حساب انتظامی نوع طرف تضمین')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (10, 27, N'نوع واریز')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (11, 28, N'نوع برداشت')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (12, 20, N'خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (13, 20, N'مالیات خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (14, 20, N'تخفیفات خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (15, 18, N'اضافات خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (16, 16, N'کسورات خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (17, 15, N'برگشت از خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (18, 15, N'مالیات برگشت از خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (19, 15, N'تخفیفات برگشت از خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (20, 18, N'اضافات برگشت از خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (21, 16, N'کسورات برگشت از خرید')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (22, 21, N'فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (23, 21, N'مالیات فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (24, 21, N'تخفیفات فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (25, 24, N'اضافات فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (26, 25, N'کسورات فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (27, 22, N'برگشت از فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (28, 22, N'مالیات برگشت از فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (29, 22, N'تخفیفات برگشت از فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (30, 24, N'اضافات برگشت از فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (31, 25, N'کسورات برگشت از فروش')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (32, 9, N'نوع حساب بانکی')
INSERT INTO AC_Fix_AutoDocAccountType (RowID, AC_Fix_AutoDocAccountTypeCategory_ID, RowName) VALUES (33, 8, N'کارمزد')
SET IDENTITY_INSERT AC_Fix_AutoDocAccountType OFF
GO

-- Accounting.
-- The automatic postings' module (AC_Fix_AutoDoc.Select_All lists a module's postings on the
-- automatic-document screen, AC_FrmAutoDoc): treasury 1-29, purchase 30-31, sale 32-33, banking 34-39.
UPDATE AC_Fix_AutoDoc SET GN_Fix_Systems_ID = 2 WHERE RowID BETWEEN 1 AND 29
UPDATE AC_Fix_AutoDoc SET GN_Fix_Systems_ID = 3 WHERE RowID BETWEEN 30 AND 31
UPDATE AC_Fix_AutoDoc SET GN_Fix_Systems_ID = 4 WHERE RowID BETWEEN 32 AND 33
UPDATE AC_Fix_AutoDoc SET GN_Fix_Systems_ID = 5 WHERE RowID BETWEEN 34 AND 39
GO

-- Treasury base data and cheques: the categories of guaranty types and their obverse
-- types, which their entry screens offer in a list and the cheque and surety screens filter by
-- number (1 the received ones, 2 the paid ones: TR_FrmNewSafteH's received and paid sureties).
SET IDENTITY_INSERT TR_Fix_GuarantyTypeCategory ON
INSERT INTO TR_Fix_GuarantyTypeCategory (RowID, RowName) VALUES (1, N'دریافتی')
INSERT INTO TR_Fix_GuarantyTypeCategory (RowID, RowName) VALUES (2, N'پرداختی')
SET IDENTITY_INSERT TR_Fix_GuarantyTypeCategory OFF
GO
-- A cheque's status as the cheque lists show it (StatusName), in the words of the screens' own
-- refusals for each action (TR_FrmNewChequePayD_1..4, TR_FrmNewChequeRecD_6).
UPDATE TR_Fix_ChequePayAction SET StatusName = N'پاس نشده' WHERE RowID = 1
UPDATE TR_Fix_ChequePayAction SET StatusName = N'پاس شده' WHERE RowID IN (2, 3)
UPDATE TR_Fix_ChequePayAction SET StatusName = N'استرداد شده' WHERE RowID = 4
UPDATE TR_Fix_ChequePayAction SET StatusName = N'واگذار شده' WHERE RowID = 5
UPDATE TR_Fix_ChequePayAction SET StatusName = N'ابطال شده' WHERE RowID = 6
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'وصول نشده' WHERE RowID = 1
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'وصول شده' WHERE RowID = 2
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'برگشت خورده' WHERE RowID = 3
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'واگذار شده' WHERE RowID = 4
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'در جریان وصول' WHERE RowID = 5
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'استرداد شده' WHERE RowID = 6
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'وصول شده در حساب بانکی' WHERE RowID = 7
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'برگشت خورده در حساب بانکی' WHERE RowID = 8
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'عودت داده شده' WHERE RowID = 9
UPDATE TR_Fix_ChequeRecAction SET StatusName = N'سوخت شده' WHERE RowID = 10
GO
-- Treasury documents: the first company posts the treasury's automatic accounting
-- documents (GN_AppSetting.IsAC_AutoDoc_TR, which every treasury entry screen reads; no screen
-- writes the settings row).
INSERT INTO GN_AppSetting (GN_Company_ID, IsAC_AutoDoc_TR) VALUES (1, 1)
GO

-- Warehouse (WH): the receipt types that the receipt screen (WH_FrmNewInputDocH) names by number
-- beside 9 and 10 above, the delivery manners its header asks for (no code names them), and the
-- issue types of the issue screen (WH_FrmNewOutputDocH.AutoDocAndDetails.vb): 1 without a reference, 12 to a
-- destination warehouse (its receipt there, type 8, picks it: Enums.WH_Fix_OutputDocHType); 2 and
-- 13 above are named by that file's comments (from a purchase return, from a sale invoice).
SET IDENTITY_INSERT WH_Fix_InputDocHType ON
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (1, N'اظهارنامه', N'اظهارنامه')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (2, N'حکم حمل', N'حکم حمل')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (3, N'فاکتور خرید', N'فاکتور خرید')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (4, N'برگشت از کار کارپرداخت', N'برگشت از کار کارپرداخت')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (5, N'واسط پرداخت موسسات فیزیکی', N'واسط پرداخت موسسات فیزیکی')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (6, N'حق سکوت معدن', N'حق سکوت معدن')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (7, N'نت بیل - خروج محصول از تراشه', N'نت بیل - خروج محصول از تراشه')
INSERT INTO WH_Fix_InputDocHType (RowID, RowName, Caption) VALUES (8, N'حواله انبار', N'حواله انبار')
SET IDENTITY_INSERT WH_Fix_InputDocHType OFF
GO

SET IDENTITY_INSERT WH_Fix_InputDocHType_2 ON
INSERT INTO WH_Fix_InputDocHType_2 (RowID, RowName, Caption) VALUES (1, N'تحویل در انبار', N'تحویل در انبار')
INSERT INTO WH_Fix_InputDocHType_2 (RowID, RowName, Caption) VALUES (2, N'ارسال به انبار', N'ارسال به انبار')
SET IDENTITY_INSERT WH_Fix_InputDocHType_2 OFF
GO

SET IDENTITY_INSERT WH_Fix_OutputDocHType ON
INSERT INTO WH_Fix_OutputDocHType (RowID, RowName, Caption) VALUES (1, N'Output Without Refrence', N'Output Without Refrence')
INSERT INTO WH_Fix_OutputDocHType (RowID, RowName, Caption) VALUES (12, N'WH InputDocH VirtaulOutputDocH', N'WH InputDocH VirtaulOutputDocH')
SET IDENTITY_INSERT WH_Fix_OutputDocHType OFF
GO

-- Sale: the first company posts the sale's automatic accounting documents
-- (GN_AppSetting.IsAC_AutoDoc_SL, which the invoice and return screens read) and keeps its
-- inventory in the way whose postings carry the sale and return rows (InventoryRecordSystem 1,
-- read by AC_AutoDoc's SL_InvoiceH_1 and SL_InvoiceReturnH_1), in the settings row made above.
UPDATE GN_AppSetting SET IsAC_AutoDoc_SL = 1, InventoryRecordSystem = 1 WHERE GN_Company_ID = 1
GO

-- Banking: the fixed rows whose RowIDs the banking screens and postings test. Account
-- types (BN_Fix_AccountType1): 1 and 3 keep a current-activity book, 2 a deposit book
-- (BN_FrmNewAccount_1); payment types; the slip types of a transaction (deposits 1, 2; withdrawals
-- 1, 3, 4; 1 and 4 are pages of the account's book types 1 and 2, BN_FrmNewAccountTransaction_2);
-- the notes that a cash count lists (100-170 counted, 200 typed as a total,
-- BN_FrmNewAccountTransactionSitvasion_Temp); the special accounts of banking, numbered as
-- AC_Fix_FreeType_Ref (the commissions that the transfer posting reads); where a loan request is
-- referred (BN_FrmNewLoanRequestH).
SET IDENTITY_INSERT BN_Fix_AccountType1 ON
INSERT INTO BN_Fix_AccountType1 (RowID, RowName, Caption) VALUES (1, N'قرض الحسنه جاری', N'قرض الحسنه جاری')
INSERT INTO BN_Fix_AccountType1 (RowID, RowName, Caption) VALUES (2, N'سپرده سرمایه گذاری', N'سپرده سرمایه گذاری')
INSERT INTO BN_Fix_AccountType1 (RowID, RowName, Caption) VALUES (3, N'جاری', N'جاری')
SET IDENTITY_INSERT BN_Fix_AccountType1 OFF
GO

SET IDENTITY_INSERT BN_Fix_AccountPaymentType ON
INSERT INTO BN_Fix_AccountPaymentType (RowID, RowName, Caption) VALUES (1, N'با امضای صاحب حساب', N'با امضای صاحب حساب')
INSERT INTO BN_Fix_AccountPaymentType (RowID, RowName, Caption) VALUES (2, N'با امضای همه صاحبان حساب', N'با امضای همه صاحبان حساب')
INSERT INTO BN_Fix_AccountPaymentType (RowID, RowName, Caption) VALUES (3, N'با امضای دارندگان حق امضا', N'با امضای دارندگان حق امضا')
SET IDENTITY_INSERT BN_Fix_AccountPaymentType OFF
GO

SET IDENTITY_INSERT BN_Fix_AccountTransactionType2 ON
INSERT INTO BN_Fix_AccountTransactionType2 (RowID, Caption) VALUES (1, N'برگه دفترچه جاری')
INSERT INTO BN_Fix_AccountTransactionType2 (RowID, Caption) VALUES (2, N'فیش واریز')
INSERT INTO BN_Fix_AccountTransactionType2 (RowID, Caption) VALUES (3, N'برگه برداشت')
INSERT INTO BN_Fix_AccountTransactionType2 (RowID, Caption) VALUES (4, N'برگه دفترچه سپرده')
SET IDENTITY_INSERT BN_Fix_AccountTransactionType2 OFF
GO

SET IDENTITY_INSERT BN_Fix_MoneyType ON
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (100, N'500000', N'اسکناس 500,000 ریالی', 500000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (110, N'100000', N'اسکناس 100,000 ریالی', 100000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (120, N'50000', N'اسکناس 50,000 ریالی', 50000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (130, N'20000', N'اسکناس 20,000 ریالی', 20000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (140, N'10000', N'اسکناس 10,000 ریالی', 10000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (150, N'5000', N'اسکناس 5,000 ریالی', 5000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (160, N'2000', N'اسکناس 2,000 ریالی', 2000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (170, N'1000', N'اسکناس 1,000 ریالی', 1000)
INSERT INTO BN_Fix_MoneyType (RowID, RowName, Caption, MoneyValue) VALUES (200, N'سایر', N'سکه و سایر', 1)
SET IDENTITY_INSERT BN_Fix_MoneyType OFF
GO

SET IDENTITY_INSERT GN_Fix_SpecialAccounts ON
INSERT INTO GN_Fix_SpecialAccounts (RowID, GN_Fix_Systems_ID, RowName, Caption) VALUES (1, 5, N'Welmevia_CommissionPayed', N'هزینه کارمزد پرداختی')
INSERT INTO GN_Fix_SpecialAccounts (RowID, GN_Fix_Systems_ID, RowName, Caption) VALUES (2, 5, N'Welmevia_CommissionReceived', N'درآمد کارمزد دریافتی')
SET IDENTITY_INSERT GN_Fix_SpecialAccounts OFF
GO

SET IDENTITY_INSERT BN_Fix_LoanRequestTo ON
INSERT INTO BN_Fix_LoanRequestTo (RowID, Caption) VALUES (1, N'کمیته اعتبارات')
INSERT INTO BN_Fix_LoanRequestTo (RowID, Caption) VALUES (2, N'مدیر عامل')
INSERT INTO BN_Fix_LoanRequestTo (RowID, Caption) VALUES (3, N'هیئت مدیره')
SET IDENTITY_INSERT BN_Fix_LoanRequestTo OFF
GO

-- A transaction type's code is its number, which the code screen
-- of BN_FrmNewAccountTransaction_1 takes back from its selector and shows on the teller's screen.
UPDATE BN_Fix_AccountTransactionType SET RowCode = CAST(RowID AS nvarchar(400))
GO

-- Purchase.
-- The first company posts the purchase invoices' and returns' automatic accounting documents
-- (GN_AppSetting.IsAC_AutoDoc_PR, which the invoice and return screens read; no screen writes the
-- settings row) and keeps its stock periodically (InventoryRecordSystem 1: an invoice debits the
-- purchases' account, a return credits the returns').
UPDATE GN_AppSetting SET IsAC_AutoDoc_PR = 1, InventoryRecordSystem = 1 WHERE GN_Company_ID = 1
GO

-- Workflow (WF): the start and end functions and the accept conditions that the workflow screens
-- read. A node's function type decides its place in a workflow: Start (1) begins one (the start
-- screen lists the relations leaving such a node, the relation screen takes it only on the left),
-- Condition (3) gives its relations an accept condition and the cartable its Accepted/Not accepted
-- buttons, and a relation to a Result (40) node ends the process. The functions above carry their
-- type by the work that WF_Operations does for them: INSERT_ a new record (33), EDIT_ an edit
-- (28), SELECT_ a chosen record that is then accepted or not (3), VIEW_ a view (54), CONFIRM_ a
-- confirmation (18), DISJUNCT_ the disjunct cartable (23), a document's own name
-- (DoWork_DeleteRecord) the delete (20), the rest (DoWork_View) a view (54).
SET IDENTITY_INSERT WF_Fix_Function ON
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (316, 1, N'Start')
INSERT INTO WF_Fix_Function (RowID, WF_Fix_FunctionType_ID, RowName) VALUES (317, 40, N'End')
SET IDENTITY_INSERT WF_Fix_Function OFF
-- Accept conditions of a relation that leaves a Condition node: the step's result IsAccepted
-- takes the relations of condition 1, IsNotAccepted those of 2, either takes those of 3
-- (WF_FrmCartable.Fill_Grid_2, WF_WorkflowRelations.Select_NextCandidate).
SET IDENTITY_INSERT WF_Fix_AcceptCondition ON
INSERT INTO WF_Fix_AcceptCondition (RowID, RowName) VALUES (1, N'پذیرفته شده')
INSERT INTO WF_Fix_AcceptCondition (RowID, RowName) VALUES (2, N'رد شده')
INSERT INTO WF_Fix_AcceptCondition (RowID, RowName) VALUES (3, N'پذیرفته شده یا رد شده')
SET IDENTITY_INSERT WF_Fix_AcceptCondition OFF
GO
