' Reads settings from an Access database next to the program, checks a list of robocopy log files
' and builds an HTML status mail from them. Startup runs Main, BeginStartup, InitializeApp and
' LoadSettings. Every failure on that path writes a status text, calls sh.start() and still runs
' MainForm through RunMainForm. start_log sends each dt_robocopy row through log_robocopy, which
' parses the log and writes its results back into the same row. create_mail only reads those
' columns, so its report shows parsed values only after start_log has run. All state is shared
' through the module's public fields.
Imports System.IO
Imports System.Text

Module allgemein
    ''' <summary>
    ''' One row per monitored log. log_robocopy reads server, log_datei and max_stunden from it, and
    ''' writes error, message, start, ende, dauer, Log_Size_kb and the file_* columns that
    ''' create_mail reports.
    ''' </summary>
    Public dt_robocopy As DataTable
    ''' <summary>
    ''' Settings table. Row 0 supplies the version for the schema update and the attachment,
    ''' max_attachment_size and max_mail_size values used by create_mail.
    ''' </summary>
    Public dt_einstellungen As DataTable
    Public Connection As New OleDb.OleDbConnection
    Public v_db_user As String = ""
    Public DbPassword As String = ""
    ''' <summary>
    ''' Set to True when the einstellungen table cannot be read or updated, or when
    ''' sh.dt_robocopy_create reports failure.
    ''' </summary>
    Public v_db_zugriff_fehler As Boolean = False
    Public vcounter As Int32 = 0
    Public vcounter_beenden As Int32 = 0
    ''' <summary>
    ''' Created when the module is first used, so InitializeApp can set its labels and status texts
    ''' before Application.Run shows it.
    ''' </summary>
    Public MainForm As New Form1
    Public f_einstellungen As New einstellungen
    Public f_einstellungen_Log As New Einstellungen_Log
    ''' <summary>
    ''' Assigned in InitializeApp. It is shown in the version label and in the footer of the status
    ''' mail.
    ''' </summary>
    Public vversion As String
    Public dt_log As DataTable
    Public dt_log_einstellungen As DataTable
    Private vCommandTimeout As Integer = 1200
    Public vMaintenance_start_time_akt As Int32 = 0
    Public vMaintenance_abbruch_tick As Int32 = 0
    Public voffset_schatten As Int32
    Public vcaption As String
    Public vverzeichnis_default As String = ""
    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    Public vlog_file_name As String
    Public v_db_server As String
    Public v_db_name As String
    Public DbType As Integer

    ''' <summary>
    ''' Windows Forms and the COM object used in create_mail need a single-threaded apartment, so
    ''' the entry point carries this attribute.
    ''' </summary>
    <STAThread()>
    Sub Main()
        BeginStartup()
    End Sub
    Sub BeginStartup()

        InitializeApp()

    End Sub
    Sub InitializeApp()
        vversion = "0.14"

        ' From here on, a runtime error in a statement does not stop InitializeApp. Execution
        ' continues with the next statement, and the failure checks below decide which path
        ' startup takes.
        On Error Resume Next

        MainForm.Text = "Robocopy Logs"

        MainForm.Label_version.Text = vversion

        ' Clears any error recorded while the form labels were being set, so it is not mistaken
        ' for a later one.
        Err.Number = 0

        v_db_name = ""
        ' Database type code passed unchanged to Database.db_connect.
        DbType = 1

        ' Must be called before Application.Run so the controls of MainForm pick up visual styles.
        Application.EnableVisualStyles()

        Dim sh As New Class_RobocopyLogs

        sh.status_show("Einstellungen laden ...", False)

        Dim vpfad As String

        vpfad = Class_h.programm_verzeichnis()
        ' The database path is the directory string with the program-file string and ".mdb"
        ' appended. For example, "C:\Tools\" and "robologs" give "C:\Tools\robologs.mdb".
        v_db_name = vpfad & Class_h.programm_datei() & ".mdb"

        ' Without the database file, startup skips LoadSettings entirely. The error is shown and
        ' written to the event log, and the form still opens. v_db_name is cleared to mark that no
        ' database is available.
        If Not Helpers.h_existiert_datei(v_db_name) Then

            MainForm.Cursor = System.Windows.Forms.Cursors.Default

            MainForm.Status_fehler.Text = "Die Datei '" & vpfad & Class_h.programm_datei() & ".mdb' wurde nicht gefunden."


            v_db_name = ""

            Helpers.write_eventlog("Die Datei '" & vpfad & Class_h.programm_datei() & ".mdb' wurde nicht gefunden.", True)


            sh.start()


            Application.DoEvents()

            RunMainForm()
            ' Exit Sub keeps execution from reaching the connect step after the form has been
            ' closed.
            Exit Sub
        End If

        ' Connects with an empty user and password, so the database must be openable without
        ' credentials.
        If Not Database.db_connect(DbType, "", "") Then

            MainForm.Cursor = System.Windows.Forms.Cursors.Default

            MainForm.Status_fehler.Text = "Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden (" & Class_h.error_description & ")."

            Application.DoEvents()
            ' The path is cleared only after the error text has used it.
            v_db_name = ""

            sh.start()

            RunMainForm()
            Exit Sub
        End If

        ' Clears any error left by the connect step before settings are loaded.
        Err.Number = 0

        LoadSettings()

    End Sub
    ''' <summary>
    ''' Runs three steps in order: read einstellungen, update the schema and read it again, then
    ''' create dt_robocopy. A failed step sets v_db_zugriff_fehler (the first two also show the
    ''' error text), then calls sh.start(), runs the form and returns. Only full success reaches
    ''' ShowMainWindow.
    ''' </summary>
    Sub LoadSettings()

        Dim sh As New Class_RobocopyLogs

        Try

            dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", False, "")

        Catch ex As Exception

            v_db_zugriff_fehler = True

            ' Inside a Catch block, Err.Description holds the message of the caught exception.
            MainForm.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."

            Application.DoEvents()

            v_db_name = ""
            sh.start()
            RunMainForm()
            Exit Sub
        End Try


        ' The version is read from the first settings row before any schema update, so an empty
        ' einstellungen table is reported like an unreadable one. The table is read again after
        ' the update because the update may change its columns or values.


        Try
            Update.update_tables(dt_einstellungen.Rows.Item(0)("version"))

            dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", False, "")

        Catch ex As Exception

            v_db_zugriff_fehler = True

            MainForm.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."

            Application.DoEvents()

            v_db_name = ""
            sh.start()
            RunMainForm()

            Exit Sub
        End Try


        ' A False return ends startup through the error path without showing a message here.
        ' Unlike the two failures above, v_db_name is kept.
        If Not sh.dt_robocopy_create() Then

            v_db_zugriff_fehler = True
            Application.DoEvents()
            sh.start()


            RunMainForm()
            Exit Sub
        End If


        ' ShowMainWindow only delegates to RunMainForm, so success and failure paths open the same
        ' form.
        ShowMainWindow()

    End Sub

    Sub ShowMainWindow()

        RunMainForm()
    End Sub
    ''' <summary>
    ''' Adds tooltips to three controls, then hands MainForm to Application.Run. That call blocks
    ''' until the form closes, so code after a RunMainForm call runs only after the window is gone.
    ''' </summary>
    Sub RunMainForm()
        Dim myToolTip As New Windows.Forms.ToolTip
        myToolTip.SetToolTip(MainForm.Label_version, "Version")
        myToolTip.SetToolTip(MainForm.einstellungen_btn, "Einstellungen")
        myToolTip.SetToolTip(MainForm.Button1, "Abbrechen")

        Application.Run(MainForm)
    End Sub

    ''' <summary>
    ''' Processes the rows by index from first to last. An empty table does nothing.
    ''' </summary>
    Sub start_log()

        Dim i As Int32

        For i = 0 To dt_robocopy.Rows.Count - 1

            log_robocopy(i)

        Next

    End Sub
    ''' <summary>
    ''' Checks one row in a fixed order: server set, log file set, file exists, file readable,
    ''' start, end, dirs and files markers found, start and end dates parsable. The first check that
    ''' fails sets error to True, writes a message and returns. Messages number rows from 1, so row
    ''' index 0 is reported as "Eintrag 1". After all checks pass, it stores duration, counts and
    ''' byte totals and applies the failed-file and age checks.
    ''' </summary>
    Sub log_robocopy(ByVal xrow As Int32)

        MainForm.Status.Text = "Logs ermitteln ..."

        Application.DoEvents()


        ' error is reset to False only once a server is present. Every later check sets it back to
        ' True on failure.
        If IsDBNull(dt_robocopy.Rows.Item(xrow)("server")) Then

            dt_robocopy.Rows.Item(xrow)("name") = "unbekannt"
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Kein Server definiert (Eintrag " & xrow + 1 & ")"

            ' AcceptChanges commits each write at once, so the row carries no pending changes when
            ' the method returns early.
            dt_robocopy.AcceptChanges()
            Exit Sub
        Else
            dt_robocopy.Rows.Item(xrow)("error") = False
        End If

        Dim xserver As String = dt_robocopy.Rows.Item(xrow)("server")

        If IsDBNull(dt_robocopy.Rows.Item(xrow)("log_datei")) Then

            dt_robocopy.Rows.Item(xrow)("name") = "unbekannt"
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Keine Log-Datei definiert (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        Dim xlog_file As String

        Dim xstart_text As String = ""
        Dim xende_text As String = ""
        Dim xdirs_text As String = ""
        Dim xfiles_text As String = ""
        Dim xbytes_text As String = ""

        xlog_file = dt_robocopy.Rows.Item(xrow)("Log_Datei")

        Try

            ' File.Exists returns False rather than throwing for a missing or unreachable path.
            ' The Catch covers any exception raised while checking the path.
            If Not File.Exists(xlog_file) Then
                dt_robocopy.Rows.Item(xrow)("error") = True
                dt_robocopy.Rows.Item(xrow)("message") = "Log-Datei (" & xlog_file & ") nicht vorhanden  (Eintrag " & xrow + 1 & ")"

                dt_robocopy.AcceptChanges()
                Exit Sub
            End If
        Catch ex As Exception

            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Log-Datei (" & xlog_file & "): " & Err.Description & "  (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()

            Exit Sub
        End Try


        Try
            Dim finfo As New IO.FileInfo(xlog_file)
            ' The size is stored in KiB as a fraction, so 51200 bytes becomes 50. If the size
            ' cannot be read, the column keeps its previous value and parsing continues.
            dt_robocopy.Rows.Item(xrow)("Log_Size_kb") = finfo.Length / 1024

            dt_robocopy.AcceptChanges()
        Catch ex As Exception

        End Try


        Dim xfromfile As String
        Dim xdatei_marker As String
        Dim ipos As Integer

        Dim xlang As String

        Dim file_new As Int32 = 0
        Dim file_newer As Int32 = 0
        ' The language stays "en" unless a German start marker is found. It selects the date
        ' parser and is passed to the count helpers.
        xlang = "en"

        Try

            ' Read with FileShare.Read and the system ANSI code page. If another process holds the
            ' file open for writing, the open fails and the Catch below reports the row as
            ' unreadable.
            Using fs As New FileStream(xlog_file, FileMode.Open, FileAccess.Read, FileShare.Read), tr As New StreamReader(fs, Encoding.Default)


            'First parse the file - look for the start and stop events
            While tr.Peek <> -1

                ' Every line is tested against every marker. Each text variable is overwritten on
                ' a later match, so a log that holds several runs yields the values of its last
                ' one.
                xfromfile = tr.ReadLine


                ' The English marker wins when both appear on a line. The stored text starts at
                ' the marker, which is removed later before the date is parsed.
                ipos = InStr(xfromfile, "Started : ", vbBinaryCompare)

                If ipos <> 0 Then

                    ipos = InStr(xfromfile, "Started : ", vbBinaryCompare)
                    xstart_text = Trim(Mid(xfromfile, ipos))

                Else

                    ipos = InStr(xfromfile, "Gestartet: ", vbBinaryCompare)

                    If ipos <> 0 Then

                        ipos = InStr(xfromfile, "Gestartet: ", vbBinaryCompare)
                        xstart_text = Trim(Mid(xfromfile, ipos))

                        xlang = "de"

                    End If


                End If

                ' Counts at most one new file per line. The German marker must be preceded by a
                ' tab, while the English one has no such requirement.
                xdatei_marker = "    New File  "


                If InStr(xfromfile, xdatei_marker, vbBinaryCompare) > 0 Then

                    file_new = file_new + 1

                Else
                    xdatei_marker = vbTab & "    Neue Datei  "

                    If InStr(xfromfile, xdatei_marker, vbBinaryCompare) > 0 Then

                        file_new = file_new + 1
                    End If

                End If

                ' Counts at most one newer file per line, trying the English marker first and the
                ' German one only if it is absent.
                xdatei_marker = "    Newer     "

                If InStr(xfromfile, xdatei_marker, vbBinaryCompare) > 0 Then

                    file_newer = file_newer + 1
                Else
                    xdatei_marker = "    Neuer     "

                    If InStr(xfromfile, xdatei_marker, vbBinaryCompare) > 0 Then

                        file_newer = file_newer + 1
                    End If

                End If

                ' End marker. As with the start, the stored text still includes the marker.
                ipos = InStr(xfromfile, "Ended : ", vbBinaryCompare)

                If ipos <> 0 Then

                    ipos = InStr(xfromfile, "Ended : ", vbBinaryCompare)
                    xende_text = Trim(Mid(xfromfile, ipos))
                Else

                    ipos = InStr(xfromfile, "   Beendet:", vbBinaryCompare)

                    If ipos <> 0 Then

                        ipos = InStr(xfromfile, "   Beendet:", vbBinaryCompare)
                        xende_text = Trim(Mid(xfromfile, ipos))
                    End If

                End If


                ' The directories summary is only checked for presence below and is not used for
                ' any value.
                ipos = InStr(xfromfile, "Dirs : ", vbBinaryCompare)

                If ipos <> 0 Then

                    ipos = InStr(xfromfile, "Dirs : ", vbBinaryCompare)
                    xdirs_text = Trim(Mid(xfromfile, ipos))
                Else

                    ipos = InStr(xfromfile, "Verzeich.:", vbBinaryCompare)

                    If ipos <> 0 Then

                        ipos = InStr(xfromfile, "Verzeich.:", vbBinaryCompare)
                        xdirs_text = Trim(Mid(xfromfile, ipos))
                    End If

                End If


                ' The files summary line is parsed later for the copied, extra and failed counts.
                ipos = InStr(xfromfile, "Files : ", vbBinaryCompare)

                If ipos <> 0 Then

                    ipos = InStr(xfromfile, "Files : ", vbBinaryCompare)
                    xfiles_text = Trim(Mid(xfromfile, ipos))
                Else

                    ipos = InStr(xfromfile, "Dateien:", vbBinaryCompare)

                    If ipos <> 0 Then

                        ipos = InStr(xfromfile, "Dateien:", vbBinaryCompare)

                        xfiles_text = Trim(Mid(xfromfile, ipos))
                    End If

                End If


                ' The bytes summary is optional. If it is never found, the byte helpers receive an
                ' empty string.
                ipos = InStr(xfromfile, "Bytes : ", vbBinaryCompare)

                If ipos <> 0 Then

                    ipos = InStr(xfromfile, "Bytes : ", vbBinaryCompare)


                    xbytes_text = Trim(Mid(xfromfile, ipos))
                Else

                    ipos = InStr(xfromfile, "    Bytes:", vbBinaryCompare)

                    If ipos <> 0 Then

                        ipos = InStr(xfromfile, "    Bytes:", vbBinaryCompare)

                        xbytes_text = Trim(Mid(xfromfile, ipos))
                    End If

                End If

            End While

            End Using

        Catch ex As Exception
            ' Any exception while reading the file, including the open, marks the row and leaves
            ' all parsed values unset.
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Log-Datei kann nicht eingelesen werden  (Eintrag " & xrow + 1 & "  / " & Err.Description & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub

        End Try


        ' Start, end, dirs and files markers are required, checked in that order. The bytes
        ' summary is not required.
        If xstart_text = "" Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Start-Sequenz nicht gefunden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        If xende_text = "" Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Ende-Sequenz nicht gefunden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        If xdirs_text = "" Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Dirs-Sequenz nicht gefunden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        If xfiles_text = "" Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Files-Sequenz nicht gefunden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        Dim h As New Class_RobocopyLogs
        Dim xstart As Date
        Dim xende As Date

        ' German logs go to text_to_date_dt and all others to text_to_date. Both are methods of
        ' Class_RobocopyLogs.
        If xlang = "de" Then
            xstart_text = Replace(xstart_text, "Gestartet:", "")

            xstart = h.text_to_date_dt(xstart_text)
        Else

            xstart_text = Replace(xstart_text, "Started :", "")

            xstart = h.text_to_date(xstart_text)
        End If

        ' A parsed date before the year 2000, such as the Date default of 1 January 0001, is
        ' treated as a failed parse.
        If Year(xstart) < 2000 Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Start-Sequenz (" & xstart_text & ") konnte nicht interpretiert werden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()

            Exit Sub
        End If

        ' The start is stored before the end is parsed, so it stays in the row even if parsing the
        ' end fails.
        dt_robocopy.Rows.Item(xrow)("start") = xstart
        dt_robocopy.AcceptChanges()

        If xlang = "de" Then
            ' Strips the end marker from the text before it is parsed.
            xende_text = Replace(xende_text, "Beendet: ", "")
            xende = h.text_to_date_dt(xende_text)
        Else
            xende_text = Replace(xende_text, "Ended :", "")

            xende = h.text_to_date(xende_text)
        End If


        If Year(xende) < 2000 Then
            dt_robocopy.Rows.Item(xrow)("error") = True
            dt_robocopy.Rows.Item(xrow)("message") = "Ende-Sequenz (" & xende_text & ") konnte nicht interpretiert werden (Eintrag " & xrow + 1 & ")"

            dt_robocopy.AcceptChanges()
            Exit Sub
        End If

        dt_robocopy.Rows.Item(xrow)("ende") = xende
        dt_robocopy.AcceptChanges()

        'end of getting the values

        Dim tt_dif As TimeSpan = xende - xstart


        Dim xdauer As String

        xdauer = ""


        ' The text grows from seconds upward, and a unit is prefixed only when it is greater than
        ' zero. A span of 3725 seconds is 1 h, 2 min, 5 s and gives "1 Std 2 Min 5 Sek". A span of
        ' one day and 7 seconds gives "1 Tag 7 Sek", because zero hours and zero minutes are left
        ' out.
        xdauer = tt_dif.Seconds & " Sek"

        If tt_dif.Minutes > 0 Then xdauer = tt_dif.Minutes & " Min " & xdauer


        If tt_dif.Hours > 0 Then xdauer = tt_dif.Hours & " Std " & xdauer
        If tt_dif.Days > 0 Then xdauer = tt_dif.Days & " Tag " & xdauer

        dt_robocopy.Rows.Item(xrow)("dauer") = xdauer


        Dim file_copied As Int32
        Dim file_extra As Int32

        ' The copied, extra and failed counts come from the files summary line and the byte
        ' figures from the bytes line, each read according to the log language.
        file_copied = h.file_copied(xfiles_text, xlang)
        file_extra = h.file_extra(xfiles_text, xlang)

        ' The byte totals are kept as strings and written to the row as returned.
        Dim file_extra_bytes As String = h.file_extra_bytes(xbytes_text, xlang)

        Dim file_copied_bytes As String = h.file_copied_bytes(xbytes_text, xlang)

        Dim file_failed As Int32

        file_failed = h.file_failed(xfiles_text, xlang)


        dt_robocopy.Rows.Item(xrow)("file_copied") = file_copied
        dt_robocopy.Rows.Item(xrow)("file_new") = file_new
        dt_robocopy.Rows.Item(xrow)("file_newer") = file_newer
        dt_robocopy.Rows.Item(xrow)("file_extra") = file_extra
        dt_robocopy.Rows.Item(xrow)("file_failed") = file_failed
        dt_robocopy.Rows.Item(xrow)("file_copied_bytes") = file_copied_bytes
        dt_robocopy.Rows.Item(xrow)("file_extra_bytes") = file_extra_bytes

        ' Any failed file turns the row into an error even though parsing succeeded. For example,
        ' 3 failures give "3 Dateien wurden nicht gesichert".
        If file_failed > 0 Then
            dt_robocopy.Rows.Item(xrow)("error") = True

            If file_failed = 1 Then
                dt_robocopy.Rows.Item(xrow)("message") = "1 Datei wurde nicht gesichert"

            Else
                dt_robocopy.Rows.Item(xrow)("message") = file_failed & " Dateien wurden nicht gesichert"
            End If

        End If

        ' An optional age limit in hours. With max_stunden = 24, a run that started more than 24
        ' hours before Now is reported as out of date, and this message replaces the failed-file
        ' message.
        If Not IsDBNull(dt_robocopy.Rows.Item(xrow)("max_stunden")) Then

            If xstart < DateAdd(DateInterval.Hour, dt_robocopy.Rows.Item(xrow)("max_stunden") * -1, Now) Then
                dt_robocopy.Rows.Item(xrow)("error") = True
                dt_robocopy.Rows.Item(xrow)("message") = "Log-Datei ist nicht aktuell"
            End If

        End If

        ' Commits the duration and count columns written since the last AcceptChanges.
        dt_robocopy.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Builds one HTML document with inline CSS. Each dt_robocopy row gets a heading, red for
    ''' errors and navy otherwise, and is followed by its detail lines. Logs within the size limits
    ''' are collected as attachments along the way. The subject reflects whether any row had an
    ''' error. Returns the result of Helpers.send_mail, or False if an exception occurs before or
    ''' during sending.
    ''' </summary>
    Function create_mail() As Boolean
        ' Room for 101 attachment paths, at indexes 0 to 100. i is both the next free slot and the
        ' count passed to send_mail.
        Dim xprotokoll(100) As String
        Dim i As Int32 = 0
        create_mail = False

        Dim xindex As Int32
        Dim xtext As String = ""
        Dim row As DataRow
        Dim p_text As String

        Dim h As New Class_RobocopyLogs

        ' Becomes True as soon as one row is an error or has a null error value. It decides both
        ' the subject and the error flag passed to send_mail.
        Dim xerror_global As Boolean = False

        Try
            xtext = "<html><head><title>Überwachung</title>"


            p_text = ""


            xtext = xtext & "<style type='text/css'>"
            xtext = xtext & "h1 { font-family:Verdana; font-size:10pt; font-weight:bold; color:navy; } "
            xtext = xtext & "h2 { font-family:Verdana; font-size:10pt; font-weight:bold; color:red; } "
            xtext = xtext & "h3 { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } "
            xtext = xtext & "h4 { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } "
            xtext = xtext & "h5 { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } "

            xtext = xtext & "span.OK { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } "
            xtext = xtext & "span.error { font-family:Verdana; font-size:7pt; font-weight:normal; color:red; } "
            xtext = xtext & "span.OK_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } "
            xtext = xtext & "span.error_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } "

            xtext = xtext & "</style></head>"

            xtext = xtext & "<body style=" & Chr(34) & "font-family:Verdana; font-size:8pt; font-weight:normal; color:black; &" & Chr(34) & ">"

            Dim xattachment_size As Double
            xattachment_size = 0


            Dim xmax_attachment_size As Object
            ' Both limits are compared with the KiB sizes from Log_Size_kb, so 2000 and 4000 act
            ' as KiB values.
            xmax_attachment_size = Database.GetValueOrDefault(dt_einstellungen, 0, "max_attachment_size", 2000)

            Dim xlog_size As Double = 0
            Dim xmax_mail_size As Double
            xmax_mail_size = Database.GetValueOrDefault(dt_einstellungen, 0, "max_mail_size", 4000)

            For xindex = 0 To dt_robocopy.Rows.Count - 1

                row = dt_robocopy.Rows.Item(xindex)

                xlog_size = 0

                Try

                    ' A row whose error column is null is also reported as an error.
                    If IsDBNull(row.Item("error")) Then

                        p_text = "<span class =" & Chr(34) & "error" & Chr(34) & ">"

                        xerror_global = True
                        xtext = xtext & "<h2>"
                        xtext = xtext & row.Item("log_datei")
                        If Not IsDBNull(row.Item("dauer")) Then
                            xtext = xtext & " (Dauer: " & row.Item("dauer") & ")"

                        End If
                        xtext = xtext & "</h2>"
                    ElseIf row.Item("error") = True Then

                        p_text = "<span class =" & Chr(34) & "error" & Chr(34) & ">"

                        xerror_global = True
                        xtext = xtext & "<h2>"
                        xtext = xtext & row.Item("log_datei")
                        If Not IsDBNull(row.Item("dauer")) Then
                            xtext = xtext & " (Dauer: " & row.Item("dauer") & ")"

                        End If
                        xtext = xtext & "</h2>"
                    Else

                        p_text = "<span class =" & Chr(34) & "OK" & Chr(34) & ">"

                        xtext = xtext & "<h1>"
                        xtext = xtext & row.Item("log_datei")
                        If Not IsDBNull(row.Item("dauer")) Then
                            xtext = xtext & " (Dauer: " & row.Item("dauer") & ")"

                        End If
                        xtext = xtext & "</h1>"

                    End If

                Catch ex As Exception

                    ' An exception while writing the heading is shown and logged, but the row's
                    ' detail lines are still added.
                    h.status_fehler_show("Fehler beim Versenden des Mails: create_mail() Error ermitteln -> " & Err.Description, True)

                    Helpers.write_eventlog("Fehler beim Versenden des Mails: create_mail()  Error ermitteln -> " & Err.Description, True)

                End Try


                ' The current row's log size in KiB. It is reset for every row and decides whether
                ' this one log is attached.
                xlog_size = 0

                If Not IsDBNull(row.Item("Log_Size_kb")) Then
                    xlog_size = row.Item("Log_Size_kb")

                    ' p_text opens a span with the error or OK class chosen above, so the detail
                    ' lines match the heading colour.
                    xtext = xtext & p_text


                    xtext = xtext & "Logfile-Größe: " & h.logfile_size_text(row.Item("Log_Size_kb"))
                    xtext = xtext & "</span><br>"
                End If


                If Not IsDBNull(row.Item("start")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Beginn: " & row.Item("start")
                    xtext = xtext & "</span><br>"
                End If
                If Not IsDBNull(row.Item("Ende")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Ende: " & row.Item("Ende")
                    xtext = xtext & "</span><br>"
                End If
                If Not IsDBNull(row.Item("File_Failed")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Files (failed): " & row.Item("file_failed")
                    xtext = xtext & "</span><br>"
                End If


                If Not IsDBNull(row.Item("File_copied")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Files (copied): " & row.Item("file_copied")
                    If Not IsDBNull(row.Item("file_copied_bytes")) Then
                        xtext = xtext & " (" & row.Item("file_copied_bytes") & ")"
                    End If
                    xtext = xtext & "</span><br>"
                End If

                If Not IsDBNull(row.Item("File_new")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Files (new): " & row.Item("file_new")
                    xtext = xtext & "</span><br>"
                End If
                If Not IsDBNull(row.Item("File_newer")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Files (newer): " & row.Item("file_newer")
                    xtext = xtext & "</span><br>"
                End If

                If Not IsDBNull(row.Item("File_extra")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Files (extra): " & row.Item("file_extra")
                    If Not IsDBNull(row.Item("file_extra_bytes")) Then
                        xtext = xtext & " (" & row.Item("file_extra_bytes") & ")"
                    End If

                    xtext = xtext & "</span><br>"
                End If
                If Not IsDBNull(row.Item("Message")) Then
                    xtext = xtext & p_text
                    xtext = xtext & "Fehler: " & row.Item("Message")
                    xtext = xtext & "</span><br>"
                End If

                xtext = xtext & "<br><br>"

                Try

                    ' Attaching logs is on unless the setting turns it off.
                    If Database.GetValueOrDefault(dt_einstellungen, 0, "attachment", True) = True Then

                        ' A log is attached only if it is below the per-file limit and the running
                        ' total stays below the mail limit. With the defaults 2000 and 4000, logs
                        ' of 1500, 1800 and 900 KiB in row order attach the first two (3300 KiB).
                        ' The third is skipped because 3300 + 900 = 4200. Later, smaller logs can
                        ' still fit.
                        If xlog_size > 0 And xlog_size < xmax_attachment_size Then

                            If xattachment_size + xlog_size < xmax_mail_size Then
                                If Not IsDBNull(row.Item("Log_datei")) Then

                                    If File.Exists(row.Item("Log_datei")) Then


                                        xprotokoll(i) = row.Item("Log_datei").ToString

                                        i = i + 1
                                        xattachment_size = xattachment_size + xlog_size
                                    End If
                                End If
                            End If

                        End If

                    End If

                Catch ex As Exception

                End Try
            Next

            xtext = xtext & "<br>"
            xtext = xtext & "<div>div_error_attachment</div>"

            ' Late-bound WScript.Network COM object. Its Computername property supplies the
            ' machine name for the footer.
            Dim wnet As Object = CreateObject("WScript.Network")

            xtext = xtext & "<h5>Version " & vversion & ", gestartet von " & wnet.Computername & " - " & Helpers.h_current_dir() & " </h5><br>"
            xtext = xtext & "</body></html>"


            '****** write a message
            Dim xsubject As String

            If xerror_global Then
                xsubject = "Backup Logs: FEHLER"
            Else
                xsubject = "Backup Logs: OK"
            End If

            ' Hands over the subject, HTML body, error flag, attachment array and attachment
            ' count. The empty strings are passed as the first four arguments.
            create_mail = Helpers.send_mail("", "", "", "", xsubject, True, xtext, xerror_global, xprotokoll, i)


        Catch ex As Exception

            ' Reached when building or sending the mail throws. The error is shown and logged, and
            ' the function keeps its initial False result.
            h.status_fehler_show("Fehler beim Versenden des Mails: create_mail() " & Err.Description, True)


            Helpers.write_eventlog("Fehler beim Versenden des Mails: create_mail() " & Err.Description, True)
        End Try
    End Function

End Module
