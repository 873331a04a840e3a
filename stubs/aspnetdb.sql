-- Stand-in for the site's SQL Server membership database: the tables of Mono's SQLite
-- membership provider and of stubs/SqliteProfileProvider.vb, and one member.
CREATE TABLE Users (pId GUID PRIMARY KEY, Username TEXT, ApplicationName TEXT, Email TEXT, Comment TEXT, Password TEXT, PasswordQuestion TEXT, PasswordAnswer TEXT, IsApproved BOOL, LastActivityDate DATETIME, LastLoginDate DATETIME, LastPasswordChangedDate DATETIME, CreationDate DATETIME, IsLockedOut BOOL, LastLockedOutDate DATETIME, FailedPasswordAttemptCount INTEGER, FailedPasswordAttemptWindowStart DATETIME, FailedPasswordAnswerAttemptCount INTEGER, FailedPasswordAnswerAttemptWindowStart DATETIME);
CREATE TABLE ProfileData (Username TEXT, Name TEXT, Value TEXT, PRIMARY KEY (Username, Name));
.parameter set @email member@example.com
.parameter set @password 31rhqUcHssTfgpeAL6ySCquSkzU=
INSERT INTO Users VALUES (randomblob(16), @email, '/', @email, NULL, @password, NULL, NULL, 1, datetime('now'), NULL, datetime('now'), datetime('now'), 0, datetime('now'), 0, datetime('now'), 0, datetime('now'));
