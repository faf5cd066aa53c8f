-- The schema of OutlookPA.mdb, shared by the add-in and the reminder mail service.
CREATE TABLE Reminders (ReminderId INTEGER PRIMARY KEY AUTOINCREMENT, MessageId TEXT, MessageSubject TEXT,
    ReminderSubject TEXT, ReminderDetails TEXT, ReminderStartTime DATETIME, ReminderEndTime DATETIME,
    bActive BOOLEAN, bALLDayEvent BOOLEAN, CreatedOn DATETIME, ModifiedOn DATETIME, EntryID TEXT,
    ReminderSent BOOLEAN, ReminderSentOn DATETIME);
CREATE TABLE Comments (CommentId INTEGER PRIMARY KEY AUTOINCREMENT, MessageId TEXT, MessageSubject TEXT,
    Comments TEXT, SavedOn DATETIME, UpdatedOn DATETIME);
CREATE TABLE MailReceiver (ReceiverId INTEGER PRIMARY KEY AUTOINCREMENT, ReceiverName TEXT, ReceiverEmail TEXT,
    ReceivePlainText BOOLEAN, bActive BOOLEAN);
CREATE TABLE SMTPSettings (SMTPServer TEXT, SMTPUser TEXT, SMTPPassword TEXT, SMTPPort INTEGER, bActive BOOLEAN,
    EmailFromName TEXT, EmailFromAddress TEXT);
CREATE TABLE Options (bEnableReminderMails BOOLEAN, bEnableServiceLog BOOLEAN, bEnableAddInLog BOOLEAN);
