-- Setup database: the company list and the local licence row.
CREATE DATABASE [TSGSETUP]
GO
USE [TSGSETUP]
GO
CREATE TABLE [tblCompany] (
    [CompanyID] [int] IDENTITY(1,1) NOT NULL,
    [CompanyCode] [varchar](50) NULL,
    [CompanyName] [varchar](100) NULL,
    [Lock] [bit] NULL,
    [Active] [bit] NULL)
-- UpdateDB adds [AC] at the first login.
CREATE TABLE [tblRegister] (
    [SKey] [varchar](100) NULL,
    [PKey] [varchar](100) NULL,
    [SM] [varchar](1) NULL,
    [RegDate] [datetime] NULL,
    [IsReg] [bit] NULL)
GO
INSERT INTO [tblRegister] ([SKey],[PKey],[SM],[RegDate],[IsReg]) VALUES ('','','S',NULL,'False')
INSERT INTO [tblCompany] ([CompanyCode],[CompanyName],[Lock],[Active]) VALUES ('DEMO','Demo Company','False','True')
GO
