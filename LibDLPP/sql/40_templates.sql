-- Report column templates (TemplateBuilder through LibDLPP.Galnelin.DataLayer.clsDataLayer).
CREATE TABLE TemplateHdr (
  Tmp_RepName VARCHAR(100) NOT NULL,
  Tmp_Name VARCHAR(100) NOT NULL,
  Tmp_Title VARCHAR(200),
  Tmp_Orientation TINYINT(1) NOT NULL DEFAULT 0,
  Tmp_PaperSize VARCHAR(50),
  Tmp_Default TINYINT(1) NOT NULL DEFAULT 0,
  Tmp_SysDefine TINYINT(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (Tmp_RepName, Tmp_Name)
);

CREATE TABLE TemplateDtl (
  Td_RepName VARCHAR(100) NOT NULL,
  Td_TmpName VARCHAR(100) NOT NULL,
  Td_Column VARCHAR(100) NOT NULL,
  Td_Width INT NOT NULL,
  Td_Wrap TINYINT(1) NOT NULL DEFAULT 0,
  Td_DisplayIndex INT NOT NULL,
  Td_Visible TINYINT(1) NOT NULL DEFAULT 1,
  Td_Caption VARCHAR(100)
);

-- The accounts list of the start's grid with its system template.
INSERT INTO TemplateHdr VALUES ('Accounts', 'Standard', 'List of Accounts', 1, 'A4', 1, 1);
INSERT INTO TemplateDtl VALUES
 ('Accounts', 'Standard', 'Ac_Name', 200, 0, 0, 1, 'Account'),
 ('Accounts', 'Standard', 'Ac_GpName', 150, 0, 1, 1, 'Group'),
 ('Accounts', 'Standard', 'Ac_OpBal', 100, 0, 2, 1, 'Opening Balance');
