''' <summary>
''' Reads robocopy log summaries and prepares them for display on MainForm. dt_robocopy_create loads
''' the active log entries into the shared dt_robocopy table and adds empty result columns. The
''' file_* functions cut counts and sizes out of fixed-width summary lines, where German logs sit
''' one column further left. text_to_date and text_to_date_dt turn header timestamps into dates
''' through monat, falling back to a sentinel date. The status helpers and start drive the status
''' labels, the timers and the start/cancel button.
''' </summary>
Public Class Class_RobocopyLogs
    Private Shared toolTip As New ToolTip()

    Function dt_robocopy_create() As Boolean
        ' Every early Exit Function leaves this False, so callers only get True after the query
        ' succeeded, returned rows and all columns were added.
        dt_robocopy_create = False
        Try
            ' Cleared before the query so that the check after it only reacts to an error reported
            ' by this call.
            Class_h.error_description = ""

            ' Only active entries are loaded, sorted by server and then by log file.
            dt_robocopy = class_h_db.db_to_dt("select * from logs where active=true order by server, log_datei", True, "")
            If Class_h.error_description <> "" Then
                status_fehler_show("Beim Zugriff auf die Tabelle 'logs' ist ein Fehler aufgetreten (" & Class_h.error_description & ").", True)
                Exit Function
            End If

            ' An empty result is reported like an error and returns False, so no rows are
            ' processed later.
            If dt_robocopy.Rows.Count = 0 Then
                status_fehler_show("In den Einstellungen sind keine (aktiven) Einträge definiert.", True)
                Exit Function
            End If

            ' The columns below are not in the logs table; they start empty and are filled per row
            ' while the logs are read.
            Dim column As System.Data.DataColumn

            column = New System.Data.DataColumn()
            column.ColumnName = "Error"
            column.DataType = System.Type.GetType("System.Boolean")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Name"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Log_Size_kb"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Message"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)


            column = New System.Data.DataColumn()
            column.ColumnName = "error"
            column.DataType = System.Type.GetType("System.Boolean")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Start"
            column.DataType = System.Type.GetType("System.DateTime")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Ende"
            column.DataType = System.Type.GetType("System.DateTime")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "Dauer"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "size"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "File_copied"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "File_extra"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)


            column = New System.Data.DataColumn()
            column.ColumnName = "File_new"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)


            column = New System.Data.DataColumn()
            column.ColumnName = "File_newer"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "File_failed"
            column.DataType = System.Type.GetType("System.Double")
            dt_robocopy.Columns.Add(column)


            column = New System.Data.DataColumn()
            column.ColumnName = "File_copied_Bytes"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)

            column = New System.Data.DataColumn()
            column.ColumnName = "File_extra_Bytes"
            column.DataType = System.Type.GetType("System.String")
            dt_robocopy.Columns.Add(column)

            ' Reached only after the query result was checked and every column was added.
            dt_robocopy_create = True

        Catch ex As Exception
            ' Any exception while loading or adding columns is shown in the error label and leaves
            ' the result False.
            status_fehler_show("Beim Zugriff auf die Tabelle 'logs' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try
    End Function

    Sub status_ausblenden(xsekunden As Integer)
        ' The timer interval is in milliseconds, so 3 seconds becomes 3000.
        MainForm.Timer_status_ausblenden.Interval = xsekunden * 1000
        MainForm.Timer_status_ausblenden.Enabled = True
    End Sub

    Function logfile_size_text(xlogfile_size As Double) As String
        Try
            ' CInt rounds to a whole number and writes it back into the parameter; for 512.6 the
            ' result is 513 kB.
            xlogfile_size = CInt(xlogfile_size)
            If xlogfile_size < 1000 Then
                logfile_size_text = xlogfile_size & " kB"
            Else
                ' Values of 1000 or more are divided by 1000 and shown with one decimal, so 1536.4
                ' becomes 1536, then 1.536, then "1.5 MB".
                xlogfile_size = xlogfile_size / 1000
                logfile_size_text = Math.Round(xlogfile_size, 1) & " MB"
            End If
        Catch ex As Exception
            ' If CInt overflows, the assignment never happens, so the unchanged input is shown
            ' with kB.
            logfile_size_text = xlogfile_size & " kB"
        End Try
    End Function

    Sub status_show(xtext As String, xerror As Boolean)
        If xerror Then
            MainForm.Status.ForeColor = Color.Red
        Else
            MainForm.Status.ForeColor = Color.Navy
        End If
        MainForm.Status.Text = xtext
        ' DoEvents lets the label repaint while long-running work keeps the UI thread busy.
        Application.DoEvents()
    End Sub

    Sub status_fehler_show(xtext As String, xerror As Boolean)
        If xerror Then
            MainForm.Status_fehler.ForeColor = Color.Red
        Else
            MainForm.Status_fehler.ForeColor = Color.Navy
        End If
        MainForm.Status_fehler.Text = xtext
        ' Same as status_show, but writes to the separate error label.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Works as a toggle: if Timer_Maintenance_start is already running, the click cancels the run;
    ''' otherwise it starts one.
    ''' </summary>
    Sub start()

        ' Timer_Abbruch is stopped first on both paths; only the database-problem path below
        ' restarts it, with 5 seconds.
        MainForm.Timer_Abbruch.Enabled = False

        If MainForm.Timer_Maintenance_start.Enabled Then
            status_show("", False)
            MainForm.Timer_Maintenance_start.Enabled = False
            ' Resets the current maintenance start time when a run is cancelled.
            vMaintenance_start_time_akt = 0

            MainForm.Button1.Text = "Logs Einlesen"
            MainForm.Button1.Padding = New Padding(15, 0, 15, 0)
            toolTip.SetToolTip(MainForm.Button1, "Einlesen starten")
            MainForm.Button1.Image = CType(My.Resources.ResourceManager.GetObject("document_check"), Image)

            ' With no database name or a failed database access, reading stays impossible: Button1
            ' is disabled and only the settings button stays usable.
            If v_db_name = "" Or v_db_zugriff_fehler Then
                MainForm.einstellungen_btn.Enabled = True
                MainForm.Button1.Enabled = False
                MainForm.Timer_Abbruch.Interval = 5000
                MainForm.Timer_Abbruch.Enabled = True
                Exit Sub
            Else
                status_show("Einlesen wurde abgebrochen", False)
                ' The cancel message is cleared again after one second by the timer in
                ' status_ausblenden.
                status_ausblenden(1)
            End If
            MainForm.einstellungen_btn.Enabled = True
        Else
            ' Settings are locked while a run is active, and the button turns into a cancel
            ' button.
            MainForm.einstellungen_btn.Enabled = False
            MainForm.Timer_Maintenance_start.Enabled = True
            MainForm.Button1.Text = "Abbrechen"
            MainForm.Button1.Image = CType(My.Resources.ResourceManager.GetObject("forbidden"), Image)
            MainForm.Button1.Padding = New Padding(30, 0, 30, 0)
            toolTip.SetToolTip(MainForm.Button1, "Abbrechen")
        End If

    End Sub

    Function file_copied(xtext As String, xlanguage As String) As Long
        Try
            If xlanguage = "de" Then
                ' Mid is 1-based, so German summary lines take characters 21 to 30 and other lines
                ' take 22 to 31. Text that is not a number returns 0 instead of an error.
                file_copied = CInt(Trim(Mid(xtext, 21, 10)))
            Else
                file_copied = CInt(Trim(Mid(xtext, 22, 10)))
            End If
        Catch ex As Exception
            file_copied = 0
        End Try
    End Function

    Function file_copied_bytes(xtext As String, xlanguage As String) As String
        Try
            If xlanguage = "de" Then
                ' The size field starts four characters before the count field in both layouts.
                ' Example: "1.5 g" becomes "1.5 GB" after the replacements.
                file_copied_bytes = Trim(Mid(xtext, 17, 10))
            Else
                file_copied_bytes = Trim(Mid(xtext, 18, 10))
            End If

            ' Replace compares case-sensitively by default, so the upper-case letters it writes
            ' are not matched again by later replacements.
            file_copied_bytes = Replace(file_copied_bytes, "g", "GB")
            file_copied_bytes = Replace(file_copied_bytes, "m", "MB")
            file_copied_bytes = Replace(file_copied_bytes, "k", "kB")
            ' A bare zero has no unit letter, so the unit is added here to keep sizes uniform.
            If Trim(file_copied_bytes) = "0" Then
                file_copied_bytes = "0 kB"
            End If
        Catch ex As Exception
            file_copied_bytes = ""
        End Try
    End Function


    Function file_failed(xtext As String, xlanguage As String) As Long
        Try
            If xlanguage = "de" Then
                ' The failed-count field is 30 characters after the copied-count field, with the
                ' same one-column shift between languages.
                file_failed = CInt(Trim(Mid(xtext, 51, 10)))
            Else
                file_failed = CInt(Trim(Mid(xtext, 52, 10)))
            End If
        Catch ex As Exception
            file_failed = 0
        End Try
    End Function

    Function file_extra(xtext As String, xlanguage As String) As Long
        Try
            If xlanguage = "de" Then
                ' The extra-count field is 10 characters after the failed-count field; a parse
                ' failure returns 0.
                file_extra = CInt(Trim(Mid(xtext, 61, 10)))
            Else
                file_extra = CInt(Trim(Mid(xtext, 62, 10)))
            End If
        Catch ex As Exception
            file_extra = 0
        End Try
    End Function

    Function file_extra_bytes(xtext As String, xlanguage As String) As String
        Try
            If xlanguage = "de" Then
                ' Like file_copied_bytes, but reads the size field of the extras column.
                file_extra_bytes = Trim(Mid(xtext, 57, 10))
            Else
                file_extra_bytes = Trim(Mid(xtext, 58, 10))
            End If
            file_extra_bytes = Replace(file_extra_bytes, "g", "GB")
            file_extra_bytes = Replace(file_extra_bytes, "m", "MB")
            file_extra_bytes = Replace(file_extra_bytes, "k", "kB")
            If Trim(file_extra_bytes) = "0" Then
                file_extra_bytes = "0 kB"
            End If
        Catch ex As Exception
            file_extra_bytes = ""
        End Try
    End Function

    ''' <summary>
    ''' Expects the layout "Www Mmm dd hh:mm:ss yyyy". Any parse failure, including an unknown
    ''' month, returns the sentinel assigned on the first line.
    ''' </summary>
    Function text_to_date(xtext As String) As Date
        text_to_date = New Date(1980, 1, 1)
        Try
            Dim jahr, monat_nr, tag, stunden, minuten, sekunden As Integer

            xtext = Trim(xtext)
            ' Drops the first three characters (the weekday token) without checking them.
            xtext = Mid(xtext, 4)
            xtext = Trim(xtext)

            ' An unmatched month gives 0 from monat, so the New Date call below throws and the
            ' sentinel is returned.
            monat_nr = monat(Left(xtext, 3))
            xtext = Mid(xtext, 4)
            xtext = Trim(xtext)

            tag = Left(xtext, 2)
            xtext = Mid(xtext, 3)
            xtext = Trim(xtext)

            stunden = Left(xtext, 2)
            ' Mid(…, 4) skips the two digits and the following separator, so the next Left(…, 2)
            ' starts on the next field.
            xtext = Mid(xtext, 4)
            xtext = Trim(xtext)

            minuten = Left(xtext, 2)
            xtext = Mid(xtext, 4)
            xtext = Trim(xtext)

            sekunden = Left(xtext, 2)
            xtext = Mid(xtext, 4)
            xtext = Trim(xtext)

            ' Whatever remains after the seconds is taken as the year.
            jahr = Trim(xtext)
            text_to_date = New Date(jahr, monat_nr, tag, stunden, minuten, sekunden)
        Catch ex As Exception
            text_to_date = New Date(1980, 1, 1)
        End Try
    End Function

    ''' <summary>
    ''' Expects the German layout "Weekday, dd. Monthname yyyy hh:mm:ss". Each field is found by its
    ''' separator, so day and hour can have one or two digits.
    ''' </summary>
    Function text_to_date_dt(xtext As String) As Date
        text_to_date_dt = New Date(1980, 1, 1)
        Try
            Dim jahr, monat_nr, tag, stunden, minuten, sekunden As Integer
            Dim lpos As Integer

            ' Only German weekday names followed by a comma are removed; any other prefix makes
            ' the day parse fail, which returns the sentinel.
            xtext = Replace(xtext, "Montag,", "")
            xtext = Replace(xtext, "Dienstag,", "")
            xtext = Replace(xtext, "Mittwoch,", "")
            xtext = Replace(xtext, "Donnerstag,", "")
            xtext = Replace(xtext, "Freitag,", "")
            xtext = Replace(xtext, "Samstag,", "")
            xtext = Replace(xtext, "Sonntag,", "")
            xtext = Trim(xtext)

            lpos = InStr(xtext, ".")
            ' If no dot is found, InStr returns 0, Left gets -1 and throws, which leads to the
            ' sentinel date.
            tag = Left(xtext, lpos - 1)
            xtext = Mid(xtext, lpos + 1)
            xtext = Trim(xtext)

            lpos = InStr(xtext, " ")
            ' Here the month is a full name, matched by the long forms in monat.
            monat_nr = monat(Left(xtext, lpos - 1))
            xtext = Mid(xtext, lpos + 1)
            xtext = Trim(xtext)

            lpos = InStr(xtext, " ")
            jahr = Left(xtext, lpos - 1)
            xtext = Mid(xtext, lpos + 1)
            xtext = Trim(xtext)

            lpos = InStr(xtext, ":")
            stunden = Left(xtext, lpos - 1)
            xtext = Mid(xtext, lpos + 1)
            xtext = Trim(xtext)

            lpos = InStr(xtext, ":")
            minuten = Left(xtext, lpos - 1)
            xtext = Mid(xtext, lpos + 1)
            xtext = Trim(xtext)


            ' The seconds are the rest of the text after the second colon.
            sekunden = Trim(xtext)
            text_to_date_dt = New Date(jahr, monat_nr, tag, stunden, minuten, sekunden)
        Catch ex As Exception
            text_to_date_dt = New Date(1980, 1, 1)
        End Try
    End Function

    ''' <summary>
    ''' Matches case-insensitively against English three-letter abbreviations and German full names;
    ''' any other text falls through and returns the default 0.
    ''' </summary>
    Function monat(xmonat As String) As Integer
        Select Case LCase(xmonat)
            Case "jan"
                monat = 1
            Case "januar"
                monat = 1
            Case "jänner"
                monat = 1

            Case "feb"
                monat = 2
            Case "februar"
                monat = 2

            ' Only the English abbreviation and the full German names are listed; a German
            ' abbreviation such as "mär" returns 0.
            Case "mar"
                monat = 3
            Case "märz"
                monat = 3
            Case "m„rz"
                monat = 3

            Case "apr"
                monat = 4
            Case "april"
                monat = 4

            Case "may"
                monat = 5
            Case "mai"
                monat = 5

            Case "jun"
                monat = 6
            Case "juni"
                monat = 6

            Case "jul"
                monat = 7
            Case "juli"
                monat = 7

            Case "aug"
                monat = 8
            Case "august"
                monat = 8


            Case "sep"
                monat = 9
            Case "september"
                monat = 9

            Case "oct"
                monat = 10
            Case "oktober"
                monat = 10

            Case "nov"
                monat = 11
            Case "november"
                monat = 11

            Case "dec"
                monat = 12
            Case "dezember"
                monat = 12
        End Select
    End Function

End Class
