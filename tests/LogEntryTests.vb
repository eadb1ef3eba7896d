''' <summary>
''' Drives the log entry dialog through the settings form and then reads the Logs table back with
''' sql. The dialog is opened new or for a grid row, then saved, deleted or given bad input. Each
''' test gets its own database, and message boxes are answered in advance with answer_message_box.
''' </summary>
Public Class LogEntryTests

    Private ReadOnly db As String = new_database()

    Private Function open_settings() As einstellungen
        use_database(db)
        Call New Class_einstellungen().einstellungen_öffnen()
        Return allgemein.f_einstellungen
    End Function

    Private Function edit_entry(row As Integer) As Einstellungen_Log
        ' The grid's click handler is private, so it is invoked by reflection with column 0 and
        ' the given row index, which opens that row in the edit dialog.
        Dim handler As Reflection.MethodInfo = GetType(einstellungen).GetMethod("Log_datagridview_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        handler.Invoke(allgemein.f_einstellungen, {allgemein.f_einstellungen.Log_datagridview, New DataGridViewCellEventArgs(0, row)})
        Return allgemein.f_einstellungen_Log
    End Function

    <Fact>
    Public Sub New_entry_is_stored_with_the_next_ID()
        ' With ID 7 present, the new entry must get 8, the highest ID plus 1.
        add_entry(db, 7, "old", "/logs/old.log")
        Dim settings As einstellungen = open_settings()

        settings.backup_new_btn.PerformClick()
        Dim dialog As Einstellungen_Log = allgemein.f_einstellungen_Log
        Assert.Equal("Neuer Eintrag", dialog.Text)
        ' A new entry starts with this machine as server, 24 hours and active checked.
        Assert.Equal({System.Environment.MachineName, "24"}, {dialog.Server.Text, dialog.max_stunden.Text})
        Assert.True(dialog.active.Checked)

        dialog.Log_Datei.Text = "/logs/new.log"
        dialog.save_btn.PerformClick()

        Dim stored As DataRow = sql(db, "select * from Logs where ID = 8").Rows(0)
        Assert.Equal({System.Environment.MachineName, "/logs/new.log"}, {stored("Server"), stored("Log_Datei")})
        ' Compared as a boxed Integer and Boolean, so max_stunden must come back as an Integer.
        Assert.Equal({24, True}, {stored("max_stunden"), stored("active")})
        Assert.True(dialog.IsDisposed)
        Assert.Equal(2, settings.Log_datagridview.Rows.Count)
        Assert.Equal("new.log", Path.GetFileName(CStr(settings.Log_datagridview.SelectedRows(0).Cells("Database").Value)))
    End Sub

    <Fact>
    Public Sub Edited_entry_is_stored()
        add_entry(db, 1, "srv1", "/logs/one.log")
        add_entry(db, 2, "srv2", "/logs/two.log", 12)
        open_settings()

        ' Row index 1 is the second entry, srv2, whose 12 hours show as text.
        Dim dialog As Einstellungen_Log = edit_entry(1)
        Assert.Equal("Eintrag bearbeiten", dialog.Text)
        Assert.Equal({"srv2", "/logs/two.log", "12"}, {dialog.Server.Text, dialog.Log_Datei.Text, dialog.max_stunden.Text})

        dialog.max_stunden.Text = "48"
        dialog.active.Checked = False
        dialog.save_btn.PerformClick()

        Dim stored As DataRow = sql(db, "select * from Logs where ID = 2").Rows(0)
        Assert.Equal({48, False}, {stored("max_stunden"), stored("active")})
        ' The other entry must stay untouched by the update.
        Assert.Equal("/logs/one.log", sql(db, "select Log_Datei from Logs where ID = 1").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Entry_is_deleted_after_asking()
        add_entry(db, 1, "srv1", "/logs/one.log")
        add_entry(db, 2, "srv2", "/logs/two.log")
        Dim settings As einstellungen = open_settings()

        ' Answering No leaves both rows. The later Yes then removes the first grid row, srv1.
        answer_message_box(DialogResult.No)
        edit_entry(0).delete_btn.PerformClick()
        Assert.Equal(2, sql(db, "select count(*) from Logs").Rows(0)(0))

        answer_message_box(DialogResult.Yes)
        edit_entry(0).delete_btn.PerformClick()
        Assert.Equal("srv2", sql(db, "select Server from Logs").Rows.Cast(Of DataRow).Single()(0))
        Assert.Equal(1, settings.Log_datagridview.Rows.Count)
    End Sub

    <Fact>
    Public Sub Save_refuses_an_entry_without_server_or_log_file()
        open_settings().backup_new_btn.PerformClick()
        Dim dialog As Einstellungen_Log = allgemein.f_einstellungen_Log

        dialog.Server.Text = ""
        dialog.save_btn.PerformClick()
        ' The server is checked before the log file, so an empty server is reported first.
        Assert.Equal("Es wurde kein Server eingegeben.", dialog.status.Text)

        dialog.Server.Text = "srv1"
        dialog.save_btn.PerformClick()
        Assert.Equal("Es wurde keine Log-Datei eingegeben.", dialog.status.Text)
        Assert.Equal(0, sql(db, "select count(*) from Logs").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub New_entry_saved_again_after_a_failed_save_is_stored_once()
        open_settings().backup_new_btn.PerformClick()
        Dim dialog As Einstellungen_Log = allgemein.f_einstellungen_Log
        dialog.Log_Datei.Text = "/logs/new.log"
        ' This is more than an Integer holds, so converting the field throws. dt_save shows the
        ' error in a message box, which is answered OK, and the save fails. Saving again with 24
        ' must store exactly one row, not one per attempt.
        dialog.max_stunden.Text = "99999999999"
        answer_message_box(DialogResult.OK)
        dialog.save_btn.PerformClick()

        dialog.max_stunden.Text = "24"
        dialog.save_btn.PerformClick()
        Assert.Equal(1, sql(db, "select count(*) from Logs").Rows(0)(0))
    End Sub

End Class
