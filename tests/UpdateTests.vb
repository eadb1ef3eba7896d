''' <summary>
''' Tests the schema update. Each test builds a database by hand, points the program at it through
''' use_database and runs update_tables with the Version stored there. It then reads the settings
''' row straight back with sql. The results are checked against the defaults the update adds and
''' against the values already stored, which it must keep.
''' </summary>
Public Class UpdateTests

    ''' <summary>
    ''' A version 1 schema with one settings row and one log entry, without the port, SSL,
    ''' attachment and mail size columns or the Logs active column.
    ''' </summary>
    Private Const version_1 As String =
        "CREATE TABLE einstellungen (Version INT, send_mail bit, SMTP_Server TEXT, SMTP_from TEXT, SMTP_to TEXT, SMTP_cc TEXT, mail_user TEXT, mail_pwd TEXT);" &
        "INSERT INTO einstellungen (Version, send_mail, SMTP_Server) VALUES (1, 0, 'mail.example.org');" &
        "CREATE TABLE Logs (ID INT, Server TEXT, Log_Datei TEXT, max_stunden INT);" &
        "INSERT INTO Logs VALUES (1, 'srv1', '/logs/one.log', 24);"

    ''' <summary>
    ''' Runs the update as LoadSettings does, with the stored Version, and returns the settings row.
    ''' </summary>
    Private Function updated(db As String) As DataRow
        use_database(db)
        ' The version comes from dt_einstellungen, which use_database has just loaded, so the
        ' update starts from the stored value.
        Robocopy_Logs.Update.update_tables(allgemein.dt_einstellungen.Rows.Item(0)("version"))
        Return sql(db, "select * from einstellungen").Rows(0)
    End Function

    <Fact>
    Public Sub Version_1_database_is_brought_up_to_version_5()
        Dim db As String = Path.Combine(temp_folder(), "Robocopy_Logs.mdb")
        sql(db, version_1)

        Dim settings As DataRow = updated(db)

        Assert.Equal(5, settings("Version"))
        Assert.Equal({25, 2000, 4000}, {settings("SMTP_Server_Port"), settings("max_attachment_size"), settings("max_mail_size")})
        Assert.Equal({False, True}, {settings("SMTP_SSL"), settings("attachment")})
        Assert.Equal("mail.example.org", settings("SMTP_Server"))
        Assert.Equal(True, sql(db, "select active from Logs").Rows(0)(0))
        Assert.True(New Class_RobocopyLogs().dt_robocopy_create())
    End Sub

    <Fact>
    Public Sub Version_3_database_gets_only_the_later_steps()
        Dim db As String = Path.Combine(temp_folder(), "Robocopy_Logs.mdb")
        ' Holds the version 3 columns with values other than the defaults (587, SSL on, entry
        ' inactive), so the assertions show that only the later steps run.
        sql(db, version_1 &
            "ALTER TABLE einstellungen ADD COLUMN SMTP_Server_Port INT; ALTER TABLE einstellungen ADD COLUMN SMTP_SSL bit; ALTER TABLE Logs ADD COLUMN active bit;" &
            "UPDATE einstellungen SET Version = 3, SMTP_Server_Port = 587, SMTP_SSL = 1; UPDATE Logs SET active = 0;")

        Dim settings As DataRow = updated(db)

        Assert.Equal(5, settings("Version"))
        Assert.Equal({587, 2000, 4000}, {settings("SMTP_Server_Port"), settings("max_attachment_size"), settings("max_mail_size")})
        Assert.Equal({True, True}, {settings("SMTP_SSL"), settings("attachment")})
        Assert.Equal(False, sql(db, "select active from Logs").Rows(0)(0))

        ' A second run on a version 5 database must change nothing.
        Dim current As DataRow = updated(db)
        Assert.Equal(settings.ItemArray, current.ItemArray)
    End Sub

End Class
