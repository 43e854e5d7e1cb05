-- Table of clsInventar: one row per computer name and program version, with the date of its last update.
CREATE TABLE IF NOT EXISTS inventar (
    fldInventarID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    fldPCName VARCHAR(255) NOT NULL,
    fldVersion VARCHAR(50) NOT NULL,
    fldDatumAktualisierung DATETIME NULL
);
