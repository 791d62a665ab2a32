-- Reset utility (RESET frmReset) through the SQL Server stand-in.
-- DATA_MASTER lists the company databases; frmReset reads it as <dATABASE>.DBO.DATA_MASTER
-- (dATABASE = PPCompany01) while connected to Master.
CREATE TABLE DATA_MASTER (DM_Name VARCHAR(128) NOT NULL PRIMARY KEY);
INSERT INTO DATA_MASTER (DM_Name) VALUES ('PPCompany01');

-- Logged-in users of the company database.
CREATE TABLE LoggedInUsers (
  LIU_UserId INT NOT NULL PRIMARY KEY,
  LIU_UserName VARCHAR(100) NOT NULL,
  LIU_LoggedIn TINYINT(1) NOT NULL DEFAULT 0
);
INSERT INTO LoggedInUsers (LIU_UserId, LIU_UserName, LIU_LoggedIn) VALUES
  (1, 'admin', 1), (2, 'accounts', 1), (3, 'store', 0);

DELIMITER //
-- Name shown first, id (the value passed to the reset) second.
CREATE PROCEDURE usp_fillloggedinusers()
BEGIN
  SELECT LIU_UserName AS UserName, LIU_UserId AS UserId FROM LoggedInUsers WHERE LIU_LoggedIn = 1 ORDER BY LIU_UserName;
END //
CREATE PROCEDURE usp_Updateloggedinusers(IN p_UserId INT)
BEGIN
  UPDATE LoggedInUsers SET LIU_LoggedIn = 0 WHERE LIU_UserId = p_UserId;
END //
DELIMITER ;
