-- LibBLPP business classes called by modStandard and its forms: mail settings, mail log and
-- address book, signatures, report sets, project parameters, PDF server folder, mail-sent marks,
-- event messages and the SMS queue, the address register (accounts of 00_core.sql with their
-- contact details), label layouts.
-- Loaded into the company database by scripts/db.sh.

-- Mail settings per user (clsBLAutoMail.fngetFromEmailIdandSmtp, SMS library).
-- User_EmailPassword is stored as plain text: clsStandardFunctions.decryption gives it back unchanged.
CREATE TABLE User_MailSetting (
  User_Id INT NOT NULL PRIMARY KEY,
  Email VARCHAR(100) NOT NULL,
  User_EmailPassword VARCHAR(100),
  Is_SSL TINYINT(1) NOT NULL DEFAULT 0,
  Smtp VARCHAR(100) NOT NULL
);
INSERT INTO User_MailSetting (User_Id, Email, User_EmailPassword, Is_SSL, Smtp) VALUES
  (1, 'accounts@example.com', 'pp', 0, '127.0.0.1');

-- Mails sent (clsBLAutoMail.fnSaveEmailLog).
CREATE TABLE Email_Log (
  EL_Id INT AUTO_INCREMENT PRIMARY KEY,
  EL_UserId INT,
  EL_From VARCHAR(200),
  EL_To VARCHAR(1000),
  EL_Subject VARCHAR(500),
  EL_Body TEXT,
  EL_Date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Addresses mailed before (clsBLAutoMail.fnSaveAddressBook / fnGetEmailList).
CREATE TABLE Email_AddressBook (
  Email_Id VARCHAR(200) NOT NULL PRIMARY KEY
);
INSERT INTO Email_AddressBook (Email_Id) VALUES ('sharma@example.com'), ('patel@example.com');

-- Mail signature per user (clsblSmsEmail.fnGetSignatureDetails).
CREATE TABLE User_Signature (
  User_Id INT NOT NULL PRIMARY KEY,
  Sign_Text1 VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Text2 VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Text3 VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Text4 VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Text5 VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Img VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Company VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Website VARCHAR(200) NOT NULL DEFAULT '',
  Sign_Footer VARCHAR(200) NOT NULL DEFAULT ''
);
INSERT INTO User_Signature VALUES
  (1, 'A. Kumar', 'Accounts Department', '12 MG Road', 'Pune 411001', 'Tel 020-5550100', '',
   'Demo Company Pvt Ltd', 'http://127.0.0.1/', 'This mail was sent from the accounts program');

-- Saved reports (selections of a report screen) and their values (clsBLReportSet).
CREATE TABLE Report_Hdr (
  RH_Id INT AUTO_INCREMENT PRIMARY KEY,
  RH_Name VARCHAR(100) NOT NULL,
  RH_MenuTag VARCHAR(100) NOT NULL,
  RH_Instance VARCHAR(100),
  RH_User VARCHAR(100),
  RH_CompanyId INT
);
CREATE TABLE Report_Dtl (
  RD_Id INT AUTO_INCREMENT PRIMARY KEY,
  RH_Id INT NOT NULL,
  RD_Control VARCHAR(100) NOT NULL,
  RD_Value TEXT,
  RD_StartDate TINYINT(1) NOT NULL DEFAULT 0,
  RD_EndDate TINYINT(1) NOT NULL DEFAULT 0,
  RD_Order INT NOT NULL DEFAULT 0
);
-- Report sets: named lists of saved reports (ID = set, HID = saved report).
CREATE TABLE Report_Set (
  RS_Id INT AUTO_INCREMENT PRIMARY KEY,
  RS_Name VARCHAR(100) NOT NULL,
  RS_User VARCHAR(100)
);
CREATE TABLE Report_Set_Dtl (
  ID INT NOT NULL,
  HID INT NOT NULL,
  OrderNo INT NOT NULL,
  Name VARCHAR(100)
);
INSERT INTO Report_Hdr (RH_Id, RH_Name, RH_MenuTag, RH_Instance, RH_User, RH_CompanyId) VALUES
  (1, 'Pune debtors', 'mnuLedger', 'frmLedger', 'admin', 1);
INSERT INTO Report_Dtl (RH_Id, RD_Control, RD_Value, RD_StartDate, RD_EndDate, RD_Order) VALUES
  (1, 'txtCity', 'Pune', 0, 0, 1);
INSERT INTO Report_Set (RS_Id, RS_Name, RS_User) VALUES (1, 'Month end', '1');
INSERT INTO Report_Set_Dtl (ID, HID, OrderNo, Name) VALUES (1, 1, 1, 'Pune debtors');

-- Voucher options per document type (clsBLProjParameter; FMDoc_Id indexes modStandard's arrays).
CREATE TABLE Proj_Parameter (
  FMDoc_Id INT NOT NULL PRIMARY KEY,
  Narr VARCHAR(10) NOT NULL,
  Common_Narr TINYINT(1) NOT NULL DEFAULT 0,
  Post_Dated TINYINT(1) NOT NULL DEFAULT 0,
  Warn_On_Neg TINYINT(1) NOT NULL DEFAULT 0,
  NetAmt_FirstInput TINYINT(1) NOT NULL DEFAULT 0,
  Show_CurrentBal TINYINT(1) NOT NULL DEFAULT 0,
  Print_Voucher TINYINT(1) NOT NULL DEFAULT 0,
  Print_LetterHead VARCHAR(10) NOT NULL DEFAULT 'N'
);
INSERT INTO Proj_Parameter VALUES
  (1, 'C', 1, 0, 1, 0, 1, 1, 'Y'), (2, 'L', 0, 1, 1, 1, 1, 0, 'N'), (3, 'N', 0, 0, 0, 0, 0, 0, 'N');

-- Shared folder for PDF files (clsPdfServer).
CREATE TABLE Pdf_Server (
  PS_Path VARCHAR(300) NOT NULL
);
INSERT INTO Pdf_Server (PS_Path) VALUES ('run/pdfserver/');

-- Transactions mailed to the party (clsBLSalesmah.fnSaveSentMail).
CREATE TABLE Sales_MailSent (
  SM_TransNo VARCHAR(30) NOT NULL,
  SM_Date DATE NOT NULL
);

-- SMS text per event (clsBLEvent): <CNO>, <AMT>, <CDATE>, <Date> are filled by modStandard.
CREATE TABLE Event_Msg (
  EM_Event VARCHAR(30) NOT NULL,
  EM_CompanyId INT NOT NULL,
  e_MSG VARCHAR(500) NOT NULL,
  Active TINYINT(1) NOT NULL DEFAULT 1
);
INSERT INTO Event_Msg VALUES
  ('BANKREC', 1, 'Received cheque <CNO> dated <CDATE> for Rs <AMT> on <Date>. Thank you.', 1);

-- SMS waiting to be sent (clsBLsheduler.fnAddSMSToQue).
CREATE TABLE SMS_Queue (
  SQ_Id INT AUTO_INCREMENT PRIMARY KEY,
  SQ_Msg VARCHAR(500) NOT NULL,
  SQ_UserId INT,
  SQ_Priority INT,
  SQ_MsgTo VARCHAR(20) NOT NULL,
  SQ_CompanyId INT,
  SQ_Date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Contact details of accounts beyond 00_core.sql's Account (address book, SMS numbers).
CREATE TABLE Account_Contact (
  Ac_Id INT NOT NULL PRIMARY KEY,
  Acc_Area VARCHAR(50),
  Acc_SalesMan VARCHAR(50),
  Acc_Mobile2 VARCHAR(20),
  Acc_Mobile3 VARCHAR(20),
  Acc_Rating INT,
  Acc_BirthDate DATE,
  Ad_ServExcise CHAR(1),
  Ad_SSI CHAR(1),
  Ad_Return CHAR(1),
  Ad_Revenue VARCHAR(5)
);
INSERT INTO Account_Contact VALUES
  (7, 'Camp', 'Ravi', '9800000011', '', 1800, '1990-06-15', 'S', 'Y', 'M', 'True'),
  (8, 'Adajan', 'Mehul', '', '', 1500, '1975-01-20', 'E', 'N', 'Q', 'False');

-- Address register of the address book (clsBlAddressLabelBook, read through the SQL Server
-- stand-in); its columns are the fields of the form's criteria builder.
CREATE VIEW vwStudent_Details AS
  SELECT a.Ac_CompanyId AS Company_Id, g.Gp_Name AS `GP Name`, a.Ac_Name AS `Ac Name`,
         a.Ac_Address AS Address, a.Ac_City AS City, a.Ac_State AS State, c.Acc_Area AS Area,
         c.Acc_SalesMan AS SalesMan, a.Ac_Email AS Email, a.Ac_Mobile AS CPMobileNo1,
         c.Acc_Mobile2 AS CPMobileNo2, c.Acc_Mobile3 AS CPMobileNo3, c.Acc_Rating AS `Fide Rating`,
         c.Acc_BirthDate AS `Birth Date`, c.Ad_ServExcise, c.Ad_SSI, c.Ad_Return, c.Ad_Revenue
  FROM Account a LEFT JOIN AccountGroup g ON g.Gp_Id = a.Ac_GpId
  LEFT JOIN Account_Contact c ON c.Ac_Id = a.Ac_Id;

-- Label layouts (ClsBLDaybook, frmLabelPrint): type A (account) or I (item), one per name.
CREATE TABLE Label_Hdr (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Label_Type CHAR(1) NOT NULL,
  Company_Id INT NOT NULL,
  IM_Name VARCHAR(100) NOT NULL,
  Bank_Id INT, Ruler_Width DOUBLE, Ruler_Height DOUBLE, Sign_Name VARCHAR(100), Sign_Desig VARCHAR(100),
  Address VARCHAR(300), Co_Name VARCHAR(100), CCare_TelNo VARCHAR(50), CCare_Email VARCHAR(100),
  Top_Margin DOUBLE, Bottom_Margin DOUBLE, Rt_Masrgin DOUBLE, Lt_Margin DOUBLE, Sapce DOUBLE,
  Width DOUBLE, Height DOUBLE, Imported_On VARCHAR(100), Packed_On VARCHAR(100),
  Line1 VARCHAR(200), Line2 VARCHAR(200), Line3 VARCHAR(200), Space_Rows DOUBLE
);
CREATE TABLE Label_Position (
  RefID INT AUTO_INCREMENT PRIMARY KEY,
  ID INT NOT NULL,
  Obj_Name VARCHAR(200),
  Obj_Top INT, Obj_Left INT,
  Obj_FontName VARCHAR(100), Obj_FontSize INT, Obj_FontStyle INT,
  Col_Name VARCHAR(100),
  Createobj TINYINT(1) NOT NULL DEFAULT 0
);
-- Contents that can be placed on a label of each type.
CREATE TABLE Label_Contents (
  Label_Type CHAR(1) NOT NULL,
  Obj_Name VARCHAR(100) NOT NULL,
  Col_Name VARCHAR(100),
  CreateObj TINYINT(1) NOT NULL DEFAULT 1
);
INSERT INTO Label_Contents VALUES
  ('A', 'Account Name', 'Ac_Name', 1), ('A', 'City', 'Ac_City', 1), ('A', 'Mobile', 'Ac_Mobile', 1),
  ('I', 'Item Name', 'It_Name', 1), ('I', 'MRP', 'MRP', 1), ('I', 'Size', 'Size', 1);
INSERT INTO Label_Hdr (ID, Label_Type, Company_Id, IM_Name, Bank_Id, Ruler_Width, Ruler_Height, Sign_Name, Sign_Desig,
  Address, Co_Name, CCare_TelNo, CCare_Email, Top_Margin, Bottom_Margin, Rt_Masrgin, Lt_Margin, Sapce,
  Width, Height, Imported_On, Packed_On, Line1, Line2, Line3, Space_Rows) VALUES
  (1, 'I', 1, 'Tea 250g', 0, 20, 20, '', '', '12 MG Road, Pune', 'Demo Company Pvt Ltd', '020-5550100',
   'care@example.com', 0.5, 0.5, 0.3, 0.3, 0.2, 8, 3.6, 'Imported on', 'Packed on', 'Net wt 250 g', '', '', 0.1),
  (2, 'A', 1, 'Accounts', 0, 20, 20, '', '', '', '', '', '', 0.5, 0.5, 0.3, 0.3, 0.2, 3, 1, '', '', '', '', '', 0.1);
-- Positions name the designer's objects (Company, Address, ...) or, for a content, its column;
-- the Account layout keeps the designer's fixed objects below its 1-inch label.
INSERT INTO Label_Position (ID, Obj_Name, Obj_Top, Obj_Left, Obj_FontName, Obj_FontSize, Obj_FontStyle) VALUES
  (1, 'Company', 10, 10, 'Arial', 10, 1), (1, 'Address', 30, 10, 'Arial', 8, 0),
  (2, 'Company', 100, 5, 'Arial', 8, 0), (2, 'Address', 100, 5, 'Arial', 8, 0), (2, 'Tel', 100, 5, 'Arial', 8, 0),
  (2, 'Email', 100, 5, 'Arial', 8, 0), (2, 'ImportedOn', 100, 5, 'Arial', 8, 0), (2, 'PkdOn', 100, 5, 'Arial', 8, 0),
  (2, 'Line1', 100, 5, 'Arial', 8, 0), (2, 'Line2', 100, 5, 'Arial', 8, 0), (2, 'Line3', 100, 5, 'Arial', 8, 0);
INSERT INTO Label_Position (ID, Obj_Name, Obj_Top, Obj_Left, Obj_FontName, Obj_FontSize, Obj_FontStyle, Col_Name, Createobj) VALUES
  (2, 'Account Name', 5, 5, 'Arial', 10, 1, 'Ac_Name', 1), (2, 'City', 30, 5, 'Arial', 9, 0, 'Ac_City', 1),
  (2, 'Mobile', 55, 5, 'Arial', 9, 0, 'Ac_Mobile', 1);
