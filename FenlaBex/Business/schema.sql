-- The program's database, as far as the reports read it. Dates are ISO text (yyyy-mm-dd).
CREATE TABLE Selection (
    PeriodFrom TEXT NOT NULL,
    PeriodTo TEXT NOT NULL,
    AccountCode TEXT NOT NULL DEFAULT ''  -- blank for all accounts
);
CREATE TABLE Accounts (
    AccountCode TEXT PRIMARY KEY,
    Description TEXT NOT NULL,
    AccountType TEXT NOT NULL
);
CREATE TABLE TaxCodes (
    TaxCode TEXT PRIMARY KEY,
    Description TEXT NOT NULL,
    Rate REAL NOT NULL
);
-- RecordType holds the transaction type's number: 1 Bank, 2 Contra, 3 CreditCard, 4 Expense,
-- 5 Income, 6 Capital. Amounts are stored as entered.
CREATE TABLE Transactions (
    TransactionDate TEXT NOT NULL,
    AccountCode TEXT NOT NULL REFERENCES Accounts,
    TaxCode TEXT NOT NULL REFERENCES TaxCodes,
    Description TEXT NOT NULL DEFAULT '',
    RecordType INTEGER NOT NULL,
    BusinessPercent REAL NOT NULL DEFAULT 100,
    GrossAmt REAL NOT NULL DEFAULT 0,
    GrossAmtPrivate REAL NOT NULL DEFAULT 0,
    GrossAmtBusiness REAL NOT NULL DEFAULT 0,
    TaxAmtPrivate REAL NOT NULL DEFAULT 0,
    TaxAmtBusiness REAL NOT NULL DEFAULT 0,
    NetAmt REAL NOT NULL DEFAULT 0,
    NetAmtPrivate REAL NOT NULL DEFAULT 0,
    NetAmtBusiness REAL NOT NULL DEFAULT 0,
    Export BOOLEAN,
    Capital BOOLEAN
);
