''' <summary>
''' Opens the settings window and the editor for single Logs entries, filling both from database
''' tables. einstellungen_öffnen loads the einstellungen table, recreates f_einstellungen and fills
''' it through Class_h_Form.dt_load. It then enables the mail fields, binds the Logs grid, and shows
''' the window only if every step succeeds. backup_bearbeiten opens the editor for one Logs row, or
''' a blank one for id 0, positioned relative to f_einstellungen, so the settings window must
''' already exist. Database errors are detected by clearing Class_h.error_description before each
''' query and checking it afterwards. The status helpers write coloured text to a control named
''' status and can arm timers.
''' </summary>
Public Class Class_einstellungen

    ''' <summary>
    ''' Any editor that is already open is closed first, ignoring failures such as there being none,
    ''' so each call works on a fresh instance.
    ''' </summary>
    Public Sub backup_bearbeiten(xid As Long, xzeile As Integer)
        Dim toolx As New ToolTip

        Try
            f_einstellungen_Log.Close()
        Catch ex As Exception

        End Try

        f_einstellungen_Log = New Einstellungen_Log
        With f_einstellungen_Log
            ' The editor is placed 80 pixels below and 10 pixels right of the settings window's
            ' top-left corner, which requires f_einstellungen to be set.
            .Top = f_einstellungen.Top + 80
            .Left = f_einstellungen.Left + 10
            toolx.SetToolTip(.save_btn, "Speichern")
            toolx.SetToolTip(.delete_btn, "Eintrag löschen")

            toolx.SetToolTip(.Log_Datei, "Log-Datei (robocopy)")
            toolx.SetToolTip(.Log_datei_btn, "Log-Datei (robocopy)")
            toolx.SetToolTip(.max_stunden, "max. Stunden (Erstellungszeitpunkt der Log-Datei)")

            ' An id of 0 means a new entry: it defaults to this computer as server, hides delete,
            ' checks active and sets 24 hours.
            If xid = 0 Then
                .Text = "Neuer Eintrag"
                .Server.Text = Class_h_environment.computer
                .delete_btn.Visible = False
                .active.Checked = True
                .max_stunden.Text = 24             'Set-up hier eintragen (24 = 1 tag)
            Else
                Class_h.error_description = ""
                ' The shared dt_log_einstellungen is reused here and holds just this row until
                ' Log_datagridview_view queries all logs again.
                dt_log_einstellungen = class_h_db.db_to_dt("select * from Logs where id =" & xid, False, "")

                If Class_h.error_description <> "" Then
                    MsgBox("Beim Laden des Eintrags ist ein Fehler aufgetreten (" & Class_h.error_description & ").", MsgBoxStyle.Critical, vcaption)
                    ' On error the method returns before Show, so the newly created editor stays
                    ' assigned but hidden.
                    Exit Sub
                End If

                'controls setzen
                Dim xskip As String = "Typ;"
                Dim xtext As String = ""

                ' The editor is shown only when dt_load returns True; xskip is passed as its skip
                ' list.
                If Not Class_h_Form.dt_load(f_einstellungen_Log, dt_log_einstellungen, -1, xskip, False, "Eintrag bearbeiten", xtext) Then Exit Sub

                .Text = "Eintrag bearbeiten"
                .delete_btn.Visible = True
            End If

            ' Its body is empty, so this call has no effect.
            einstellungen_Log_view()

            f_einstellungen_Log.Show()
        End With
    End Sub

    Public Sub einstellungen_Log_view()
    End Sub

    Public Sub einstellungen_öffnen()
        Dim robocopylogs As New Class_RobocopyLogs

        ' Without a database name nothing happens at all.
        If v_db_name <> "" Then
            ' The status line is cleared before loading.
            robocopylogs.status_fehler_show("", True)
            Class_h.error_description = ""
            dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", True, "")

            If Class_h.error_description <> "" Then
                robocopylogs.status_fehler_show(Class_h.error_description, True)
                Exit Sub
            End If

            ' The main form's Timer_Abbruch is switched off before the window opens; nothing in
            ' this method turns it back on.
            MainForm.Timer_Abbruch.Enabled = False

            Dim toolx As New ToolTip
            Try
                f_einstellungen.Close()
            Catch ex As Exception

            End Try
            f_einstellungen = New einstellungen

            toolx.SetToolTip(f_einstellungen.SMTP_Server, "SMTP Server")
            toolx.SetToolTip(f_einstellungen.SMTP_Server_Port, "Port (25)")
            toolx.SetToolTip(f_einstellungen.SMTP_SSL, "SSL Verschlüsselung")

            toolx.SetToolTip(f_einstellungen.save_btn, "Speichern")
            toolx.SetToolTip(f_einstellungen.Mail_test_btn, "Testmail senden")

            toolx.SetToolTip(f_einstellungen.mail_user, "Benutzername (SMTP Server)")
            toolx.SetToolTip(f_einstellungen.mail_pwd, "Kennwort (SMTP Server)")

            toolx.SetToolTip(f_einstellungen.SMTP_from, "eMail Adresse (Sender)")
            toolx.SetToolTip(f_einstellungen.SMTP_to, "eMail Empfänger (mehrere Empfänger mit ; trennen")
            toolx.SetToolTip(f_einstellungen.SMTP_cc, "eMail Empfänger CC (mehrere Empfänger mit ; trennen")

            toolx.SetToolTip(f_einstellungen.backup_new_btn, "Eintrag hinzufügen")

            'füllen
            Dim xtext As String = ""
            ' The steps are chained: fill the controls, toggle the mail fields, load the grid, and
            ' only then show the window.
            If Class_h_Form.dt_load(f_einstellungen, dt_einstellungen, -1, "version", False, "Einstellungen", xtext) Then
                einstellungen_mail_view()

                If Log_datagridview_view(0) Then
                    f_einstellungen.Show()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the Logs query reports an error; any exception thrown later is
    ''' swallowed and True is returned.
    ''' </summary>
    Public Function Log_datagridview_view(xid As Long) As Boolean
        Dim rückgabe As Boolean = False

        Try
            Dim robocopylogs As New Class_RobocopyLogs
            Class_h.error_description = ""
            dt_log_einstellungen = class_h_db.db_to_dt("select * from Logs order by server, Log_datei", True, "")
            If Class_h.error_description <> "" Then
                robocopylogs.status_fehler_show("Beim Laden der Einstellungen (Logs) ist ein Fehler aufgetreten (" & Class_h.error_description & ").", True)
                Exit Function
            End If

            'datagridview laden
            f_einstellungen.Log_datagridview.AutoGenerateColumns = False
            f_einstellungen.Log_datagridview.DataSource = dt_log_einstellungen

            With f_einstellungen.Log_datagridview
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = True
                .AllowUserToResizeRows = False

                .BorderStyle = BorderStyle.None
                .GridColor = Color.LightSteelBlue
                .BackgroundColor = Color.White

                .ForeColor = Color.Black
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue


                ' The font size is given in pixels, not points.
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)


                ' The column is hidden when present; a grid without it throws, and that is
                ' ignored.
                Try
                    With .Columns("HeaderDescription")
                        .Width = 0
                        .Visible = False
                    End With
                Catch ex As Exception

                End Try


                ' The first row whose ID equals xid is selected; rows whose ID cannot be converted
                ' are skipped.
                If xid <> 0 Then
                    'xid markieren
                    For index = 0 To (.Rows.Count - 1)
                        Try
                            If CInt(.Item("ID", index).Value) = xid Then
                                .Rows(index).Selected = True
                                Exit For
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If

            End With

        Catch ex As Exception

        End Try

        rückgabe = True
        Return rückgabe
    End Function

    ''' <summary>
    ''' Each mail field's Enabled state follows the send_mail checkbox. If a control is missing, the
    ''' remaining lines are skipped without notice.
    ''' </summary>
    Public Sub einstellungen_mail_view()
        Try
            Dim xcheckbox As CheckBox
            xcheckbox = Class_h_form_controls.control_get_by_name(f_einstellungen, "send_mail")

            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_Server").Enabled = xcheckbox.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_to").Enabled = xcheckbox.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_cc").Enabled = xcheckbox.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_from").Enabled = xcheckbox.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "mail_user").Enabled = xcheckbox.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "mail_pwd").Enabled = xcheckbox.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Seconds become milliseconds, e.g. 3 gives 3000. A value of 0 throws because a timer interval
    ''' must be positive, and very large values overflow the multiplication.
    ''' </summary>
    Public Sub status_save_ausblenden(xsekunden As Integer)
        f_einstellungen.Timer_status_ausblenden.Interval = xsekunden * 1000
        f_einstellungen.Timer_status_ausblenden.Enabled = True
    End Sub

    ''' <summary>
    ''' Works on any form that has a control named status: red for errors, navy otherwise. DoEvents
    ''' repaints the text while the caller keeps working.
    ''' </summary>
    Public Sub status_show(f1 As Form, xtext As String, xerror As Boolean)
        Try
            Dim xcontrol As Control
            xcontrol = Class_h_form_controls.control_get_by_name(f1, "status")

            If xerror Then
                xcontrol.ForeColor = Color.Red
            Else
                xcontrol.ForeColor = Color.Navy
            End If
            xcontrol.Text = xtext
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Log_status_ausblenden(xsekunden As Integer)
        f_einstellungen_Log.Timer_status_ausblenden.Interval = xsekunden * 1000
        f_einstellungen_Log.Timer_status_ausblenden.Enabled = True
    End Sub

    ''' <summary>
    ''' Unlike status_show, this accesses the editor's field directly without catching, so
    ''' f_einstellungen_Log must exist.
    ''' </summary>
    Public Sub Log_status_show(xtext As String, xerror As Boolean)
        If xerror Then
            f_einstellungen_Log.status.ForeColor = Color.Red
        Else
            f_einstellungen_Log.status.ForeColor = Color.Navy
        End If
        f_einstellungen_Log.status.Text = xtext
        Application.DoEvents()
    End Sub

End Class
