-- NortaVio database: the tables and stored procedures DbHelper uses (SQL Server, T-SQL).
-- Run once in an empty database. The default result type group '*' must exist:
-- DbHelper adds every new result type to it.

CREATE TABLE DeviceTypes (
    DeviceTypeId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DeviceTypeIdentifier nvarchar(50) NOT NULL,
    DeviceTypeDescription nvarchar(100) NULL,
    IsDefault bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE Devices (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    Identification nvarchar(100) NOT NULL UNIQUE,
    Type int NOT NULL REFERENCES DeviceTypes (DeviceTypeId),
    SerialNo nvarchar(100) NULL,
    DataUploadAllowed bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE LocationDevices (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    LocationId int NOT NULL,
    DeviceId int NOT NULL REFERENCES Devices (Id),
    ValidTo datetime2 NULL
)
GO

CREATE TABLE Idents (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(50) NOT NULL UNIQUE,
    Description nvarchar(100) NULL
)
GO

CREATE TABLE Units (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(50) NOT NULL UNIQUE,
    Description nvarchar(100) NULL
)
GO

CREATE TABLE ResultTypes (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    IdentId int NOT NULL REFERENCES Idents (Id),
    UnitId int NOT NULL REFERENCES Units (Id),
    ResultViewOperationId int NOT NULL DEFAULT 0
)
GO

CREATE TABLE IdentGroups (
    IdentGroupId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(50) NOT NULL UNIQUE
)
GO

CREATE TABLE IdentGroupMembers (
    IdentGroupId int NOT NULL REFERENCES IdentGroups (IdentGroupId),
    ResultTypeId int NOT NULL REFERENCES ResultTypes (Id),
    PRIMARY KEY (IdentGroupId, ResultTypeId)
)
GO

CREATE TABLE PointResults (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    LocationId int NOT NULL,
    ResultTypeId int NOT NULL REFERENCES ResultTypes (Id),
    Tint real NOT NULL
)
GO

-- Recorder values: Id is the point result, Timestamp is UTC.
CREATE TABLE Results (
    Id int NOT NULL REFERENCES PointResults (Id),
    Timestamp datetime2 NOT NULL,
    Value float NULL,
    Status int NOT NULL,
    PRIMARY KEY (Id, Timestamp)
)
GO

CREATE TABLE ResultsImport (
    Id int NOT NULL,
    Timestamp datetime2 NOT NULL,
    Value float NULL,
    Status int NOT NULL
)
GO

CREATE TABLE LastResults (
    Id int NOT NULL PRIMARY KEY REFERENCES PointResults (Id),
    Timestamp datetime NOT NULL,
    Value float NULL,
    Status int NOT NULL
)
GO

-- Alarm rows: one row for an alarm's start and one for its end (Status 0 off, 1 on,
-- 2 power fail, 3 power on), Timestamp is UTC, Duration in seconds on end rows.
CREATE TABLE Alarms (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DeviceId int NOT NULL REFERENCES Devices (Id),
    LocationId int NOT NULL,
    ResultTypeId int NOT NULL REFERENCES ResultTypes (Id),
    Timestamp datetime2 NOT NULL,
    Value real NOT NULL,
    ConditionValue real NOT NULL,
    TFunction tinyint NOT NULL,
    Num tinyint NOT NULL,
    Status smallint NOT NULL,
    Condition tinyint NOT NULL,
    Duration int NULL,
    IsPlanned bit NULL,
    UNIQUE (DeviceId, LocationId, ResultTypeId, Timestamp, Num, Status)
)
GO

CREATE TABLE AlarmsImport (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DeviceId int NOT NULL,
    LocationId int NOT NULL,
    ResultTypeId int NOT NULL,
    Timestamp datetime2 NOT NULL,
    Value real NOT NULL,
    ConditionValue real NOT NULL,
    TFunction tinyint NOT NULL,
    Num tinyint NOT NULL,
    Status smallint NOT NULL,
    Condition tinyint NOT NULL,
    Duration int NULL,
    IsPlanned bit NULL
)
GO

CREATE TABLE LastAlarms (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DeviceId int NOT NULL REFERENCES Devices (Id),
    LocationId int NOT NULL,
    ResultTypeId int NOT NULL REFERENCES ResultTypes (Id),
    Timestamp datetime2 NOT NULL,
    Value float NOT NULL,
    ConditionValue float NOT NULL,
    TFunction tinyint NOT NULL,
    Num tinyint NOT NULL,
    Status smallint NOT NULL,
    Condition tinyint NOT NULL,
    Duration int NULL
)
GO

INSERT INTO IdentGroups (Name) VALUES ('*')
GO

CREATE PROCEDURE TruncateResultsImport
AS
    TRUNCATE TABLE ResultsImport
GO

CREATE PROCEDURE TruncateAlarmsImport
AS
    TRUNCATE TABLE AlarmsImport
GO

-- Merges ResultsImport into Results; returns one row per action taken (MergeAction, ActionCount).
CREATE PROCEDURE MergeResults
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @Actions TABLE (MergeAction nvarchar(10));

    MERGE Results AS T
    USING ResultsImport AS S
    ON T.Id = S.Id AND T.Timestamp = S.Timestamp
    WHEN MATCHED THEN
        UPDATE SET Value = S.Value, Status = S.Status
    WHEN NOT MATCHED THEN
        INSERT (Id, Timestamp, Value, Status) VALUES (S.Id, S.Timestamp, S.Value, S.Status)
    OUTPUT $action INTO @Actions;

    SELECT MergeAction, COUNT(*) AS ActionCount FROM @Actions GROUP BY MergeAction;
END
GO

-- Merges AlarmsImport into Alarms; returns one row per action taken (MergeAction, ActionCount).
CREATE PROCEDURE MergeAlarms
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @Actions TABLE (MergeAction nvarchar(10));

    MERGE Alarms AS T
    USING AlarmsImport AS S
    ON T.DeviceId = S.DeviceId AND T.LocationId = S.LocationId AND T.ResultTypeId = S.ResultTypeId
       AND T.Timestamp = S.Timestamp AND T.Num = S.Num AND T.Status = S.Status
    WHEN MATCHED THEN
        UPDATE SET Value = S.Value, ConditionValue = S.ConditionValue, TFunction = S.TFunction,
                   Condition = S.Condition, Duration = S.Duration, IsPlanned = S.IsPlanned
    WHEN NOT MATCHED THEN
        INSERT (DeviceId, LocationId, ResultTypeId, Timestamp, Value, ConditionValue, TFunction, Num, Status, Condition, Duration, IsPlanned)
        VALUES (S.DeviceId, S.LocationId, S.ResultTypeId, S.Timestamp, S.Value, S.ConditionValue, S.TFunction, S.Num, S.Status, S.Condition, S.Duration, S.IsPlanned)
    OUTPUT $action INTO @Actions;

    SELECT MergeAction, COUNT(*) AS ActionCount FROM @Actions GROUP BY MergeAction;
END
GO
