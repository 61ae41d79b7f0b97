-- Template of a company database. UpdateDB creates the remaining tables and columns on first use,
-- so none of those are made here. The backup is what a new company is restored from.
CREATE DATABASE [TSGTEMP]
GO
USE [TSGTEMP]
GO
CREATE TABLE [tblVersion] ([Build] [int] NULL)
CREATE TABLE [tblProduct] ([PID] [int] NULL,[PCO] [varchar](50) NULL,[PName] [varchar](100) NULL,
    [TagName] [varchar](100) NULL,[Version] [varchar](20) NULL)
CREATE TABLE [tblCompanyMaster] ([CompanyId] [int] NULL,[CompanyCode] [varchar](50) NULL,
    [CompanyName] [varchar](100) NULL,[Address] [varchar](200) NULL,[City] [varchar](50) NULL,
    [State] [varchar](50) NULL,[Country] [varchar](50) NULL,[PinCode] [varchar](20) NULL,[PhoneNo] [varchar](50) NULL,
    [FaxNo] [varchar](50) NULL,[FyStartDate] [datetime] NULL,[FyEndDate] [datetime] NULL,[GSTIN] [varchar](20) NULL,
    [BatchCode] [bit] NULL)
CREATE TABLE [tblSettings] ([ID] [int] NULL,[KeyName] [varchar](100) NULL,[KeyValue] [varchar](500) NULL,
    [SystemName] [varchar](50) NULL)
CREATE TABLE [tblLog] ([LogID] [int] NULL,[LogDate] [datetime] NULL,[UserName] [varchar](50) NULL,[Action] [varchar](20) NULL,
    [Details] [varchar](500) NULL,[SystemName] [varchar](50) NULL)
CREATE TABLE [tblUserGroup] ([UserGroupId] [int] NULL,[UserGroup] [varchar](50) NULL)
CREATE TABLE [tblUser] ([UserID] [int] NULL,[DisplayName] [varchar](100) NULL,[UserName] [varchar](50) NULL,
    [Password] [varchar](50) NULL,[UserGroupID] [int] NULL,[Active] [bit] NULL)
CREATE TABLE [tblUserPermissions] ([UserGroupId] [int] NULL,[Permission] [varchar](50) NULL,[VIEW] [bit] NULL,
    [CREATE] [bit] NULL,[UPDATE] [bit] NULL,[DELETE] [bit] NULL,[CANCEL] [bit] NULL,[PRINT] [bit] NULL)
CREATE TABLE [tblAccountGroup] ([AccountGroupID] [int] NULL,[AccountGroup] [varchar](50) NULL,
    [BaseGroup] [varchar](50) NULL)
CREATE TABLE [tblLedger] ([LedgerID] [int] NULL,[LedgerName] [varchar](100) NULL,[AliasName] [varchar](100) NULL,
    [AccountGroup] [varchar](50) NULL,[Type] [varchar](2) NULL,[OpBalance] [money] NULL,[Address] [varchar](200) NULL,
    [Country] [varchar](50) NULL,[State] [varchar](50) NULL,[PhoneNo] [varchar](50) NULL,[CreditLimit] [money] NULL,
    [CreditDays] [int] NULL,[DiscountPer] [float] NULL,[GSTIN] [varchar](20) NULL,[AccountGroupID] [int] NULL,
    [AreaID] [int] NULL,[Area] [varchar](50) NULL,[MobileNo] [varchar](20) NULL,[EmailId] [varchar](100) NULL,
    [Active] [bit] NULL)
CREATE TABLE [tblEmployeeMaster] ([EmpID] [int] NULL,[EmpCode] [varchar](50) NULL,[EmpName] [varchar](100) NULL,
    [Designation] [varchar](50) NULL,[Active] [bit] NULL)
CREATE TABLE [tblArea] ([AreaID] [int] NULL,[Area] [varchar](50) NULL,[Description] [varchar](100) NULL,
    [Active] [bit] NULL)
