-- The tables the upgrade complete page reads and writes. EncryptionKey1 and EncryptionKey2 hold the
-- keys until the page splits them into Secret1-Secret4 and drops them.
CREATE TABLE [SystemSettings] (
    [MaintenanceMode] bit NOT NULL,
    [EncryptionKey1] nvarchar(256) NULL,
    [EncryptionKey2] nvarchar(256) NULL,
    [Secret3] nvarchar(128) NULL,
    [Secret4] nvarchar(128) NULL
);

CREATE TABLE [Auditing] (
    [AuditID] integer PRIMARY KEY,
    [DateTime] datetime NOT NULL,
    [Activity] nvarchar(256) NOT NULL,
    [Description] nvarchar(4000) NULL,
    [PasswordListID] int NOT NULL,
    [PasswordID] int NOT NULL
);
