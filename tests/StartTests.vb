Public Class StartTests

    ''' <summary>
    ''' Job 1 as a user runs it: the built program started from a copy of its folder counts down,
    ''' checks the one active entry, mails the report and closes itself.
    ''' </summary>
    <Fact>
    Public Sub Program_checks_the_active_entry_mails_the_report_and_closes_itself()
        Dim folder As String = temp_folder()
        For Each file_name As String In Directory.GetFiles(AppFolder)
            File.Copy(file_name, Path.Combine(folder, Path.GetFileName(file_name)))
        Next
        Dim db As String = new_database(folder)
        Dim log_file As String = robocopy_log(folder, "en", Now.AddMinutes(-3), Now, {10, 3, 7, 0, 0, 1}, {"1.5 m", "470", "1.0 m", 0, 0, "12 k"}, 2, 1)
        add_entry(db, 1, "srv1", log_file)

        Using sink As New SmtpSink
            sql(db, "UPDATE einstellungen SET send_mail = 1, SMTP_Server = '127.0.0.1', SMTP_Server_Port = ?, SMTP_from = 'backup@example.org', SMTP_to = 'admin@example.org'", sink.Port)

            Dim program As New ProcessStartInfo("mono", "Robocopy_Logs.exe") With {.WorkingDirectory = folder, .UseShellExecute = False}
            Using process As Process = Process.Start(program)
                Assert.True(process.WaitForExit(60000), "the program did not close itself")
            End Using

            Dim mail As String = sink.next_mail()
            Assert.Contains("Subject: Backup Logs: OK", mail)
            Dim html As String = mail_html(mail)
            Assert.Contains("Files (copied): 3 (470)", html)
            Assert.Contains("Files (new): 2", html)
            Assert.Contains("Files (newer): 1", html)
            Assert.Contains("Files (extra): 1 (12 kB)", html)
            Assert.Contains("Files (failed): 0", html)
        End Using
    End Sub

    ''' <summary>
    ''' A database that cannot be opened is reported as such, and one without a settings row on the
    ''' main window, which then closes itself.
    ''' </summary>
    <Fact>
    Public Sub Start_reports_a_database_it_cannot_use()
        Dim db As String = new_database()
        allgemein.v_db_name = db & ".missing"
        Assert.False(Database.db_connect(1, "", ""))

        sql(db, "DELETE FROM einstellungen")
        allgemein.MainForm.Timer_Maintenance_start.Enabled = False
        allgemein.MainForm = New Form1
        allgemein.v_db_name = db
        Database.db_connect(1, "", "")
        allgemein.LoadSettings()
        Dim message As String = allgemein.MainForm.Status_fehler.Text
        allgemein.MainForm = New Form1
        allgemein.MainForm.Timer_Maintenance_start.Enabled = False
        Assert.StartsWith("Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (", message)
    End Sub

End Class