CREATE TABLE [tblCategories] ([CategoryID] [int] NULL,[Category] [varchar](100) NULL,
    [Description] [varchar](100) NULL,[Active] [bit] NULL)
CREATE TABLE [tblMnf] ([MnfID] [int] NULL,[Mnf] [varchar](100) NULL,[Description] [varchar](100) NULL,
    [Active] [bit] NULL)
CREATE TABLE [tblHSN] ([HSNId] [int] NULL,[HSNCode] [varchar](20) NULL,[IGSTPer] [float] NULL,[CGSTPer] [float] NULL,
    [SGSTPer] [float] NULL,[CessPer] [float] NULL,[Active] [bit] NULL)
CREATE TABLE [tblItemMaster] ([ItemID] [int] NULL,[ItemCode] [nvarchar](50) NULL,[ItemName] [nvarchar](100) NULL,
    [CategoryID] [int] NULL,[Category] [varchar](100) NULL,[Description] [nvarchar](200) NULL,[MRP] [float] NULL,
    [SRate] [float] NULL,[PRate] [float] NULL,[CRate] [float] NULL,[HSNId] [int] NULL,[HSNCode] [varchar](20) NULL,
    [IGST] [float] NULL,[CGST] [float] NULL,[SGST] [float] NULL,[Cess] [float] NULL,[MnfID] [int] NULL,
    [Mnf] [varchar](100) NULL,[ROL] [float] NULL,[SIncl] [bit] NULL,[PIncl] [bit] NULL,[ItemType] [varchar](20) NULL,
    [Unit] [varchar](20) NULL,[Rack] [varchar](20) NULL,[RawMaterial] [bit] NULL,[BarCodeType] [varchar](20) NULL,
    [BatchCode] [varchar](50) NULL,[PLUNo] [varchar](20) NULL,[Active] [bit] NULL)
CREATE TABLE [tblBatch] ([BatchId] [int] NULL,[BatchType] [varchar](20) NULL,[AN] [int] NULL,
    [BatchCode] [varchar](50) NULL,[ItemID] [int] NULL,[PRate] [float] NULL,[CRate] [float] NULL,[SRate] [float] NULL,
    [MRP] [float] NULL,[PLUNo] [varchar](20) NULL,[Active] [bit] NULL)
CREATE TABLE [tblSales] ([InvId] [int] NULL,[InvNo] [varchar](50) NULL,[AN] [int] NULL,[InvDate] [datetime] NULL,
    [VchType] [varchar](20) NULL,[MOP] [varchar](20) NULL,[TaxType] [varchar](20) NULL,[TaxMode] [varchar](20) NULL,
    [BillType] [varchar](20) NULL,[State] [varchar](50) NULL,[LedgerId] [int] NULL,[Party] [varchar](100) NULL,
    [RefId] [int] NULL,[RefVch] [varchar](20) NULL,[Qty] [float] NULL,[Free] [float] NULL,[DiscountPer] [float] NULL,
    [Discount] [money] NULL,[CGSTAmt] [money] NULL,[SGSTAmt] [money] NULL,[IGSTAmt] [money] NULL,
    [CessAmt] [money] NULL,[TaxAmt] [money] NULL,[GrossAmt] [money] NULL,[ItemDiscount] [money] NULL,
    [NetAmt] [money] NULL,[BillAmt] [money] NULL,[RoundOff] [money] NULL,[Amount] [money] NULL,[Cancelled] [bit] NULL,
    [OtherExpense] [money] NULL,[SalesMan] [varchar](50) NULL,[SalesManId] [int] NULL,[TaxableAmt] [money] NULL,
    [NonTaxableAmt] [money] NULL,[ReceiptId] [int] NULL,[ReceiptAmt] [money] NULL,[Narration] [varchar](500) NULL,
    [UserId] [int] NULL,[Date] [datetime] NULL,[Processed] [bit] NULL)
