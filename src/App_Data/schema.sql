CREATE TABLE Users (UserID INTEGER PRIMARY KEY, RemoteSessionAPIKey TEXT);
CREATE TABLE RemoteSessionCredentials (UserID INTEGER, HostID INTEGER, TreePath TEXT, UserName TEXT, LaunchURL TEXT, ProvideAccessReason BOOLEAN, ImageFileName TEXT);
CREATE TABLE HostAuditing (AuditDate TEXT DEFAULT CURRENT_TIMESTAMP, Activity TEXT, Notes TEXT, PasswordListID INTEGER, PasswordID INTEGER, HostID INTEGER);
