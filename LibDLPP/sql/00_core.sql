-- LibDLPP core schema and seed rows: accounts, vouchers, stock, TDS, NAV, SMS link, Tally.
-- Loaded into the company database by scripts/db.sh.

CREATE TABLE AccountGroup (
  Gp_Id INT PRIMARY KEY,
  Gp_Name VARCHAR(100) NOT NULL,
  Gp_Nature VARCHAR(20) NOT NULL,          -- Assets, Liabilities, Income, Expenses
  Gp_IsParty TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE Account (
  Ac_Id INT AUTO_INCREMENT PRIMARY KEY,
  Ac_CompanyId INT NOT NULL,
  Ac_Name VARCHAR(100) NOT NULL,
  Ac_GpId INT,
  Ac_OpBal DECIMAL(18,2) NOT NULL DEFAULT 0, -- debit positive, credit negative
  Ac_Address VARCHAR(200),
  Ac_City VARCHAR(50),
  Ac_State VARCHAR(50),
  Ac_Mobile VARCHAR(20),
  Ac_Email VARCHAR(100),
  Ac_PAN VARCHAR(10),
  Ac_TDSRate DECIMAL(6,2) NOT NULL DEFAULT 0
);

CREATE TABLE Voucher (
  Vc_Id INT AUTO_INCREMENT PRIMARY KEY,
  Vc_CompanyId INT NOT NULL,
  Vc_No VARCHAR(20) NOT NULL,
  Vc_Date DATE NOT NULL,
  Vc_Type VARCHAR(20) NOT NULL,            -- Payment, Receipt, Journal, Sales, Purchase, Credit Note, Debit Note
  Vc_Narration VARCHAR(200),
  Vc_IsMemo TINYINT(1) NOT NULL DEFAULT 0,
  Vc_UserId VARCHAR(20)
);

CREATE TABLE VoucherDetail (
  Vd_Id INT AUTO_INCREMENT PRIMARY KEY,
  Vd_VcId INT NOT NULL,
  Vd_AcId INT NOT NULL,
  Vd_Dr DECIMAL(18,2) NOT NULL DEFAULT 0,
  Vd_Cr DECIMAL(18,2) NOT NULL DEFAULT 0
);

CREATE VIEW vwAccounts AS
  SELECT a.Ac_Id, a.Ac_CompanyId, a.Ac_Name, g.Gp_Name AS Ac_GpName, g.Gp_Nature, a.Ac_OpBal,
         a.Ac_Address, a.Ac_City, a.Ac_State, a.Ac_Mobile, a.Ac_Email, a.Ac_PAN
  FROM Account a LEFT JOIN AccountGroup g ON g.Gp_Id = a.Ac_GpId;

CREATE VIEW vwLedger AS
  SELECT v.Vc_Id, v.Vc_CompanyId, v.Vc_No, v.Vc_Date, v.Vc_Type, v.Vc_Narration, v.Vc_IsMemo,
         a.Ac_Id, a.Ac_Name, g.Gp_Name AS Ac_GpName, g.Gp_Nature, d.Vd_Dr, d.Vd_Cr
  FROM Voucher v JOIN VoucherDetail d ON d.Vd_VcId = v.Vc_Id
  JOIN Account a ON a.Ac_Id = d.Vd_AcId LEFT JOIN AccountGroup g ON g.Gp_Id = a.Ac_GpId;

CREATE TABLE Item (
  It_Id INT AUTO_INCREMENT PRIMARY KEY,
  It_CompanyId INT NOT NULL,
  It_Name VARCHAR(100) NOT NULL,
  It_Unit VARCHAR(10),
  It_Head VARCHAR(100),                    -- stock head account
  It_OpQty DECIMAL(18,3) NOT NULL DEFAULT 0,
  It_OpRate DECIMAL(18,2) NOT NULL DEFAULT 0
);

CREATE TABLE StockTrans (
  St_Id INT AUTO_INCREMENT PRIMARY KEY,
  St_CompanyId INT NOT NULL,
  St_ItId INT NOT NULL,
  St_Date DATE NOT NULL,
  St_VcNo VARCHAR(20),
  St_InQty DECIMAL(18,3) NOT NULL DEFAULT 0,
  St_OutQty DECIMAL(18,3) NOT NULL DEFAULT 0,
  St_Rate DECIMAL(18,2) NOT NULL DEFAULT 0,
  St_IsMemo TINYINT(1) NOT NULL DEFAULT 0
);

CREATE VIEW vwStock AS
  SELECT s.St_CompanyId, s.St_Date, s.St_VcNo, s.St_InQty, s.St_OutQty, s.St_Rate, s.St_IsMemo,
         i.It_Id, i.It_Name, i.It_Unit, i.It_Head
  FROM StockTrans s JOIN Item i ON i.It_Id = s.St_ItId;

CREATE TABLE TDSEntry (
  Te_Id INT AUTO_INCREMENT PRIMARY KEY,
  Te_CompanyId INT NOT NULL,
  Te_GrpCoId INT,
  Te_AcId INT NOT NULL,
  Te_VcNo VARCHAR(20),
  Te_Date DATE NOT NULL,
  Te_Amount DECIMAL(18,2) NOT NULL,
  Te_TDSRate DECIMAL(6,2) NOT NULL,
  Te_TDSAmount DECIMAL(18,2) NOT NULL,
  Te_LedAcc VARCHAR(100),
  Te_UserId VARCHAR(20),
  Te_CertNo VARCHAR(30),
  Te_CertDate DATE
);

CREATE TABLE NAV (
  Nav_ScriptCode VARCHAR(20) NOT NULL,
  Nav_Date INT NOT NULL,                   -- yyyymmdd
  Nav_Rate DECIMAL(18,4) NOT NULL,
  PRIMARY KEY (Nav_ScriptCode, Nav_Date)
);

CREATE TABLE SMSLink (
  Sl_Link VARCHAR(500) NOT NULL            -- three parts joined by the copyright sign
);

CREATE TABLE ShareLot (
  Sl_Id INT AUTO_INCREMENT PRIMARY KEY,
  Sl_CompanyId INT NOT NULL,
  Sl_Script VARCHAR(100) NOT NULL,
  Sl_Date DATE NOT NULL,
  Sl_Qty DECIMAL(18,3) NOT NULL,
  Sl_Rate DECIMAL(18,2) NOT NULL,
  Sl_IsOpening TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE TallyScript (
  Ts_CompanyId INT NOT NULL,
  Ts_Name VARCHAR(50) NOT NULL,
  Ts_Script TEXT NOT NULL
);

CREATE TABLE TallyPushSettings (
  Tp_CompanyId INT PRIMARY KEY,
  Tp_Host VARCHAR(100), Tp_Port INT, Tp_TallyCompany VARCHAR(100), Tp_PostingMode VARCHAR(20),
  Tp_VchPayment VARCHAR(50), Tp_VchReceipt VARCHAR(50), Tp_VchJournal VARCHAR(50),
  Tp_VchCreditNote VARCHAR(50), Tp_VchDebitNote VARCHAR(50),
  Tp_Enabled TINYINT(1) NOT NULL DEFAULT 1
);

CREATE TABLE TallyLedgerMap (Tm_CompanyId INT, Tm_TallyCompany VARCHAR(100), Tm_AcName VARCHAR(100), Tm_TallyName VARCHAR(100));
CREATE TABLE TallyVoucherMap (Tm_CompanyId INT, Tm_TallyCompany VARCHAR(100), Tm_VcType VARCHAR(20), Tm_TallyName VARCHAR(100));
CREATE TABLE TallyItemMap (Tm_CompanyId INT, Tm_TallyCompany VARCHAR(100), Tm_ItName VARCHAR(100), Tm_TallyName VARCHAR(100));

CREATE TABLE TallyPushLog (
  Tl_Id INT AUTO_INCREMENT PRIMARY KEY,
  Tl_CompanyId INT, Tl_TallyCompany VARCHAR(100), Tl_RemoteId VARCHAR(50), Tl_TransNo VARCHAR(20),
  Tl_DocId INT, Tl_VchDate DECIMAL(8,0), Tl_VchType VARCHAR(20), Tl_Amount DECIMAL(18,2),
  Tl_Hash VARCHAR(100), Tl_Status VARCHAR(20), Tl_Message VARCHAR(500),
  Tl_On TIMESTAMP DEFAULT CURRENT_TIMESTAMP
);

-- Seed rows (company 1, year 2024-25)
INSERT INTO AccountGroup VALUES
 (1,'Capital Account','Liabilities',0),(2,'Sundry Creditors','Liabilities',1),(3,'Duties & Taxes','Liabilities',0),
 (4,'Cash-in-hand','Assets',0),(5,'Bank Accounts','Assets',0),(6,'Sundry Debtors','Assets',1),(7,'Stock-in-hand','Assets',0),
 (8,'TDS Receivable','Assets',0),(9,'Sales Accounts','Income',0),(10,'Purchase Accounts','Expenses',0),(11,'Indirect Expenses','Expenses',0);

INSERT INTO Account (Ac_Id, Ac_CompanyId, Ac_Name, Ac_GpId, Ac_OpBal, Ac_Address, Ac_City, Ac_State, Ac_Mobile, Ac_Email, Ac_PAN, Ac_TDSRate) VALUES
 (1,1,'Capital',1,-100000,NULL,'Pune','Maharashtra',NULL,NULL,NULL,0),
 (2,1,'Cash',4,20000,NULL,'Pune','Maharashtra',NULL,NULL,NULL,0),
 (3,1,'State Bank',5,80000,NULL,'Pune','Maharashtra',NULL,NULL,NULL,0),
 (4,1,'Sales',9,0,NULL,NULL,NULL,NULL,NULL,NULL,0),
 (5,1,'Purchase',10,0,NULL,NULL,NULL,NULL,NULL,NULL,0),
 (6,1,'Rent',11,0,NULL,NULL,NULL,NULL,NULL,NULL,0),
 (7,1,'Sharma Traders',6,0,'12 MG Road','Pune','Maharashtra','9800000001','sharma@example.com','ABCPS1234K',10),
 (8,1,'Patel Suppliers',2,0,'4 Ring Road','Surat','Gujarat','9800000002','patel@example.com','ABCPP5678L',0),
 (9,1,'TDS Receivable',8,0,NULL,NULL,NULL,NULL,NULL,NULL,0),
 (10,1,'Stock',7,0,NULL,NULL,NULL,NULL,NULL,NULL,0),
 (11,1,'Suspense',NULL,0,NULL,NULL,NULL,NULL,NULL,NULL,0);

INSERT INTO Voucher (Vc_Id, Vc_CompanyId, Vc_No, Vc_Date, Vc_Type, Vc_Narration, Vc_IsMemo) VALUES
 (1,1,'S1','2024-04-10','Sales','Goods sold',0),
 (2,1,'P1','2024-04-15','Purchase','Goods bought',0),
 (3,1,'R1','2024-05-05','Receipt','From Sharma',0),
 (4,1,'PY1','2024-05-31','Payment','Rent paid',0),
 (5,1,'M1','2024-06-01','Journal','Memo entry',1),
 (6,1,'R2','2024-07-10','Receipt','From Sharma',0);

INSERT INTO VoucherDetail (Vd_VcId, Vd_AcId, Vd_Dr, Vd_Cr) VALUES
 (1,7,50000,0),(1,4,0,50000),
 (2,5,30000,0),(2,8,0,30000),
 (3,3,45000,0),(3,7,0,45000),
 (4,6,5000,0),(4,2,0,5000),
 (5,6,1000,0),(5,2,0,1000),
 (6,3,5000,0),(6,7,0,5000);

INSERT INTO Item (It_Id, It_CompanyId, It_Name, It_Unit, It_Head, It_OpQty, It_OpRate) VALUES
 (1,1,'Rice','Kg','Stock',100,40),(2,1,'Wheat','Kg','Stock',50,30),(3,1,'Sugar','Kg','Stock',0,0);

INSERT INTO StockTrans (St_CompanyId, St_ItId, St_Date, St_VcNo, St_InQty, St_OutQty, St_Rate) VALUES
 (1,1,'2024-04-15','P1',500,0,42),(1,1,'2024-04-20','S1',0,300,55),(1,2,'2024-05-10','S2',0,20,35);

INSERT INTO TDSEntry (Te_CompanyId, Te_GrpCoId, Te_AcId, Te_VcNo, Te_Date, Te_Amount, Te_TDSRate, Te_TDSAmount, Te_LedAcc, Te_UserId, Te_CertNo, Te_CertDate) VALUES
 (1,1,7,'R1','2024-05-05',45000,10,4500,'TDS Receivable','admin',NULL,NULL);

INSERT INTO SMSLink VALUES ('http://127.0.0.1:8765/sms?to=©&text=©&sender=PPACK');

INSERT INTO ShareLot (Sl_CompanyId, Sl_Script, Sl_Date, Sl_Qty, Sl_Rate, Sl_IsOpening) VALUES
 (1,'INFY','2024-03-31',10,1400,1),(1,'TCS','2024-06-10',5,3800,0);

INSERT INTO TallyScript VALUES
 (1,'Ledger','<ENVELOPE><HEADER><TALLYREQUEST>Import Data</TALLYREQUEST></HEADER><BODY><IMPORTDATA><REQUESTDESC><REPORTNAME>All Masters</REPORTNAME></REQUESTDESC></IMPORTDATA></BODY></ENVELOPE>'),
 (1,'Voucher','<ENVELOPE><HEADER><TALLYREQUEST>Import Data</TALLYREQUEST></HEADER><BODY><IMPORTDATA><REQUESTDESC><REPORTNAME>Vouchers</REPORTNAME></REQUESTDESC></IMPORTDATA></BODY></ENVELOPE>');

INSERT INTO TallyPushSettings VALUES (1,'127.0.0.1',9000,'PP Company','Vouchers','Payment','Receipt','Journal','Credit Note','Debit Note',1);

INSERT INTO TallyLedgerMap VALUES (1,'PP Company','Cash','Cash'),(1,'PP Company','State Bank','SBI Current A/c');
INSERT INTO TallyVoucherMap VALUES (1,'PP Company','Receipt','Receipt'),(1,'PP Company','Payment','Payment');
INSERT INTO TallyItemMap VALUES (1,'PP Company','Rice','Rice (Kg)');
