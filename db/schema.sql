CREATE TABLE IF NOT EXISTS ProductLevel (
    ProductLevelID INT NOT NULL PRIMARY KEY,
    ProductLevelCode VARCHAR(20) NOT NULL,
    ProductLevelName VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS ComputerName (
    ComputerID INT NOT NULL PRIMARY KEY,
    ProductLevelID INT NOT NULL,
    ComputerName VARCHAR(50) NOT NULL
);

CREATE TABLE IF NOT EXISTS ValueDesignComputerConfig (
    ComputerID INT NOT NULL PRIMARY KEY,
    ValueDesign_TerminalID VARCHAR(20) NOT NULL,
    UpdateStaffID INT NOT NULL,
    UpdateDate DATETIME NOT NULL
);
