-- Settings database of sql_copy (<exe name>.mdb beside the exe). Every column matches a control
-- of the same name in its settings window. Names compare without case, as in Access.
CREATE TABLE einstellungen (
  version INTEGER,
  send_mail BIT,
  SMTP_Server TEXT,
  SMTP_Server_Port INTEGER,
  SMTP_SSL BIT,
  mail_user TEXT,
  mail_pwd TEXT,
  SMTP_from TEXT,
  SMTP_to TEXT,
  SMTP_cc TEXT,
  Connection_Timeout INTEGER,
  Batchmodus BIT
);
INSERT INTO einstellungen VALUES (2, 0, NULL, 25, 0, NULL, NULL, NULL, NULL, NULL, 1200, 0);

CREATE TABLE copy (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  active BIT,
  source_Server TEXT,
  source_Instance TEXT,
  source_Database TEXT,
  source_WindowsAuthentication BIT,
  source_SQL_User TEXT,
  source_SQL_pwd TEXT,
  source_Port INTEGER,
  source_Backup_Folder TEXT,
  source_Backup_Filename TEXT,
  destination_Server TEXT,
  destination_Instance TEXT,
  destination_Database TEXT,
  destination_WindowsAuthentication BIT,
  destination_SQL_User TEXT,
  destination_SQL_pwd TEXT,
  destination_Port INTEGER,
  destination_Restore_Filename TEXT,
  destination_User_restore BIT,
  file_copy BIT,
  file_source TEXT,
  file_destination TEXT,
  file_copy_delete_after_backup BIT
);

CREATE TABLE SQL_User (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  active BIT,
  Server TEXT COLLATE NOCASE,
  Instance TEXT COLLATE NOCASE,
  SQL_User TEXT COLLATE NOCASE,
  SQL_pwd TEXT
);