CREATE TABLE [tblSalesDetails] ([InvId] [int] NULL,[SlNo] [int] NULL,[BatchId] [int] NULL,
    [BatchType] [varchar](20) NULL,[BatchCode] [varchar](50) NULL,[ItemId] [int] NULL,[ItemCode] [nvarchar](50) NULL,
    [ItemName] [nvarchar](100) NULL,[HSNCode] [varchar](20) NULL,[Qty] [float] NULL,[Free] [float] NULL,
    [Rate] [float] NULL,[PRate] [float] NULL,[CRate] [float] NULL,[MRP] [float] NULL,[GrossAmt] [money] NULL,
    [ItemDiscountPer] [float] NULL,[ItemDiscount] [money] NULL,[CGSTPer] [float] NULL,[CGSTAmt] [money] NULL,
    [SGSTPer] [float] NULL,[SGSTAmt] [money] NULL,[IGSTPer] [float] NULL,[IGSTAmt] [money] NULL,
    [CessPer] [float] NULL,[CessAmt] [money] NULL,[TaxAmount] [money] NULL,[NetAmt] [money] NULL,
    [Amount] [money] NULL,[TaxableAmt] [money] NULL,[NonTaxable] [money] NULL,[blnTaxInc] [bit] NULL)
CREATE TABLE [tblPurchase] ([VchID] [int] NULL,[VchNo] [varchar](50) NULL,[AN] [int] NULL,
    [VchType] [varchar](20) NULL,[VchDate] [datetime] NULL,[StockDate] [datetime] NULL,[LedgerID] [int] NULL,
    [Party] [varchar](100) NULL,[State] [varchar](50) NULL,[BillType] [varchar](20) NULL,[RefId] [int] NULL,
    [RefVch] [varchar](20) NULL,[Qty] [float] NULL,[Free] [float] NULL,[GrossAmt] [money] NULL,
    [OtherExp] [money] NULL,[Amount] [money] NULL,[MOP] [varchar](20) NULL,[CGSTAmt] [money] NULL,
    [SGSTAmt] [money] NULL,[IGSTAmt] [money] NULL,[CessAmt] [money] NULL,[TaxAmt] [money] NULL,
    [TaxType] [varchar](20) NULL,[TaxMode] [varchar](20) NULL,[Narration] [varchar](500) NULL,[SalesManID] [int] NULL,
    [SalesMan] [varchar](50) NULL,[DiscountPer] [float] NULL,[Discount] [money] NULL,[TaxableAmt] [money] NULL,
    [NonTaxableAmt] [money] NULL,[ItemDiscount] [money] NULL,[NetAmt] [money] NULL,[CustomsDuty] [money] NULL,
    [FreightCharge] [money] NULL,[RoundOff] [money] NULL,[BillAmount] [money] NULL,[PaymentId] [int] NULL,
    [PaymentAmt] [money] NULL,[Cancelled] [bit] NULL,[UserId] [int] NULL,[Date] [datetime] NULL,
    [Processed] [bit] NULL)
CREATE TABLE [tblPurchaseDetails] ([VchID] [int] NULL,[SlNo] [int] NULL,[ItemID] [int] NULL,
    [ItemCode] [nvarchar](50) NULL,[ItemName] [nvarchar](100) NULL,[HSNCode] [varchar](20) NULL,[BatchId] [int] NULL,
    [BatchType] [varchar](20) NULL,[BatchCode] [varchar](50) NULL,[Qty] [float] NULL,[PRate] [float] NULL,
    [CRate] [float] NULL,[SRate] [float] NULL,[MRP] [float] NULL,[CGSTPer] [float] NULL,[CGSTAmt] [money] NULL,
    [SGSTPer] [float] NULL,[SGSTAmt] [money] NULL,[IGSTPer] [float] NULL,[IGSTAmt] [money] NULL,
    [CessPer] [float] NULL,[CessAmt] [money] NULL,[TaxAmount] [money] NULL,[Amount] [money] NULL,[Free] [float] NULL,
    [DiscountPer] [float] NULL,[DiscountAmt] [money] NULL,[NetAmt] [money] NULL,[TaxInclusive] [bit] NULL,
    [GrossAmt] [money] NULL,[TaxableAmt] [money] NULL,[NonTaxableAmt] [money] NULL)
