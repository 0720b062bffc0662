-- The Cottages database: the tables that daBeds (Beds.aspx.vb) and daRoomDT (RoomBed.vb) read,
-- with a few sample rows. SQL Server runs it, and so does SQLite for the stand-in.
CREATE TABLE Beds (
    BedType nvarchar(10) NOT NULL PRIMARY KEY,
    BedCode nvarchar(50) NULL,
    WeekendRate money NULL,
    WeekdayRate money NULL
);

CREATE TABLE Rooms (
    Room varchar(10) NOT NULL PRIMARY KEY,
    BedCode varchar(50) NULL,
    Jacuzzi bit NOT NULL,
    [Private Access] bit NOT NULL,
    Fireplace bit NOT NULL
);

INSERT INTO Beds (BedType, BedCode, WeekendRate, WeekdayRate) VALUES
    ('Double', 'D', 120.00, 95.50),
    ('Twin', 'T', 110.00, 85.00),
    ('King', 'K', 150.00, 125.75);

INSERT INTO Rooms (Room, BedCode, Jacuzzi, [Private Access], Fireplace) VALUES
    ('Aspen', 'K', 1, 1, 1),
    ('Birch', 'D', 0, 1, 1),
    ('Cedar', 'T', 0, 0, 0),
    ('Dogwood', NULL, 1, 0, 0);
