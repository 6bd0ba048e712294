-- Stand-in for the vendor's key database (the licence server), on this machine's MariaDB:
-- the tables that Form1 and Purchase read and write, and the user that App.config names.
-- It holds no rows: only a purchase or a test writes them. Loading it again keeps the rows.
CREATE DATABASE IF NOT EXISTS fekeys;
CREATE TABLE IF NOT EXISTS fekeys.RegistrationKeys (
    FullName VARCHAR(255),
    EmailAddress VARCHAR(255),
    PurchaseComplete BOOLEAN,
    QtyOrdered INT,
    QtyUsed INT
);
CREATE TABLE IF NOT EXISTS fekeys.KeysUsed (
    EmailAddress VARCHAR(255),
    Keyfield VARCHAR(255)
);
CREATE USER IF NOT EXISTS 'fekeys'@'localhost' IDENTIFIED BY 'fekeys';
GRANT SELECT, INSERT, UPDATE ON fekeys.* TO 'fekeys'@'localhost';
