-- Help topics of the menus (SQLite file read by clsDataLayer.fnGetHelpPath, MicrosoftAccess type).
CREATE TABLE MenuHelp (
  Menu_Tag TEXT PRIMARY KEY,
  Menu_helpPath TEXT
);
INSERT INTO MenuHelp VALUES ('mnuSendMail', 'SendMail.htm');
INSERT INTO MenuHelp VALUES ('mnuAccounts', 'Accounts.htm');
INSERT INTO MenuHelp VALUES ('mnuTrialBalance', '');
INSERT INTO MenuHelp VALUES ('mnuAbout', NULL);
