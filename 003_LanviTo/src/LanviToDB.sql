-- Customer price database (Customers, CustomerItems, Pools) for the ADODB stand-in, which runs it on SQLite.
-- Create the file named by Data Source in the connection string (frmMain txtBaseURL), e.g.
--   sqlite3 /LorveTorPagepackDatabase/PagePack2Books.mdb < LanviToDB.sql
-- Dates are kept as yyyy-mm-dd text, so Jet's #m/d/yyyy# literals compare with them.

CREATE TABLE Customers (
  CustomerName TEXT NOT NULL,
  Active TEXT,
  ShipToBilling TEXT,
  OneInvoicePerMachine TEXT,
  Frequency TEXT,
  PONum TEXT,
  Class TEXT,
  CustomerCustomField1 TEXT,
  CustomerCustomField2 TEXT,
  CustomerCustomField3 TEXT
);
CREATE INDEX CustomersName ON Customers (CustomerName);

CREATE TABLE CustomerItems (
  SerialNo TEXT NOT NULL,
  CustomerName TEXT,
  DeviceNo TEXT,
  LocID TEXT,
  Location TEXT,
  Active TEXT,
  StartMo TEXT,
  Frequency TEXT,
  ShipToID TEXT,
  ClassLineUsage TEXT,
  PONum TEXT,
  PoolName TEXT,
  CustExtLink TEXT,
  CustExternalName TEXT,
  DateEffective TEXT,
  DateEnd TEXT,
  BaseAmt DOUBLE,
  LeaseAmt DOUBLE,
  MonoOverPrice DOUBLE,
  ColorOverPrice DOUBLE,
  Color1OverPrice DOUBLE,
  Color2OverPrice DOUBLE,
  Color3OverPrice DOUBLE,
  MonoInclQty INTEGER,
  ColorInclQty INTEGER,
  Color1InclQty INTEGER,
  Color2InclQty INTEGER,
  Color3InclQty INTEGER,
  MonoLastBilledReading INTEGER,
  ColorLastBilledReading INTEGER,
  Color1LastBilledReading INTEGER,
  Color2LastBilledReading INTEGER,
  Color3LastBilledReading INTEGER,
  CustomField1 TEXT,
  CustomField2 TEXT,
  CustomField3 TEXT
);
CREATE INDEX CustomerItemsSerialNo ON CustomerItems (SerialNo);

-- Pooling.vb reads the five included quantities and the five over prices by position, each
-- group in this order starting at MonoInclQty and MonoOverPrice.
CREATE TABLE Pools (
  PoolId INTEGER PRIMARY KEY AUTOINCREMENT,
  PoolName TEXT NOT NULL UNIQUE,
  CustomerName TEXT,
  Active TEXT,
  "1ForAll" TEXT,
  MonoInclQty INTEGER,
  ColorInclQty INTEGER,
  Color1InclQty INTEGER,
  Color2InclQty INTEGER,
  Color3InclQty INTEGER,
  MonoOverPrice DOUBLE,
  ColorOverPrice DOUBLE,
  Color1OverPrice DOUBLE,
  Color2OverPrice DOUBLE,
  Color3OverPrice DOUBLE
);
