''' <summary>
''' Settings form that checks the mail and size fields, stores the settings table, sends a test mail
''' and fades out its status message. The save handler validates fields in a fixed order and stops
''' at the first bad one, showing a message and focusing that field. Only when every check passes is
''' the shared settings table saved through two steps, each of which must succeed before the next
''' runs. The test mail uses a fixed server for senders in the internal domain and the form's server
''' fields for all other senders. A timer fades the status label, the log grid opens backup entries
''' for editing, and three textboxes accept only digits and backspace.
''' </summary>
Public Class einstellungen

#Region "Control Event"
    Private Sub send_mail_CheckedChanged(sender As Object, e As EventArgs) Handles send_mail.CheckedChanged
        '###############################################################################
        'SMTP activ/inaktiv.
        'Felder disablen
        '
        '###############################################################################

        If send_mail.Focused = True Then
            Dim Einstellung As New Class_einstellungen
            Einstellung.einstellungen_mail_view()
        End If

    End Sub
    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        ' Clears any message left from an earlier attempt before validation starts.
        status.Text = ""

        Dim control As Control
        Dim sControl_name As String, sValue As String, s_Msg As String
        Dim Class_ein_st As New Class_einstellungen
        Dim mail_intern As Boolean = False

        Dim smail_to As String = ""

        If Len(SMTP_from.Text) > 0 Then
            smail_to = SMTP_from.Text
        End If

        ' Strings.Right returns the whole string when it is shorter than 14 characters, so a
        ' shorter sender never counts as internal. An internal sender skips the SMTP field checks
        ' below.
        If Strings.Right(smail_to, 14) = "@firma.example" Then mail_intern = True

        Try

            ' SMTP fields are required only when mail is enabled and the sender is external;
            ' otherwise validation goes straight to the size fields.
            If send_mail.Checked = True And mail_intern = False Then


                'SMTP-Server
                sControl_name = "SMTP_Server"
                ' Each field is looked up by its name on this form; every failed check ends the
                ' handler before anything is saved.
                control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
                If IsNothing(control) Then
                    'control nicht vorhanden
                    s_Msg = "Das Feld '" & sControl_name & "' wurde nicht gefunden."
                    Class_ein_st.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                Else
                    sValue = Class_h_form_controls.textbox_nz(control, "")
                    If sValue = "" Then
                        'kein Wert eingegeben
                        s_Msg = "Es wurde kein SMTP-Server eingegeben."
                        Class_ein_st.status_show(Me, s_Msg, True)
                        control.Focus()
                        Exit Sub

                    End If
                End If
                'Port
                sControl_name = "SMTP_Server_Port"
                control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
                ' A blank port defaults to "25" and passes. CInt fails on values beyond the
                ' Integer range, e.g. "99999999999", but 70000 passes because no port range is
                ' checked.
                sValue = Class_h_form_controls.textbox_nz(control, "25")
                'Die Portnummer konvertieren
                Try
                    ' The converted value is not kept; the conversion serves only as a check.
                    Dim portnummer As Integer = CInt(sValue)
                Catch ex As Exception
                    s_Msg = "Das Port ist ungültig."
                    Class_ein_st.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                End Try


                'FROM
                sControl_name = "SMTP_from"
                control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
                sValue = Class_h_form_controls.textbox_nz(control, "")
                If sValue = "" Then
                    s_Msg = "Es wurde kein Absender (SMTP from) eingegeben."
                    Class_ein_st.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub

                End If

                'TO
                sControl_name = "SMTP_to"
                control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
                sValue = Class_h_form_controls.textbox_nz(control, "")
                If sValue = "" Then
                    s_Msg = "Es wurde kein Empfänger (SMTP to) eingegeben."
                    Class_ein_st.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub

                End If

            End If

            ' max_attachment_size
            sControl_name = "max_attachment_size"
            control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
            ' Both size fields are checked whether or not mail is enabled; blanks default to
            ' "2000" and "4000".
            sValue = Class_h_form_controls.textbox_nz(control, "2000")
            'Die Attachmentgröße konvertieren
            Try
                Dim iValue As Integer = CInt(sValue)
            Catch ex As Exception
                s_Msg = "Die Attachmentgröße ist ungültig."
                Class_ein_st.status_show(Me, s_Msg, True)
                control.Focus()
                Exit Sub

            End Try


            ' max_mail_size
            sControl_name = "max_mail_size"
            control = Class_h_form_controls.control_get_by_name(Me, sControl_name)
            sValue = Class_h_form_controls.textbox_nz(control, "4000")
            'Die Mailgröße konvertieren
            Try
                Dim iValue As Integer = CInt(sValue)
            Catch ex As Exception
                s_Msg = "Die Mailgröße ist ungültig."
                Class_ein_st.status_show(Me, s_Msg, True)
                control.Focus()
                Exit Sub

            End Try

            Dim fehler As String = ""
            ' The form values are first written into the shared settings table. On failure the
            ' text placed in fehler is shown. Only after that succeeds is the table written with
            ' the table name "einstellungen" and the column "version".
            If Class_h_Form.dt_save(allgemein.f_einstellungen, allgemein.dt_einstellungen, -1, "version", False, "Einstellungen", fehler) = False Then
                Class_ein_st.status_show(Me, fehler, True)

                Exit Sub
            Else
                If class_h_db.dt_to_db(allgemein.dt_einstellungen, "einstellungen", "version") = False Then
                    Class_ein_st.status_show(Me, Class_h.error_description, True)
                    Exit Sub
                Else
                    Class_ein_st.status_show(Me, "Einstellungen wurden gespeichert.", False)
                    ' Starts the fade-out with 4, whereas the test mail passes 2.
                    Class_ein_st.status_save_ausblenden(4)
                End If
            End If

        Catch ex As Exception
            ' Err.Description gives the message of the exception caught here.
            s_Msg = Err.Description
            Class_ein_st.status_show(Me, s_Msg, True)

        End Try


    End Sub
    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        '###############################################################################
        'Fade-out Speicher-Meldung

        Try

            ' The interval is set on each tick, so every tick after the first runs 15 ms apart.
            Timer_status_ausblenden.Interval = 15

            ' Each tick adds 5 to every colour channel, moving the text towards white. Black
            ' (0,0,0) reaches 255 after 51 ticks, about 0.77 s at 15 ms.
            Dim R As Integer = status.ForeColor.R
            Dim G As Integer = status.ForeColor.G
            Dim B As Integer = status.ForeColor.B

            'Blau
            B += 5
            'Rot
            R += 5
            'Grün
            G += 5
            ' The fade ends only when all three channels have reached 255; the timer then stops
            ' and the text is cleared.
            If B >= 255 And G >= 255 And R >= 255 Then
                Timer_status_ausblenden.Enabled = False
                status.Text = ""
                Application.DoEvents()
            Else
                ' Channels are capped at 255 because Color.FromArgb throws above 255. A channel
                ' that starts higher, such as 253, would otherwise reach 258.
                If B > 255 Then B = 255
                If R > 255 Then R = 255
                If G > 255 Then G = 255
                status.ForeColor = Color.FromArgb(0, R, G, B)
                Application.DoEvents()
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Log_datagridview_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Log_datagridview.CellContentClick
        'edit record

        Try
            Dim einstellungen As New Class_einstellungen
            Dim row_index As Integer = e.RowIndex
            ' A click on the column header gives row index -1; the resulting exception is caught
            ' and ignored, so nothing opens.
            Dim log_id As Long = Log_datagridview.Item("ID", row_index).Value

            ' Passes the record's ID and the one-based row number, e.g. grid row 0 becomes 1.
            einstellungen.backup_bearbeiten(log_id, row_index + 1)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub backup_new_btn_Click(sender As Object, e As EventArgs) Handles backup_new_btn.Click
        'neuen Eintrag anlegen
        Dim einstellungen As New Class_einstellungen
        ' ID 0 and row 0 are passed for a new entry, whereas existing rows pass their ID and row
        ' number.
        einstellungen.backup_bearbeiten(0, 0)

    End Sub
    Private Sub Log_datagridview_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles Log_datagridview.CellMouseEnter
        ' The row-header column reports index -1, which would fail the Columns lookup, so it gets
        ' the default cursor.
        If e.ColumnIndex < 0 Then
            Log_datagridview.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim colname As String = Log_datagridview.Columns(e.ColumnIndex).Name

        ' Only the "bearbeiten" column shows the hand cursor, marking it as clickable.
        Select Case colname
            Case "bearbeiten"
                'Edit
                Log_datagridview.Cursor = Cursors.Hand
                Application.DoEvents()

            Case Else
                Log_datagridview.Cursor = Cursors.Default
                Application.DoEvents()

        End Select


    End Sub
    Private Sub Mail_test_btn_Click(sender As Object, e As EventArgs) Handles Mail_test_btn.Click
        'Mail aufbauen und senden

        Dim control As Control
        Dim sValue As String, s_Msg As String
        Dim smtp_host As String = ""
        Dim smtp_port As Integer = 0
        Dim smtp_use_ssl As Boolean = SMTP_SSL.Checked
        Dim smtp_user As String = ""
        Dim smtp_pw As String = ""

        Dim smtp_sender As String = ""
        Dim smtp_recipient As String = ""
        Dim smtp_copy As String = ""

        Dim class_eins As New Class_einstellungen
        ' Clears the status label before the test starts.
        class_eins.status_show(Me, "", True)

        Try
            'Absender
            control = Class_h_form_controls.control_get_by_name(Me, "SMTP_from")
            sValue = Class_h_form_controls.textbox_nz(control, "")
            smtp_sender = sValue

            'Empfänger
            control = Class_h_form_controls.control_get_by_name(Me, "SMTP_to")
            sValue = Class_h_form_controls.textbox_nz(control, "")
            smtp_recipient = sValue

            control = Class_h_form_controls.control_get_by_name(Me, "SMTP_cc")
            sValue = Class_h_form_controls.textbox_nz(control, "")
            smtp_copy = sValue


        Catch ex As Exception

        End Try

        Try
            ' An internal sender may send the test only when recipient or CC contains the fixed
            ' test address; InStr returns 0 when the text is not found.
            If Strings.Right(smtp_sender, 14) = "@firma.example" Then
                '############################################
                'interner Absender: Mail wird über festen SMTP-Server gesendet
                '############################################

                If InStr(smtp_recipient, "pruefung@mail.example") = 0 And InStr(smtp_copy, "pruefung@mail.example") = 0 Then
                    'Ungültiger Empfänger
                    class_eins.status_show(Me, "Ungültiger Empfänger", True)
                    Exit Sub
                End If

                'SMTP-Server
                smtp_host = "smtp.world4you.com"
                smtp_port = 587
                smtp_use_ssl = True
                smtp_user = "status@firma.example"
                smtp_pw = "<SMTP_PASSWORD>"

            Else

                '############################################
                'mail

                'SMTP-Server
                control = Class_h_form_controls.control_get_by_name(Me, "SMTP_Server")
                sValue = Class_h_form_controls.textbox_nz(control, "")
                If sValue = "" Then
                    s_Msg = "Es wurde kein SMTP-Server eingegeben."
                    class_eins.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                Else
                    smtp_host = sValue
                End If

                'Port
                control = Class_h_form_controls.control_get_by_name(Me, "SMTP_Server_Port")
                ' As when saving, a blank port becomes 25 and a value outside the Integer range
                ' stops the test.
                sValue = Class_h_form_controls.textbox_nz(control, "25")
                'Die Portnummer konvertieren
                Try
                    smtp_port = CInt(sValue)
                Catch ex As Exception
                    s_Msg = "Das Port ist ungültig."
                    class_eins.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                End Try

                'User
                control = Class_h_form_controls.control_get_by_name(Me, "mail_user")
                ' User name and password may stay empty; no check is made.
                smtp_user = Class_h_form_controls.textbox_nz(control, "")
                'PWD
                control = Class_h_form_controls.control_get_by_name(Me, "mail_pwd")
                smtp_pw = Class_h_form_controls.textbox_nz(control, "")

                'FROM
                control = Class_h_form_controls.control_get_by_name(Me, "SMTP_from")
                sValue = Class_h_form_controls.textbox_nz(control, "")
                If sValue = "" Then
                    s_Msg = "Es wurde kein Absender (SMTP from) eingegeben."
                    class_eins.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                Else
                    smtp_sender = sValue
                End If

                'TO
                control = Class_h_form_controls.control_get_by_name(Me, "SMTP_to")
                sValue = Class_h_form_controls.textbox_nz(control, "")
                If sValue = "" Then
                    s_Msg = "Es wurde kein Empfänger (SMTP to) eingegeben."
                    class_eins.status_show(Me, s_Msg, True)
                    control.Focus()
                    Exit Sub
                Else
                    smtp_recipient = sValue
                End If

                'CC
                control = Class_h_form_controls.control_get_by_name(Me, "SMTP_cc")
                sValue = Class_h_form_controls.textbox_nz(control, "")
                ' An empty CC field leaves the value read at the start, which came from the same
                ' field.
                If sValue <> "" Then
                    smtp_copy = sValue
                End If
            End If

            Dim fehler As String = ""
            ' On False the text in fehler is shown; on success the message fades out through the
            ' same timer as after saving.
            If Class_h_internet.eMail_send(smtp_sender, "", smtp_recipient, smtp_copy, "", "Backup Logs: Test", False, "Test von Robocopy_Logs.exe", "", False, smtp_host, smtp_port, smtp_use_ssl, smtp_user, smtp_pw, "", "", fehler) = False Then
                class_eins.status_show(Me, fehler, True)

            Else
                class_eins.status_show(Me, "Testmail wurde versendet.", False)
                class_eins.status_save_ausblenden(2)
            End If


        Catch ex As Exception
            class_eins.status_show(Me, Err.Description, True)


        End Try


    End Sub
    ''' <summary>
    ''' Blocks every typed character except digits and backspace by marking the key as handled, so
    ''' typed port input stays numeric.
    ''' </summary>
    Private Sub SMTP_Server_Port_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SMTP_Server_Port.KeyPress
        Dim ch As Char
        ch = e.KeyChar

        Select Case ch
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", Convert.ToChar(Keys.Back)
                'Keys.Back = Löschen von unicode oder Backspace
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Same digit-and-backspace filter as the port field, applied to the attachment size.
    ''' </summary>
    Private Sub max_attachment_size_KeyPress(sender As Object, e As KeyPressEventArgs) Handles max_attachment_size.KeyPress
        Dim ch As Char
        ch = e.KeyChar

        Select Case ch
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", Convert.ToChar(Keys.Back)
                'Keys.Back = Löschen von unicode oder Backspace
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Same digit-and-backspace filter, applied to the mail size.
    ''' </summary>
    Private Sub max_mail_size_KeyPress(sender As Object, e As KeyPressEventArgs) Handles max_mail_size.KeyPress
        Dim ch As Char
        ch = e.KeyChar

        Select Case ch
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", Convert.ToChar(Keys.Back)
                'Keys.Back = Löschen von unicode oder Backspace
            Case Else
                e.Handled = True
        End Select

    End Sub
#End Region
End Class