CREATE TABLE [tblStockJournal] ([VchID] [int] NULL,[VchNo] [varchar](50) NULL,[AN] [int] NULL,
    [VchType] [varchar](20) NULL,[VchDate] [datetime] NULL,[StockDate] [datetime] NULL,[LedgerID] [int] NULL,
    [Party] [varchar](100) NULL,[State] [varchar](50) NULL,[BillType] [varchar](20) NULL,[QtyIN] [float] NULL,
    [QtyOut] [float] NULL,[FreeIN] [float] NULL,[FreeOut] [float] NULL,[GrossAmt] [money] NULL,
    [OtherExp] [money] NULL,[Amount] [money] NULL,[MOP] [varchar](20) NULL,[CGSTAmt] [money] NULL,
    [SGSTAmt] [money] NULL,[IGSTAmt] [money] NULL,[CessAmt] [money] NULL,[TaxAmt] [money] NULL,
    [TaxType] [varchar](20) NULL,[TaxMode] [varchar](20) NULL,[Narration] [varchar](500) NULL,[SalesManID] [int] NULL,
    [SalesMan] [varchar](50) NULL,[DiscountPer] [float] NULL,[Discount] [money] NULL,[TaxableAmt] [money] NULL,
    [NonTaxableAmt] [money] NULL,[ItemDiscount] [money] NULL,[NetAmt] [money] NULL,[RoundOff] [money] NULL,
    [BillAmount] [money] NULL,[Cancelled] [bit] NULL,[UserId] [int] NULL,[Date] [datetime] NULL,
    [Processed] [bit] NULL)
CREATE TABLE [tblStockJournalDetails] ([VchID] [int] NULL,[SlNo] [int] NULL,[BatchId] [int] NULL,
    [BatchType] [varchar](20) NULL,[BatchCode] [varchar](50) NULL,[ItemID] [int] NULL,[ItemCode] [nvarchar](50) NULL,
    [ItemName] [nvarchar](100) NULL,[HSNCode] [varchar](20) NULL,[QtyIN] [float] NULL,[QtyOut] [float] NULL,
    [FreeIn] [float] NULL,[FreeOut] [float] NULL,[PRate] [float] NULL,[CRate] [float] NULL,[SRate] [float] NULL,
    [MRP] [float] NULL,[CGSTPer] [float] NULL,[CGSTAmt] [money] NULL,[SGSTPer] [float] NULL,[SGSTAmt] [money] NULL,
    [IGSTPer] [float] NULL,[IGSTAmt] [money] NULL,[CessPer] [float] NULL,[CessAmt] [money] NULL,
    [TaxAmount] [money] NULL,[Amount] [money] NULL,[DiscountPer] [float] NULL,[DiscountAmt] [money] NULL,
    [TaxInclusive] [bit] NULL,[GrossAmt] [money] NULL,[TaxableAmt] [money] NULL,[NonTaxableAmt] [money] NULL,
    [NetAmt] [money] NULL,[PIncl] [bit] NULL,[SIncl] [bit] NULL)
CREATE TABLE [tblStockHistory] ([StockHisId] [int] NULL,[VchType] [varchar](20) NULL,[VchDate] [datetime] NULL,
    [RefId] [int] NULL,[ItemID] [int] NULL,[BatchId] [int] NULL,[BatchType] [varchar](20) NULL,
    [BatchCode] [varchar](50) NULL,[QtyIN] [float] NULL DEFAULT 0,[QtyOut] [float] NULL DEFAULT 0,
    [FreeQtyIn] [float] NULL DEFAULT 0,[FreeQtyOut] [float] NULL DEFAULT 0,[PRate] [float] NULL,[SRate] [float] NULL,
    [CRate] [float] NULL,[MRP] [float] NULL)
