CREATE DATABASE [TeraCash]
GO
CREATE TABLE [Transactions] (
	[TransID] varchar(50) NOT NULL,
	[TransDate] datetime NULL,
	[LocationID] varchar(50) NULL,
	[CheckID] varchar(50) NULL,
	[CustomerID] varchar(50) NULL,
	[CompanyID] varchar(50) NULL,
	[BankID] varchar(50) NULL,
	[CustBankID] varchar(50) NULL,
	[Amount] decimal(10, 4) NULL,
	[InvalidRecord] bit NULL
)
GO
CREATE TABLE [Locations] (
	[UID] varchar(50) NOT NULL,
	[Name] varchar(50) NULL
)
GO
CREATE TABLE [Checks] (
	[UID] varchar(50) NOT NULL,
	[CheckNumber] varchar(50) NULL,
	[Amount] decimal(10, 4) NULL
)
GO
CREATE TABLE [Customers] (
	[CustomerID] varchar(50) NOT NULL,
	[LastUsed] datetime NULL,
	[BankID] varchar(50) NULL,
	[CompanyID] varchar(50) NULL,
	[Name] varchar(50) NULL
)
GO
CREATE TABLE [Company] (
	[CompanyID] varchar(50) NOT NULL,
	[LastUsed] datetime NULL,
	[Name] varchar(50) NULL
)
GO
CREATE TABLE [Banks] (
	[BankID] varchar(50) NOT NULL,
	[Name] varchar(50) NULL
)
GO
CREATE TABLE [CustBanks] (
	[UID] varchar(50) NOT NULL,
	[CustomerID] varchar(50) NULL,
	[BankID] varchar(50) NULL,
	[CompanyID] varchar(50) NULL,
	[LastUsed] datetime NULL,
	[AccountNumber] varchar(50) NULL
)
GO
CREATE TABLE [OtherCharges] (
	[UID] varchar(50) NOT NULL,
	[TransID] varchar(50) NULL,
	[Description] varchar(50) NULL,
	[Amount] decimal(10, 4) NULL
)
GO
CREATE TABLE [CustomerNotes] (
	[UID] varchar(50) NOT NULL,
	[CustomerID] varchar(50) NULL,
	[Note] varchar(255) NULL
)
GO
CREATE TABLE [CheckRecords] (
	[UID] varchar(50) NOT NULL,
	[LocationID] varchar(50) NULL,
	[CheckDate] datetime NULL,
	[CheckNumber] varchar(50) NULL
)
GO
CREATE TABLE [Invoices] (
	[UID] varchar(50) NOT NULL,
	[SaleDate] datetime NULL,
	[LocationID] varchar(50) NULL,
	[Total] decimal(10, 4) NULL
)
GO
CREATE TABLE [InvoiceDetails] (
	[UID] varchar(50) NOT NULL,
	[InvoiceID] varchar(50) NULL,
	[Description] varchar(50) NULL,
	[Qty] int NULL,
	[Price] decimal(10, 4) NULL
)
GO
