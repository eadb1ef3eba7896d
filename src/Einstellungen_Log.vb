''' <summary>
''' Edits one row of the Logs table. Saving checks that Server and Log_datei hold text, creates the
''' row when the ID box is empty or zero, loads that row into dt_log_einstellungen, fills it from
''' the form through dt_save and writes it back keyed on ID. Errors come from
''' Class_h.error_description, which is cleared before each database step, and are shown through
''' Class_einstellungen. Save and delete both call status_save_ausblenden and Log_datagridview_view,
''' then close the form; a timer fades the status label to white and then clears it.
''' </summary>
Public Class Einstellungen_Log
    ''' <summary>click events
    ''' </summary>
    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        Dim cerror As String
        Dim clsE As New Class_einstellungen
        ' Clears any earlier status message before validation starts.
        clsE.Log_status_show("", False)
        Try
            Dim cfeld As String = "Server"
            ' The field is looked up by name, so a missing control is reported as a message
            ' instead of failing later.
            Dim O_Control As Control = Class_h_form_controls.control_get_by_name(Me, cfeld)
            If IsNothing(O_Control) Then
                cerror = "Das Feld '" & cfeld & "' wurde nicht gefunden."
                clsE.Log_status_show(cerror, True)
                Exit Sub
            Else
                ' With "" as the fallback, a box with no text counts as empty; focus then moves to
                ' that field so it can be filled in.
                If Class_h_form_controls.textbox_nz(O_Control, "") = "" Then
                    cerror = "Es wurde kein Server eingegeben."
                    clsE.Log_status_show(cerror, True)
                    O_Control.Focus()
                    Exit Sub
                End If
            End If
            cfeld = "Log_datei"
            O_Control = Class_h_form_controls.control_get_by_name(Me, cfeld)
            If IsNothing(O_Control) Then
                cerror = "Das Feld '" & cfeld & "' wurde nicht gefunden."
                clsE.Log_status_show(cerror, True)
                Exit Sub
            Else
                If Class_h_form_controls.textbox_nz(O_Control, "") = "" Then
                    cerror = "Es wurde keine Log-Datei eingegeben."
                    clsE.Log_status_show(cerror, True)
                    O_Control.Focus()
                    Exit Sub
                End If
            End If
            ' CInt throws on non-numeric text or a value beyond Integer range; the Catch below
            ' then shows Err.Description.
            Dim nID As Long = 0
            'Eintrag
            If Len(Me.ID.Text) > 0 Then nID = CInt(Me.ID.Text)
            'Falls noch kein Datensatz existiert, Datensatz erzeugen
            If nID = 0 Then
                ' A row holding only the new ID is inserted first, so the load and save below
                ' always work on an existing row. The form keeps the ID, so saving again after a
                ' failed save updates that row.
                nID = class_h_db.get_next_id("Logs")
                Dim strSQL As String = "INSERT INTO Logs (ID) VALUES (" & nID & ")"
                ' db_execute reports failure here only through error_description, so a stale
                ' message from an earlier call would otherwise abort the save.
                Class_h.error_description = ""
                Call class_h_db.db_execute(strSQL, False)
                If Class_h.error_description <> "" Then
                    clsE.Log_status_show(Class_h.error_description, True)
                    Exit Sub
                End If
                Me.ID.Text = nID
            End If
            'Datatable mit Eintrag anlegen
            Class_h.error_description = ""
            ' The same nID is used, so the table holds the row that was just inserted or the one
            ' already stored.
            dt_log_einstellungen = class_h_db.db_to_dt("select * from Logs where id =" & nID, False, "")
            If Class_h.error_description <> "" Then
                cerror = "Beim Laden des Eintrags ist ein Fehler aufgetreten (" & Class_h.error_description & ")."
                clsE.Log_status_show(cerror, True)
                Exit Sub
            End If
            'Speichern
            Dim skip_felder As String = "Typ;WindowsAuthentication;Port"
            ' dt_save fills this through its last argument when it returns False, and that text is
            ' what gets shown.
            Dim save_error As String = ""
            ' The three names in skip_felder are passed to dt_save as one semicolon-separated
            ' string.
            If Not Class_h_Form.dt_save(Me, dt_log_einstellungen, -1, skip_felder, False, "Speichern", save_error) Then
                clsE.Log_status_show(save_error, True)
                Exit Sub
            End If
            'Daten übernehmen
            If Not class_h_db.dt_to_db(dt_log_einstellungen, "Logs", "ID") Then
                ' dt_to_db signals failure by its return value, and its message is read from
                ' error_description.
                clsE.Log_status_show(Class_h.error_description, True)
                Exit Sub
            End If
            clsE.Log_status_show("Eintrag wurde gespeichert.", False)
            clsE.status_save_ausblenden(1)
            ' The saved ID is passed on here, while the delete handler passes 0.
            clsE.Log_datagridview_view(nID)
            Me.Close()
        Catch ex As Exception
            cerror = Err.Description
            clsE.Log_status_show(cerror, True)
            Exit Sub
        End Try

    End Sub ' save_btn_Click
    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            'Interval setzen
            Timer_status_ausblenden.Interval = 15
            Dim r As Integer = Me.status.ForeColor.R
            Dim g As Integer = Me.status.ForeColor.G
            Dim b As Integer = Me.status.ForeColor.B
            ' Each tick lightens the text by 5 per channel. Black text (0,0,0) reaches 255 after
            ' 51 ticks, and then the timer stops and the text is cleared.
            b = b + 5
            r = r + 5
            g = g + 5
            'status aurblenden
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                Me.status.Text = ""
                Application.DoEvents()
                Exit Sub
            End If
            ' A channel that starts at a value not divisible by 5 can pass 255, for example 252
            ' becomes 257. Color.FromArgb rejects values above 255, so each channel is clamped
            ' first.
            If b > 255 Then b = 255
            If r > 255 Then r = 255
            If g > 255 Then g = 255
            Me.status.ForeColor = Color.FromArgb(0, r, g, b)
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub 'Timer_status_ausblenden_Tick
    Private Sub delete_btn_Click(sender As Object, e As EventArgs) Handles delete_btn.Click
        Dim clsE As New Class_einstellungen
        If MsgBox("Soll der Eintrag gelöscht werden?", vbQuestion + vbYesNo + vbDefaultButton2, "Eintrag löschen") = vbNo Then
            Exit Sub
        End If
        Try
            Dim nID As Long = 0
            ' An empty ID box leaves nID at 0, and the delete statement then targets id 0.
            If Len(Me.ID.Text) > 0 Then nID = CInt(Me.ID.Text)
            Class_h.error_description = ""
            Call class_h_db.db_execute("delete * from Logs where id = " & nID, False)
            If Not Class_h.error_description = "" Then
                ' Failures are shown with status_show on this form rather than with
                ' Log_status_show.
                clsE.status_show(Me, Class_h.error_description, True)
                Exit Sub
            End If
            clsE.Log_status_show("Eintrag wurde gelöscht.", False)
            clsE.status_save_ausblenden(1)
            clsE.Log_datagridview_view(0)
            Me.Close()
        Catch ex As Exception
            clsE.status_show(Me, Err.Description, True)
            Exit Sub
        End Try
    End Sub 'delete_btn_Click
    Private Sub Einstellungen_Log_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'Oberen Balken zeichnen 
        Dim myPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.DarkGray, 1.0F)
        Dim formGraphics As System.Drawing.Graphics = e.Graphics
        formGraphics.DrawLine(myPen, 0, 180, 900, 180)
        formGraphics.DrawLine(myPen, 0, 35, 900, 35)
        myPen.Dispose()
    End Sub

    Private Sub Log_datei_btn_Click(sender As Object, e As EventArgs) Handles Log_datei_btn.Click
        Try
            Dim Datei As Object
            Dim fileDialog As New OpenFileDialog
            With fileDialog
                Try
                    ' vverzeichnis_default holds the folder of the last chosen file. When it is
                    ' empty, the dialog opens in the current directory, and errors while setting
                    ' the folder are ignored.
                    If vverzeichnis_default <> "" Then
                        .InitialDirectory = vverzeichnis_default
                    Else
                        .InitialDirectory = System.IO.Directory.GetCurrentDirectory
                    End If
                Catch ex As Exception
                End Try
                .Filter = "Log-dateien (*.log) | *.log; |Alle Dateien (*.*) | *.*"
                .FilterIndex = 1
            End With
            If fileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Datei = fileDialog.FileName
                Try
                    ' The folder is remembered so the next dialog opens there.
                    vverzeichnis_default = System.IO.Path.GetDirectoryName(Datei)
                Catch ex As Exception
                End Try
                Me.Log_Datei.Text = Datei
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub max_stunden_KeyPress(sender As Object, e As KeyPressEventArgs) Handles max_stunden.KeyPress
        Select Case e.KeyChar
            ' Only digits, Backspace and Tab pass through; any other key is marked Handled, so it
            ' never reaches the text box.
            Case "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "0"c, Convert.ToChar(Keys.Back), Convert.ToChar(Keys.Tab)
                Exit Select
            Case Else
                e.Handled = True
                Exit Select
        End Select
    End Sub 'max_stunden_KeyPress
End Class 'Einstellungen_Log
