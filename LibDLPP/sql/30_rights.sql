-- User rights per menu (modStandard's session fills pbDtUserActRights from it through
-- clsDataLayer.fnGetUserActRights; prcAssignActivityRights applies them for UserRole "U").
-- Users are those of LoggedInUsers (10_reset.sql): 1 admin, 2 accounts, 3 store.
-- Loaded into the company database by scripts/db.sh.
CREATE TABLE IF NOT EXISTS User_ActRights (
  User_Id INT NOT NULL,
  Menu_Tag VARCHAR(100) NOT NULL,
  Menu_GrpId INT NOT NULL DEFAULT 0,        -- rows with 0 are not applied to ToolStrip toolbars
  For_Add TINYINT(1) NOT NULL DEFAULT 0,
  For_Edit TINYINT(1) NOT NULL DEFAULT 0,
  For_Delete TINYINT(1) NOT NULL DEFAULT 0,
  For_Report TINYINT(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (User_Id, Menu_Tag)
);
INSERT IGNORE INTO User_ActRights (User_Id, Menu_Tag, Menu_GrpId, For_Add, For_Edit, For_Delete, For_Report) VALUES
  (1, 'mnuAccounts', 1, 1, 1, 0, 1), (1, 'mnuAddressBook', 2, 1, 1, 1, 1),
  (2, 'mnuAccounts', 1, 1, 0, 0, 1), (2, 'mnuAddressBook', 2, 0, 0, 0, 1),
  (3, 'mnuAccounts', 1, 0, 0, 0, 1), (3, 'mnuAddressBook', 2, 0, 0, 0, 0);
