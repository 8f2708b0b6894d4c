-- Sessions of each POS computer, read by the POSSessionModule stand-in (stubs/POSSessionModule.vb).
CREATE TABLE IF NOT EXISTS SessionEnddayDetail (
    SessionID INT NOT NULL,
    ComputerID INT NOT NULL,
    SessionDate DATE NOT NULL,
    OpenSessionDateTime DATETIME NOT NULL,
    CloseSessionDateTime DATETIME NULL,
    CloseStaffID INT NULL,
    PRIMARY KEY (SessionID, ComputerID),
    KEY IX_SessionEnddayDetail_Date (ComputerID, SessionDate)
);
