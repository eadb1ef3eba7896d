-- Schema of Robocopy_Logs.mdb at Version 5, with its one settings row.
CREATE TABLE einstellungen (
    Version INT,
    send_mail bit,
    SMTP_Server TEXT,
    SMTP_Server_Port INT,
    SMTP_SSL bit,
    SMTP_from TEXT,
    SMTP_to TEXT,
    SMTP_cc TEXT,
    mail_user TEXT,
    mail_pwd TEXT,
    max_attachment_size INT,
    max_mail_size INT,
    attachment bit
);

CREATE TABLE Logs (
    ID INT,
    Server TEXT,
    Log_Datei TEXT,
    max_stunden INT,
    active bit
);

INSERT INTO einstellungen (Version, send_mail, SMTP_Server_Port, SMTP_SSL, max_attachment_size, max_mail_size, attachment)
VALUES (5, 0, 25, 0, 2000, 4000, 1);
