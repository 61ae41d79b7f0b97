-- The demo company, restored from the template as a new company is. Its financial year is the
-- one (April to March) that holds the day the database is created.
RESTORE DATABASE [BRARIMEXDEMO] FROM DISK = '$(BAK)' WITH RECOVERY, MOVE 'TSGTEMP' TO 'C:\TSDATA\SQLData\BRARIMEXDEMO.mdf', MOVE 'TSGTEMP_log' TO 'C:\TSDATA\SQLData\BRARIMEXDEMO_log.ldf', REPLACE
GO
USE [BRARIMEXDEMO]
GO
INSERT INTO [tblCompanyMaster] ([CompanyId],[CompanyCode],[CompanyName],[Address],[City],[State],[Country],[PinCode],[PhoneNo],[FaxNo],[FyStartDate],[FyEndDate],[GSTIN],[BatchCode])
    VALUES (1,'DEMO','Demo Company','','','Kerala - 32','India','','','','$(FyStartDate)','$(FyEndDate) 23:59:59','','False')
GO
DROP DATABASE [TSGTEMP]
GO