CREATE TABLE [tblAccounts] ([AccountID] [int] NULL,[VchId] [int] NULL,[VchNo] [varchar](50) NULL,
    [TrType] [varchar](20) NULL,[TrDate] [datetime] NULL,[DrLID] [int] NULL,[DrCr] [varchar](2) NULL,
    [CrLID] [int] NULL,[Particulars] [varchar](100) NULL,[Particulars1] [varchar](100) NULL,
    [AmountD] [money] NULL DEFAULT 0,[AmountC] [money] NULL DEFAULT 0,[SalesManID] [int] NULL,
    [Narration] [varchar](500) NULL,[Set] [int] NULL)
CREATE TABLE [tblAccountsVoucher] ([VchId] [int] NULL,[VchNo] [varchar](50) NULL,[AN] [int] NULL,
    [VchType] [varchar](20) NULL,[VchDate] [datetime] NULL,[Ledger] [varchar](100) NULL,[Amount] [money] NULL,
    [SalesMan] [varchar](50) NULL,[Narration] [varchar](500) NULL,[LedgerID] [int] NULL,[AccLedgerID] [int] NULL,
    [SalesManID] [int] NULL)
CREATE TABLE [tblAccountsVoucherDetails] ([VchId] [int] NULL,[SlNo] [int] NULL,[Amount] [money] NULL)
CREATE TABLE [tblJournal] ([VchId] [int] NULL,[VchNo] [varchar](50) NULL,[AN] [int] NULL,[VchType] [varchar](20) NULL,
    [VchDate] [datetime] NULL,[Amount] [money] NULL,[Narration] [varchar](500) NULL)
CREATE TABLE [tblJournalDetails] ([VchId] [int] NULL,[SlNo] [int] NULL,[LedgerID] [int] NULL,[Ledger] [varchar](100) NULL,
    [Debit] [money] NULL,[Credit] [money] NULL)
CREATE TABLE [tblProduction] ([VchId] [int] NULL,[VchNo] [varchar](50) NULL,[VchDate] [datetime] NULL,
    [QtyIN] [float] NULL,[QtyOut] [float] NULL,[SalesMan] [varchar](50) NULL,[Amount] [money] NULL,
    [Narration] [varchar](500) NULL)
CREATE TABLE [tblSalesItem] ([VchId] [int] NULL,[SlNo] [int] NULL,[BatchId] [int] NULL,[BatchCode] [varchar](50) NULL,
    [ItemID] [int] NULL,[ItemCode] [nvarchar](50) NULL,[ItemName] [nvarchar](100) NULL,[Qty] [float] NULL,
    [PRate] [float] NULL,[CRate] [float] NULL,[SRate] [float] NULL,[MRP] [float] NULL,[Amount] [money] NULL)
CREATE TABLE [tblPurchaseItem] ([VchId] [int] NULL,[ItemID] [int] NULL,[ItemCode] [nvarchar](50) NULL,
    [ItemName] [nvarchar](100) NULL,[BatchCode] [varchar](50) NULL,[SlNo] [int] NULL,[BatchId] [int] NULL,[Qty] [float] NULL,
    [PRate] [float] NULL,[Amount] [money] NULL)
