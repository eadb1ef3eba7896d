''' <summary>
''' Runs a check and a mail against a local SMTP sink and inspects the raw message it received. The
''' constructor points the settings at the sink and turns mailing on, so each test only adds entries
''' and limits. mail_after_check chooses the database, builds the entries, reads the logs and sends,
''' in that order.
''' </summary>
Public Class MailTests

    Private ReadOnly folder As String = temp_folder()
    Private ReadOnly db As String = new_database(folder)
    Private ReadOnly sink As New SmtpSink

    Public Sub New()
        ' Two To addresses separated by "; " must arrive as one To header joined by ", ".
        sql(db, "UPDATE einstellungen SET send_mail = 1, SMTP_Server = '127.0.0.1', SMTP_Server_Port = ?, SMTP_from = 'backup@example.org', SMTP_to = 'a@example.org; b@example.org', SMTP_cc = 'c@example.org'", sink.Port)
    End Sub

    Private Function good_log(Optional kilobytes As Integer = 0) As String
        Dim log_file As String = robocopy_log(folder, "en", Now.AddHours(-1), Now, {10, 3, 7, 0, 0, 0}, {"1 m", "1 k", "1 m", 0, 0, 0})
        ' Pads the log with the given number of kilobytes of x, so its size can be set against the
        ' limits.
        File.AppendAllText(log_file, New String("x"c, kilobytes * 1024))
        Return log_file
    End Function

    Private Function mail_after_check() As String
        use_database(db)
        Assert.True(New Class_RobocopyLogs().dt_robocopy_create())
        allgemein.start_log()
        Assert.True(allgemein.create_mail())
        Return sink.next_mail()
    End Function

    <Fact>
    Public Sub Report_goes_to_the_settings_recipients_with_the_log_attached()
        Dim log_file As String = good_log()
        add_entry(db, 1, "srv1", log_file)

        Dim mail As String = mail_after_check()

        Assert.Contains("Subject: Backup Logs: OK", mail)
        Assert.Contains("From: backup@example.org", mail)
        Assert.Contains("To: a@example.org, b@example.org", mail)
        Assert.Contains("Cc: c@example.org", mail)
        ' A report without errors goes out at X-Priority 5, while one with an error gets 1.
        Assert.Contains("X-Priority: 5", mail)
        Assert.Contains("name=" & Path.GetFileName(log_file), mail)
        Dim html As String = mail_html(mail)
        Assert.Contains("<h1>" & log_file, html)
        Assert.Contains("Files (copied): 3 (1 kB)", html)
        Assert.Contains("gestartet von " & System.Environment.MachineName, html)
    End Sub

    <Fact>
    Public Sub An_entry_with_an_error_makes_a_FEHLER_mail_of_high_priority()
        add_entry(db, 1, "srv1", good_log())
        add_entry(db, 2, "srv2", Path.Combine(folder, "missing.log"))

        Dim mail As String = mail_after_check()

        Assert.Contains("Subject: Backup Logs: FEHLER", mail)
        Assert.Contains("X-Priority: 1", mail)
        Assert.Contains("<h2>" & Path.Combine(folder, "missing.log") & "</h2>", mail_html(mail))
    End Sub

    ''' <summary>
    ''' Per file under max_attachment_size, all together under max_mail_size, in entry order.
    ''' </summary>
    <Fact>
    Public Sub Logs_are_attached_within_the_size_limits()
        ' Sizes are in kilobytes. first, at 15, fits. too_big, at 25, exceeds the per-file 20 and
        ' is skipped. second, at 18, brings the total past 33, still under 40. over_total, at 9,
        ' would pass 40 and is left off although it is small.
        sql(db, "UPDATE einstellungen SET max_attachment_size = 20, max_mail_size = 40")
        Dim first As String = good_log(15)
        Dim too_big As String = good_log(25)
        Dim second As String = good_log(18)
        Dim over_total As String = good_log(9)
        add_entry(db, 1, "s1", first)
        add_entry(db, 2, "s2", too_big)
        add_entry(db, 3, "s3", second)
        add_entry(db, 4, "s4", over_total)

        Dim mail As String = mail_after_check()

        Assert.Contains("name=" & Path.GetFileName(first), mail)
        Assert.DoesNotContain("name=" & Path.GetFileName(too_big), mail)
        Assert.Contains("name=" & Path.GetFileName(second), mail)
        Assert.DoesNotContain("name=" & Path.GetFileName(over_total), mail)

        ' With attachment off, no file is attached at all.
        sql(db, "UPDATE einstellungen SET attachment = 0")
        Assert.DoesNotContain("name=", mail_after_check())
    End Sub

    ''' <summary>
    ''' A refused sender and a server that does not answer both end in the status line and the
    ''' event log, and nothing is sent.
    ''' </summary>
    <Fact>
    Public Sub A_failed_send_is_shown_and_logged()
        Dim eventlog As String = Path.Combine(folder, "eventlog")
        ' Makes Mono write event log entries as files below this folder, where the test reads them
        ' back.
        System.Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & eventlog)
        add_entry(db, 1, "srv1", good_log())
        ' The sink refuses this sender, so the send fails with "Ungültiger Empfänger" and
        ' next_mail(1) finds nothing.
        sql(db, "UPDATE einstellungen SET SMTP_from = 'status@maker.example'")
        use_database(db)

        Assert.False(Helpers.send_mail("", "", "", "", "Backup Logs: OK", True, "", False, Nothing, 0))
        Assert.Equal("Fehler beim Versenden des Mails: Ungültiger Empfänger", allgemein.MainForm.Status_fehler.Text)
        Assert.Null(sink.next_mail(1))

        sql(db, "UPDATE einstellungen SET SMTP_from = 'backup@example.org', SMTP_Server_Port = ?", sink.Port)
        ' Once the sink is closed no server answers, so only the message prefix is fixed.
        sink.Dispose()
        Assert.False(Helpers.send_mail("", "", "", "", "Backup Logs: OK", True, "", False, Nothing, 0))
        Assert.StartsWith("Fehler beim Versenden des Mails: ", allgemein.MainForm.Status_fehler.Text)

        ' Both failures must be in the event log: the refusal text and the status line of the
        ' second failure.
        Dim logged As String = String.Join("", Array.ConvertAll(Directory.GetFiles(eventlog, "*", SearchOption.AllDirectories), AddressOf File.ReadAllText))
        Assert.Contains("Ungültiger Empfänger", logged)
        Assert.Contains(allgemein.MainForm.Status_fehler.Text, logged)
    End Sub

End Class
