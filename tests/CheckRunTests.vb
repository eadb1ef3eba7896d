''' <summary>
''' Runs the log check end to end. Robocopy logs are written into a temporary folder, entries are
''' stored in a fresh database, and the results are read from allgemein.dt_robocopy. Each test
''' builds its logs and adds one entry per log. It then checks parsed times, durations, counts and
''' byte texts, or each fault's error flag and message. A last pair covers an empty entry list and
''' Button1's cancel and restart.
''' </summary>
Public Class CheckRunTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own folder and database.
    ''' </summary>
    Private ReadOnly folder As String = temp_folder()
    Private ReadOnly db As String = new_database(folder)

    Private Function run_check() As DataTable
        ' The database must be chosen before the entry table is built, and that table must exist
        ' before start_log reads the logs.
        use_database(db)
        Assert.True(New Class_RobocopyLogs().dt_robocopy_create())
        allgemein.start_log()
        Return allgemein.dt_robocopy
    End Function

    Private Function entry(result As DataTable, log_file As String) As DataRow
        ' Takes the first row whose Log_Datei equals the path; if there is no such row, the index
        ' throws and the test fails.
        Return result.Select("Log_Datei = '" & log_file & "'")(0)
    End Function

    <Fact>
    Public Sub Check_run_reads_English_and_German_logs()
        ' Trimmed to whole seconds because the log text carries the time only to the second, so
        ' the parsed start can equal it.
        Dim xstart As New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
        xstart = xstart.AddHours(-2)
        ' Ends 3 minutes later, giving "3 Min 0 Sek", so zero seconds are still written. The
        ' trailing 2 and 1 come back as file_new and file_newer. "470" has no unit and stays as it
        ' is, while "12 k" becomes "12 kB".
        Dim english As String = robocopy_log(folder, "en", xstart, xstart.AddMinutes(3), {10, 3, 7, 0, 0, 1}, {"1.5 m", "470", "1.0 m", 0, 0, "12 k"}, 2, 1)
        ' Ends 1 day, 2 hours and 5 seconds later, and the zero minutes are left out of "1 Tag 2
        ' Std 5 Sek". A byte value of 0 reads back as "0 kB".
        Dim german As String = robocopy_log(folder, "de", xstart, xstart.AddDays(1).AddHours(2).AddSeconds(5), {20, 5, 15, 0, 0, 2}, {"3.1 g", "1.5 m", "3.0 g", 0, 0, 0}, 4, 1)
        add_entry(db, 1, "srv_en", english)
        add_entry(db, 2, "srv_de", german)

        Dim result As DataTable = run_check()

        Dim en As DataRow = entry(result, english)
        Assert.False(en("error"))
        Assert.Equal(xstart, en("start"))
        Assert.Equal(xstart.AddMinutes(3), en("ende"))
        Assert.Equal("3 Min 0 Sek", en("dauer"))
        ' The counts are compared as Double, so the columns must hold Doubles for boxed Equals to
        ' match.
        Assert.Equal({3.0, 2.0, 1.0, 1.0, 0.0}, {en("file_copied"), en("file_new"), en("file_newer"), en("file_extra"), en("file_failed")})
        Assert.Equal("470", en("file_copied_bytes"))
        Assert.Equal("12 kB", en("file_extra_bytes"))

        Dim de As DataRow = entry(result, german)
        Assert.False(de("error"))
        Assert.Equal(xstart, de("start"))
        Assert.Equal("1 Tag 2 Std 5 Sek", de("dauer"))
        Assert.Equal({5.0, 4.0, 1.0, 2.0, 0.0}, {de("file_copied"), de("file_new"), de("file_newer"), de("file_extra"), de("file_failed")})
        Assert.Equal("1.5 MB", de("file_copied_bytes"))
        Assert.Equal("0 kB", de("file_extra_bytes"))
    End Sub

    <Fact>
    Public Sub Each_fault_of_an_entry_is_flagged_with_its_message()
        Dim xstart As Date = Now.AddHours(-1)
        Dim files() As Object = {10, 3, 7, 0, 0, 0}
        Dim bytes() As Object = {"1 m", "1 k", "1 m", 0, 0, 0}
        Dim missing As String = Path.Combine(folder, "missing.log")
        Dim no_server As String = robocopy_log(folder, "en", xstart, Now, files, bytes)
        Dim no_start As String = robocopy_log(folder, "en", xstart, Now, files, bytes, lines:="end;dirs;files")
        Dim no_end As String = robocopy_log(folder, "de", xstart, Now, files, bytes, lines:="start;dirs;files")
        Dim no_dirs As String = robocopy_log(folder, "en", xstart, Now, files, bytes, lines:="start;end;files")
        Dim no_files As String = robocopy_log(folder, "de", xstart, Now, files, bytes, lines:="start;end;dirs")
        Dim bad_start As String = robocopy_log(folder, "en", xstart, Now, files, bytes)
        ' Replaces the weekday and month names so the start line is still found but cannot be
        ' parsed. The message then quotes that text, leading space included.
        File.WriteAllText(bad_start, File.ReadAllText(bad_start).Replace(xstart.ToString("ddd MMM", New Globalization.CultureInfo("en-US")), "Xyz Abc"))
        Dim one_failed As String = robocopy_log(folder, "en", xstart, Now, {10, 3, 6, 0, 1, 0}, bytes)
        Dim two_failed As String = robocopy_log(folder, "de", xstart, Now, {10, 3, 5, 0, 2, 0}, bytes)
        ' Its start lies 30 hours back against a limit of 24 while its end is now, so the age is
        ' judged from the start.
        Dim outdated As String = robocopy_log(folder, "en", Now.AddHours(-30), Now, {10, 3, 7, 0, 2, 0}, bytes)
        add_entry(db, 1, DBNull.Value, no_server)
        add_entry(db, 2, "s2", missing)
        add_entry(db, 3, "s3", no_start)
        add_entry(db, 4, "s4", no_end)
        add_entry(db, 5, "s5", no_dirs)
        add_entry(db, 6, "s6", no_files)
        add_entry(db, 7, "s7", bad_start)
        add_entry(db, 8, "s8", one_failed)
        add_entry(db, 9, "s9", two_failed)
        add_entry(db, 10, "t", outdated, 24)

        Dim result As DataTable = run_check()

        For Each row As DataRow In result.Rows
            Assert.True(row("error"), CStr(row("log_datei")))
        Next
        Assert.Equal("Kein Server definiert (Eintrag 1)", entry(result, no_server)("message"))
        ' Note the two spaces before "(Eintrag 2)". The failed-file and age messages carry no
        ' entry number at all.
        Assert.Equal("Log-Datei (" & missing & ") nicht vorhanden  (Eintrag 2)", entry(result, missing)("message"))
        Assert.Equal("Start-Sequenz nicht gefunden (Eintrag 3)", entry(result, no_start)("message"))
        Assert.Equal("Ende-Sequenz nicht gefunden (Eintrag 4)", entry(result, no_end)("message"))
        Assert.Equal("Dirs-Sequenz nicht gefunden (Eintrag 5)", entry(result, no_dirs)("message"))
        Assert.Equal("Files-Sequenz nicht gefunden (Eintrag 6)", entry(result, no_files)("message"))
        Assert.Equal("Start-Sequenz ( Xyz Abc " & xstart.ToString("dd HH:mm:ss yyyy") & ") konnte nicht interpretiert werden (Eintrag 7)", entry(result, bad_start)("message"))
        Assert.Equal("1 Datei wurde nicht gesichert", entry(result, one_failed)("message"))
        Assert.Equal("2 Dateien wurden nicht gesichert", entry(result, two_failed)("message"))
        Assert.Equal("Log-Datei ist nicht aktuell", entry(result, outdated)("message"))
    End Sub

    <Fact>
    Public Sub Entries_are_required_to_start()
        use_database(db)

        ' This test adds no entries, so nothing starts and the reason goes to Status_fehler.
        Assert.False(New Class_RobocopyLogs().dt_robocopy_create())
        Assert.Equal("In den Einstellungen sind keine (aktiven) Einträge definiert.", allgemein.MainForm.Status_fehler.Text)
    End Sub

    ''' <summary>
    ''' Button1 cancels the countdown and starts it again; without a database it stays disabled
    ''' and the program closes itself.
    ''' </summary>
    <Fact>
    Public Sub Button1_cancels_and_restarts_the_countdown()
        use_database(db)
        Dim main As Form1 = allgemein.MainForm
        main.Show()
        main.Timer_Maintenance_start.Enabled = True

        main.Button1.PerformClick()
        Assert.False(main.Timer_Maintenance_start.Enabled)
        Assert.Equal("Logs Einlesen", main.Button1.Text)
        Assert.Equal("Einlesen wurde abgebrochen", main.Status.Text)
        Assert.True(main.einstellungen_btn.Enabled)

        main.Button1.PerformClick()
        Assert.True(main.Timer_Maintenance_start.Enabled)
        Assert.Equal("Abbrechen", main.Button1.Text)
        Assert.False(main.einstellungen_btn.Enabled)

        ' With no database name, the next click disables Button1 and arms Timer_Abbruch to close
        ' the program.
        allgemein.v_db_name = ""
        main.Button1.PerformClick()
        Assert.False(main.Button1.Enabled)
        Assert.True(main.Timer_Abbruch.Enabled)
        ' Disarms the timer and re-enables the button, because allgemein.MainForm is shared with
        ' later tests and would otherwise close.
        main.Timer_Abbruch.Enabled = False
        main.Button1.Enabled = True
    End Sub

End Class
