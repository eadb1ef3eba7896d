''' <summary>
''' Works the settings dialog as a user would: opening it, toggling mailing, typing into number
''' fields, saving, and sending a test mail to a local SMTP sink. open_settings opens the dialog on
''' the current test's database and selects its second tab. fill_mail_fields fills in a complete
''' mail setup that points at the sink. Stored values are read back from the einstellungen table
''' with sql.
''' </summary>
Public Class SettingsTests

    Private ReadOnly db As String = new_database()
    Private ReadOnly sink As New SmtpSink

    Private Function open_settings() As einstellungen
        use_database(db)
        Call New Class_einstellungen().einstellungen_öffnen()
        Dim dialog As einstellungen = allgemein.f_einstellungen
        dialog.TabControl1.SelectedIndex = 1
        Return dialog
    End Function

    Private Sub fill_mail_fields(dialog As einstellungen)
        dialog.send_mail.Checked = True
        dialog.SMTP_Server.Text = "127.0.0.1"
        dialog.SMTP_Server_Port.Text = sink.Port.ToString()
        dialog.SMTP_from.Text = "backup@example.org"
        dialog.SMTP_to.Text = "admin@example.org"
        dialog.SMTP_cc.Text = "cc@example.org"
    End Sub

    <Fact>
    Public Sub Dialog_opens_with_the_settings_and_the_log_entries()
        add_entry(db, 1, "srv1", "/logs/one.log")
        add_entry(db, 2, "srv2", "/logs/two.log")
        ' Opening the dialog must stop a pending close of the program.
        allgemein.MainForm.Timer_Abbruch.Enabled = True

        Dim dialog As einstellungen = open_settings()

        Assert.False(allgemein.MainForm.Timer_Abbruch.Enabled)
        Assert.True(dialog.Visible)
        ' A fresh database gives port 25, sizes 2000 and 4000, and attachment on. Mailing is off,
        ' so the server field is disabled.
        Assert.Equal({"25", "2000", "4000"}, {dialog.SMTP_Server_Port.Text, dialog.max_attachment_size.Text, dialog.max_mail_size.Text})
        Assert.True(dialog.Attachment.Checked)
        Assert.False(dialog.send_mail.Checked)
        Assert.False(dialog.SMTP_Server.Enabled)
        Assert.Equal(2, dialog.Log_datagridview.Rows.Count)
        ' The grid's Database column holds each entry's log file path.
        Assert.Equal("/logs/two.log", dialog.Log_datagridview.Rows(1).Cells("Database").Value)
    End Sub

    <Fact>
    Public Sub Mail_fields_follow_send_mail_and_number_fields_take_digits_only()
        Dim dialog As einstellungen = open_settings()

        dialog.send_mail.Focus()
        dialog.send_mail.Checked = True
        Assert.True(dialog.SMTP_Server.Enabled And dialog.SMTP_to.Enabled And dialog.mail_pwd.Enabled)
        dialog.send_mail.Checked = False
        Assert.False(dialog.SMTP_Server.Enabled Or dialog.SMTP_to.Enabled Or dialog.mail_pwd.Enabled)

        ' Each number field's private KeyPress handler is called by reflection. A letter must be
        ' marked Handled, so it is dropped, and a digit must pass.
        For Each handler As String In {"SMTP_Server_Port_KeyPress", "max_attachment_size_KeyPress", "max_mail_size_KeyPress"}
            Dim method As Reflection.MethodInfo = GetType(einstellungen).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim letter As New KeyPressEventArgs("a"c), digit As New KeyPressEventArgs("7"c)
            method.Invoke(dialog, {dialog, letter})
            method.Invoke(dialog, {dialog, digit})
            Assert.True(letter.Handled, handler)
            Assert.False(digit.Handled, handler)
        Next
    End Sub

    <Fact>
    Public Sub Saved_settings_are_stored_and_shown_again()
        Dim dialog As einstellungen = open_settings()
        fill_mail_fields(dialog)
        dialog.SMTP_SSL.Checked = True
        dialog.max_attachment_size.Text = "100"

        dialog.save_btn.PerformClick()

        Assert.Equal("Einstellungen wurden gespeichert.", dialog.status.Text)
        Dim stored As DataRow = sql(db, "select * from einstellungen").Rows(0)
        ' Check boxes come back as Booleans and number fields as Integers, and Version is written
        ' as 5 on save.
        Assert.Equal({True, True, True}, {stored("send_mail"), stored("SMTP_SSL"), stored("attachment")})
        Assert.Equal({"127.0.0.1", "admin@example.org", "cc@example.org"}, {stored("SMTP_Server"), stored("SMTP_to"), stored("SMTP_cc")})
        Assert.Equal({sink.Port, 100, 5}, {stored("SMTP_Server_Port"), stored("max_attachment_size"), stored("Version")})

        ' Reopening reads the stored row again, and send_mail being on enables the server field.
        dialog = open_settings()
        Assert.Equal("backup@example.org", dialog.SMTP_from.Text)
        Assert.True(dialog.SMTP_Server.Enabled)
    End Sub

    <Fact>
    Public Sub Save_refuses_each_missing_or_invalid_value()
        Dim dialog As einstellungen = open_settings()
        ' Sets one field to a bad value, saves, checks the status message and then restores the
        ' field, so the next case meets only its own fault.
        Dim refused = Sub(field As TextBox, value As String, message As String)
                          Dim before As String = field.Text
                          field.Text = value
                          dialog.save_btn.PerformClick()
                          Assert.Equal(message, dialog.status.Text)
                          field.Text = before
                      End Sub

        ' Size fields are checked even with mailing off, and a value larger than an Integer holds
        ' counts as invalid.
        refused(dialog.max_attachment_size, "99999999999", "Die Attachmentgröße ist ungültig.")
        refused(dialog.max_mail_size, "99999999999", "Die Mailgröße ist ungültig.")
        ' The mail fields are checked only once send_mail is on, so they are filled first.
        fill_mail_fields(dialog)
        refused(dialog.SMTP_Server, "", "Es wurde kein SMTP-Server eingegeben.")
        refused(dialog.SMTP_Server_Port, "99999999999", "Das Port ist ungültig.")
        refused(dialog.SMTP_from, "", "Es wurde kein Absender (SMTP from) eingegeben.")
        refused(dialog.SMTP_to, "", "Es wurde kein Empfänger (SMTP to) eingegeben.")
        ' None of the refused saves may have stored mailing as on.
        Assert.Equal(0, sql(db, "select count(*) from einstellungen where send_mail = 1").Rows(0)(0))

        ' With mailing off, an empty server is accepted.
        dialog.send_mail.Checked = False
        dialog.SMTP_Server.Text = ""
        dialog.save_btn.PerformClick()
        Assert.Equal("Einstellungen wurden gespeichert.", dialog.status.Text)
    End Sub

    <Fact>
    Public Sub Test_mail_goes_out_with_the_values_in_the_fields()
        Dim dialog As einstellungen = open_settings()
        fill_mail_fields(dialog)

        ' Nothing has been saved yet, so the test mail must use the values in the fields.
        dialog.Mail_test_btn.PerformClick()

        Assert.Equal("Testmail wurde versendet.", dialog.status.Text)
        Dim mail As String = sink.next_mail()
        Assert.Contains("Subject: Backup Logs: Test", mail)
        Assert.Contains("To: admin@example.org", mail)
        Assert.Contains("Cc: cc@example.org", mail)
    End Sub

    <Fact>
    Public Sub Test_mail_says_why_it_failed()
        Dim dialog As einstellungen = open_settings()
        fill_mail_fields(dialog)
        ' With the sink closed the send fails, and the test fixes only that some other message is
        ' shown.
        sink.Dispose()

        dialog.Mail_test_btn.PerformClick()
        Assert.NotEqual("", dialog.status.Text)
        Assert.NotEqual("Testmail wurde versendet.", dialog.status.Text)

        ' This sender yields exactly "Ungültiger Empfänger", even with the sink closed.
        dialog.SMTP_from.Text = "status@firma.example"
        dialog.Mail_test_btn.PerformClick()
        Assert.Equal("Ungültiger Empfänger", dialog.status.Text)
    End Sub

End Class