CREATE TABLE [tblService] ([VchId] [int] NULL)
CREATE TABLE [tblServiceDetails] ([VchId] [int] NULL)
GO
-- Build 0 makes UpdateDB run every upgrade block at the first login.
INSERT INTO [tblVersion] ([Build]) VALUES (0)
INSERT INTO [tblProduct] ([PID],[PCO],[PName],[TagName],[Version]) VALUES (1,'BRARIMEX','Trader','GST Billing','1.0')
INSERT INTO [tblUserGroup] ([UserGroupId],[UserGroup]) VALUES (1,'ADMIN')
INSERT INTO [tblUser] ([UserID],[DisplayName],[UserName],[Password],[UserGroupID],[Active]) VALUES (1,'Administrator','admin','admin',1,'True')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (1,'CAPITAL','LIABILITIES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (2,'SALES','INCOME')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (3,'PURCHASE','EXPENSES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (4,'DUTIES & TAXES','LIABILITIES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (5,'INDIRECT INCOME','INCOME')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (6,'INDIRECT EXPENSES','EXPENSES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (7,'DIRECT EXPENSES','EXPENSES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (10,'CUSTOMER','ASSETS')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (11,'SUPPLIER','LIABILITIES')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (16,'BANK ACCOUNTS','ASSETS')
INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (17,'CASH IN HAND','ASSETS')
-- Fixed ledgers: the ids are the values of mdlMain.LI, plus 100 and 101 for walk-in parties.
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (1,'OPENING BALANCE','OPENING BALANCE',1,'CAPITAL','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (2,'CAPITAL','CAPITAL',1,'CAPITAL','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (3,'CASH','CASH',17,'CASH IN HAND','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (4,'BANK','BANK',16,'BANK ACCOUNTS','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (5,'SALES','SALES',2,'SALES','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (6,'PURCHASE','PURCHASE',3,'PURCHASE','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (7,'SALES RETURN','SALES RETURN',2,'SALES','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (8,'PURCHASE RETURN','PURCHASE RETURN',3,'PURCHASE','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (22,'GST COLLECTED','GST COLLECTED',4,'DUTIES & TAXES','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (23,'GST PAID','GST PAID',4,'DUTIES & TAXES','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (24,'OTHER INCOME','OTHER INCOME',5,'INDIRECT INCOME','Cr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (25,'OTHER EXPENSE','OTHER EXPENSE',6,'INDIRECT EXPENSES','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (31,'FREIGHT CHARGES','FREIGHT CHARGES',7,'DIRECT EXPENSES','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (33,'CUSTOMS DUTY','CUSTOMS DUTY',4,'DUTIES & TAXES','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (100,'<GENERAL CUSTOMER>','<GENERAL CUSTOMER>',10,'CUSTOMER','Dr')
INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type]) VALUES (101,'<GENERAL SUPPLIER>','<GENERAL SUPPLIER>',11,'SUPPLIER','Cr')
UPDATE [tblLedger] SET [OpBalance]=0,[Address]='',[Country]='India',[State]='',[PhoneNo]='',[CreditLimit]=0,[CreditDays]=0,[DiscountPer]=0,
    [GSTIN]='',[AreaID]=1,[Area]='<NONE>',[MobileNo]='',[EmailId]='',[Active]='True'
INSERT INTO [tblEmployeeMaster] ([EmpID],[EmpCode],[EmpName],[Designation],[Active]) VALUES (1,'<DEFAULT>','<DEFAULT>','SALES MAN','True')
INSERT INTO [tblArea] ([AreaID],[Area],[Description],[Active]) VALUES (1,'<NONE>','','True')
INSERT INTO [tblCategories] ([CategoryID],[Category],[Description],[Active]) VALUES (1,'<NONE>','','True')
INSERT INTO [tblMnf] ([MnfID],[Mnf],[Description],[Active]) VALUES (1,'<NONE>','','True')
INSERT INTO [tblHSN] ([HSNId],[HSNCode],[IGSTPer],[CGSTPer],[SGSTPer],[CessPer],[Active]) VALUES (1,'<NONE>',0,0,0,0,'True')
-- The menu's feature switches, so each company's login sets them (mdlMain's defaults).
INSERT INTO [tblSettings] ([ID],[KeyName],[KeyValue],[SystemName]) VALUES
    (1,'DebitCreditNote','False',''),(2,'PurchaseSalesOrder','False',''),(3,'DeliveryReceiptNote','False',''),
    (4,'JournalContra','False',''),(5,'POS','False',''),(6,'OpeningStock','False',''),(7,'PettySales','False',''),
    (8,'Quotation','False',''),(9,'LocalPurchase','False',''),(10,'PhysicalStock','False',''),
    (11,'Production','False',''),(12,'ServiceReceipt','False',''),(13,'PRICELIST','False',''),
    (14,'LabelPrint','False',''),(15,'TTM','False','')
GO
BACKUP DATABASE [TSGTEMP] TO DISK = '$(BAK)'
GO
