' Shared helpers for sending mail, writing to the Windows event log, formatting SQL literals,
' reading INI values and converting WMI date strings, plus a Database module built around the
' single OleDb connection held in allgemein.Connection and an Update module that upgrades the
' einstellungen and logs tables step by step. send_mail reads its SMTP defaults from the
' einstellungen row and uses GetValueOrDefault so that NULL or missing columns fall back to fixed
' values. The scalar readers each open the shared connection, run one query and close it again, so
' callers pass only SQL text. db_connect only tests a connection string and always leaves the
' connection closed. update_tables relies on h_db_execute_sql catching its own errors, so a failed
' ALTER does not stop the later steps.
Imports System.Data.OleDb

Module Helpers
    Function h_current_dir() As String
        On Error Resume Next
        Dim l_path As String

        l_path = Application.ExecutablePath
        ' Cuts the path after its last backslash, so the result keeps the trailing separator and a
        ' file name can be appended directly; errors are skipped because of On Error Resume Next.
        h_current_dir = Left(l_path, InStrRev(l_path, "\"))
    End Function

    ''' <summary>
    ''' Only display type 1 sets a result; for any other xdarstellung every inner Select matches
    ''' nothing and the function returns Nothing.
    ''' </summary>
    Public Function h_wochentag(ByVal xdatum As String, ByVal xdarstellung As Byte) As String
        Dim l_tag As Integer
        ' With Sunday as the first day, Weekday gives 1 for Sunday through 7 for Saturday, which
        ' is the order of the Case branches below.
        l_tag = Weekday(xdatum, FirstDayOfWeek.Sunday)
        Select Case l_tag
            Case 1
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "So"
                End Select
            Case 2
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Mo"
                End Select
            Case 3
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Di"
                End Select
            Case 4
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Mi"
                End Select
            Case 5
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Do"
                End Select
            Case 6
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Fr"
                End Select
            Case 7
                Select Case xdarstellung
                    Case 1
                        h_wochentag = "Sa"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns True only after Send succeeds; every early exit or caught exception leaves the
    ''' initial False. Empty xfrom, xto and xcc are filled from the first einstellungen row, and
    ''' xattachments must be indexable from 0 to xattachments_count - 1.
    ''' </summary>
    Public Function send_mail(ByVal xfrom As String, ByVal xto As String, ByVal xcc As String, ByVal xbcc As String,
                              ByVal xsubject As String, ByVal xhtml As Boolean, ByVal xbody As String,
                              ByVal ximportance As Boolean, ByVal xattachments As Object, ByVal xattachments_count As Integer) As Boolean
        send_mail = False
        Dim l_attachment As String
        Dim xdb As New DataTable
        Dim l_log As New Class_RobocopyLogs
        Dim sp As New System.Net.Mail.SmtpClient
        Dim mp As New System.Net.Mail.MailMessage

        Try
            ' The settings come from row 0 of einstellungen; the direct Rows(0) reads below assume
            ' that row exists.
            xdb = class_h_db.db_to_dt("select * from einstellungen", False, "")

            Dim l_server As String = ""
            Dim l_port As Integer = 25
            Dim l_user As String = ""
            Dim l_pwd As String = ""
            Dim l_ssl As Boolean = False

            'Empfänger
            If xfrom = "" Then
                xfrom = xdb.Rows(0).Item("SMTP_from")
            End If

            If xto = "" Then
                xto = xdb.Rows(0).Item("SMTP_to")
            End If

            Dim l_attachment_error As String
            ' A list without ";" is added as one address; otherwise the list is split and each
            ' part is trimmed and added.
            If xto <> "" Then
                If InStr(xto, ";") = 0 Then
                    mp.To.Add(Trim(xto))
                Else
                    ' Adding a trailing ";" makes the last split element empty, so the loop to
                    ' UBound - 1 skips it: "a@x;b@y" becomes "a@x;b@y;", splits into three
                    ' elements and adds elements 0 and 1.
                    If Right(xto, 1) <> ";" Then
                        xto = xto & ";"
                    End If
                    Dim xto_split As String()
                    xto_split = Split(xto, ";")
                    For i = 0 To UBound(xto_split) - 1
                        mp.To.Add(Trim(xto_split(i)))
                    Next
                End If
            End If
            'CC
            If xcc = "" AndAlso Not IsDBNull(xdb.Rows(0).Item("SMTP_cc")) Then
                xcc = xdb.Rows(0).Item("SMTP_cc")
            End If
            ' CC uses the same trailing-semicolon split as the To list.
            If xcc <> "" Then
                If InStr(xcc, ";") = 0 Then
                    mp.CC.Add(Trim(xcc))
                Else
                    If Right(xcc, 1) <> ";" Then
                        xcc = xcc & ";"
                    End If
                    Dim xcc_split As String()
                    xcc_split = Split(xcc, ";")
                    For i = 0 To UBound(xcc_split) - 1
                        mp.CC.Add(Trim(xcc_split(i)))
                    Next
                End If
            End If
            'Absender festlegen
            If xfrom = "" Then
                ' GetValueOrDefault returns "" when the column is NULL or missing, so a NULL
                ' SMTP_from does not raise an error at this point.
                xfrom = Database.GetValueOrDefault(xdb, 0, "SMTP_from", "")
            End If

            ' Senders on this fixed domain may only mail when the support address is in To or CC.
            ' Otherwise the error is shown and logged and nothing is sent. When allowed, fixed
            ' server settings replace the database values; the password is the settings' mail_pwd.
            If Right(xfrom, 14) = "@maker.example" Then
                If InStr(xto, "support.contact@mail.example") = 0 And InStr(xcc, "support.contact@mail.example") = 0 Then '24.11.2020
                    l_log.status_fehler_show("Fehler beim Versenden des Mails: Ungültiger Empfänger", True)
                    Helpers.write_eventlog("Fehler beim Versenden des Mails: Ungültiger Empfänger", True)
                    Exit Function
                Else
                    l_server = "smtp.world4you.com"
                    l_port = 587
                    l_ssl = True
                    l_user = "status@maker.example"
                    l_pwd = Database.GetValueOrDefault(xdb, 0, "mail_pwd", "")
                End If
            Else
                l_server = Database.GetValueOrDefault(xdb, 0, "SMTP_Server", "")
                Try
                    ' Any conversion error falls back to port 25, the same value the variable
                    ' starts with.
                    l_port = Database.GetValueOrDefault(xdb, 0, "SMTP_Server_Port", 25)
                Catch ex As Exception
                    l_port = 25
                End Try

                If Database.GetValueOrDefault(xdb, 0, "SMTP_SSL", False) = True Then l_ssl = True
                ' mail_user and mail_pwd are copied only when they are not NULL, so a NULL column
                ' keeps the empty default and the credentials block below is skipped.
                If Not IsDBNull(xdb.Rows(0).Item("mail_user")) Then l_user = xdb.Rows(0).Item("mail_user")
                If Not IsDBNull(xdb.Rows(0).Item("mail_pwd")) Then l_pwd = xdb.Rows(0).Item("mail_pwd")
            End If

            sp.Host = l_server
            sp.Port = l_port

            ' Credentials are set only when both user and password are non-empty; otherwise the
            ' client keeps its default credential settings.
            If l_user <> "" And l_pwd <> "" Then
                Dim l_credential As New System.Net.NetworkCredential(l_user, l_pwd)
                sp.UseDefaultCredentials = False
                sp.Credentials = l_credential
            End If

            'authentication
            sp.EnableSsl = l_ssl ' muss true sein bei gmail
            ' SMTP_SSL in the database also turns SSL on for the fixed-domain branch, because it
            ' is checked again after l_ssl has been applied.
            If Database.GetValueOrDefault(xdb, 0, "SMTP_SSL", False) = True Then sp.EnableSsl = True

            mp.From = New System.Net.Mail.MailAddress(xfrom)
            If xbcc <> "" Then
                mp.Bcc.Add(xbcc)
            End If

            ' A False flag gives Low priority, not Normal.
            If ximportance = True Then
                mp.Priority = System.Net.Mail.MailPriority.High
            Else
                mp.Priority = System.Net.Mail.MailPriority.Low
            End If

            'attachments dranhängen

            l_attachment_error = ""
            If xattachments_count > 0 Then
                For i = 0 To xattachments_count - 1
                    Try
                        ' The path is stored before Add, so the error text names the file whose
                        ' attachment failed; if reading xattachments(i) itself throws, the
                        ' previous path stays in l_attachment.
                        l_attachment = xattachments(i)
                        mp.Attachments.Add(New System.Net.Mail.Attachment(xattachments(i)))
                    Catch ex As Exception
                        ' Errors are collected per file and separated with HTML line breaks, so
                        ' one bad attachment does not stop the others or the send.
                        l_attachment_error = l_attachment_error & "Attachment (" & l_attachment & ") add: " & Err.Description & "<br />"
                    End Try
                Next
            End If

            ' The collected messages are wrapped in a span with class "error" only when at least
            ' one attachment failed.
            If l_attachment_error <> "" Then
                l_attachment_error = "<span class =""error"">" & l_attachment_error
                l_attachment_error = l_attachment_error & "</span>"
            End If

            ' Only the first placeholder div is replaced, and when there are no errors it is
            ' replaced with an empty string, so the placeholder never reaches the recipient.
            xbody = Replace(xbody, "<div>div_error_attachment</div>", l_attachment_error, 1)

            mp.Subject = xsubject
            mp.IsBodyHtml = xhtml
            mp.Body = xbody
            ' Send is synchronous, so any SMTP failure is handled by the outer Catch, which shows
            ' and logs Err.Description.
            sp.Send(mp)
            send_mail = True

        Catch ex As Exception
            l_log.status_fehler_show("Fehler beim Versenden des Mails: " & Err.Description, True)
            Helpers.write_eventlog("Fehler beim Versenden des Mails: " & Err.Description, True)
        Finally
            ' Disposing the message also releases the attachment file streams; both objects are
            ' disposed on success and on failure.
            mp.Dispose()
            sp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Each failure is swallowed, so calling this never throws, even when the source cannot be
    ''' created or the entry cannot be written.
    ''' </summary>
    Public Sub write_eventlog(ByVal xmessage As String, ByVal xerror As Boolean)

        Dim l_typ As EventLogEntryType
        If xerror = True Then
            l_typ = EventLogEntryType.Error
        Else
            l_typ = EventLogEntryType.Information
        End If

        Try
            ' Creating an event source usually needs administrative rights; if that fails, the
            ' write below can still work when the source is already registered.
            If Not EventLog.SourceExists("RobocopyLogs") Then
                EventLog.CreateEventSource("RobocopyLogs", "System")
            End If
        Catch ex As Exception

        End Try

        Try
            Dim l_eventlog As New EventLog
            l_eventlog.Log = "System"
            l_eventlog.Source = "RobocopyLogs"
            l_eventlog.WriteEntry(xmessage, l_typ)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each date part is formatted on its own so that the separators are fixed characters and not
    ''' the culture's date separator. Type 1 gives a #MM/dd/yyyy HH:mm:ss# literal, type 2 a quoted
    ''' 'dd-MM-yyyy HH:mm:ss' string, and any other type returns Nothing.
    ''' </summary>
    Function h_sql_datum(ByVal xdate As Date, ByVal xtyp As Byte, ByVal xnull_uhr As Boolean) As String
        'sql-notation mm/dd/yyyy or dd-mm-yyyy
        Select Case xtyp
            Case 1
                'MM/dd/yyyy HH:mm:ss
                If xnull_uhr = False Then
                    h_sql_datum = "#" & Format(xdate, "MM") & "/" & Format(xdate, "dd") & "/" & Format(xdate, "yyyy") & " " & Format(xdate, "HH") & ":" & Format(xdate, "mm") & ":" & Format(xdate, "ss") & "#"
                Else
                    ' xnull_uhr replaces the time with midnight and keeps the date.
                    h_sql_datum = "#" & Format(xdate, "MM") & "/" & Format(xdate, "dd") & "/" & Format(xdate, "yyyy") & " " & "00:00:00" & "#"
                End If

            Case 2
                If xnull_uhr = False Then
                    h_sql_datum = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" & Format(xdate, "yyyy") & " " & Format(xdate, "HH") & ":" & Format(xdate, "mm") & ":" & Format(xdate, "ss") & "'"
                Else
                    h_sql_datum = "'" & Format(xdate, "dd") & "-" & Format(xdate, "MM") & "-" & Format(xdate, "yyyy") & " " & "00:00:00" & "'"
                End If
        End Select
    End Function

    ''' <summary>
    ''' Supports 0 to 3 decimal places through the fixed format strings below.
    ''' </summary>
    Function h_sql_zahl(ByVal xzahl As Double, ByVal xkommastellen As Byte) As String
        'kommazahl

        Dim l_format As String

        Select Case xkommastellen
            Case 0
                l_format = "0"
            Case 1
                l_format = "0.0"
            Case 2
                l_format = "0.00"
            Case 3
                l_format = "0.000"
        End Select

        ' Removes dots, then turns commas into dots: under a comma-decimal culture, 3.5 with 2
        ' places formats as "3,50" and becomes "3.50".
        h_sql_zahl = Replace(Replace(Format(xzahl, l_format), ".", ""), ",", ".")
    End Function

    ''' <summary>
    ''' Returns the value of the first line that begins with xeintrag, or "" if the file is missing
    ''' or no line matches. Read errors are skipped because of On Error Resume Next.
    ''' </summary>
    Function h_ini_einlesen(ByVal xdatei As String, ByVal xeintrag As String) As String
        'Rückgabewerte: "" .... nichts gefunden
        On Error Resume Next
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")
        Dim ts As Object
        Dim xstring As String

        If fso.FileExists(xdatei) = False Then
            h_ini_einlesen = ""
            Exit Function
        End If

        ts = fso.OpenTextFile(xdatei, 1)

        While Not ts.AtEndOfStream
            xstring = ts.ReadLine

            ' A prefix comparison: the rest of the line after the key is trimmed, and one leading
            ' "=" is removed if present, so both "key = v" and "key v" give "v".
            If Left(xstring, Len(xeintrag)) = xeintrag Then
                xstring = Mid(xstring, Len(xeintrag) + 1)
                xstring = Trim(xstring)
                If Left(xstring, 1) = "=" Then
                    xstring = Mid(xstring, 2)
                End If
                xstring = Trim(xstring)

                h_ini_einlesen = xstring
                ts.Close()
                Exit Function
            End If
        End While
        ts.Close()
        h_ini_einlesen = ""
    End Function

    ''' <summary>
    ''' Uses the Scripting.FileSystemObject COM object; if it cannot be created, the error is
    ''' skipped and the result stays False.
    ''' </summary>
    Function h_existiert_datei(ByVal xdatei As String) As Boolean
        On Error Resume Next
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")

        If fso.FileExists(xdatei) = True Then
            h_existiert_datei = True
        Else
            h_existiert_datei = False
        End If
    End Function

    Function h_existiert_ordner(ByVal xordner As String) As Boolean
        On Error Resume Next
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")

        If fso.FolderExists(xordner) = True Then
            h_existiert_ordner = True
        Else
            h_existiert_ordner = False
        End If
    End Function

    ''' <summary>
    ''' Builds a yyyyMMddHHmmss string with a zero-padded month, day and time, for example 9:05:07
    ''' becomes "090507", or "000000" when xnull_uhr is set.
    ''' </summary>
    Function date_to_wmidate(ByVal xdate As Date, ByVal xnull_uhr As Boolean) As String
        Dim l_wmidate As String

        l_wmidate = DatePart(DateInterval.Year, xdate)
        l_wmidate = l_wmidate & Format(DatePart(DateInterval.Month, xdate), "00")
        l_wmidate = l_wmidate & Format(DatePart(DateInterval.Day, xdate), "00")

        If xnull_uhr = True Then
            l_wmidate = l_wmidate & "000000"
        Else
            l_wmidate = l_wmidate & Format(DatePart(DateInterval.Hour, xdate), "00")
            l_wmidate = l_wmidate & Format(DatePart(DateInterval.Minute, xdate), "00")
            l_wmidate = l_wmidate & Format(DatePart(DateInterval.Second, xdate), "00")
        End If

        l_wmidate = l_wmidate & ".000000"
        ' The microseconds and the offset suffix are fixed text, so the offset part is the same
        ' for every input date.
        l_wmidate = l_wmidate & "+060"

        date_to_wmidate = l_wmidate
    End Function

    Function wmidate_to_date(ByVal xwmidate As String) As Date
        Dim l_date As Date

        ' Reads the first 14 characters by position as year, month, day, hour, minute and second,
        ' and joins them into "yyyy/MM/dd HH:mm:ss" text that is converted to Date when it is
        ' assigned.
        l_date = Mid(xwmidate, 1, 4) & "/" & Mid(xwmidate, 5, 2) & "/" & Mid(xwmidate, 7, 2) & " " & Mid(xwmidate, 9, 2) & ":" & Mid(xwmidate, 11, 2) & ":" & Mid(xwmidate, 13, 2)

        wmidate_to_date = l_date
    End Function

End Module

Module Database
    ''' <summary>
    ''' Errors are not raised to the caller; they are copied to Class_h.error_description and the
    ''' main form's error label, and DoEvents lets that label repaint.
    ''' </summary>
    Sub h_db_open()
        On Error Resume Next
        ' An already open connection is closed and reopened, so every caller starts with a freshly
        ' opened connection.
        If allgemein.Connection.State = ConnectionState.Open = True Then
            allgemein.Connection.Close()
            allgemein.Connection.Open()
        Else
            allgemein.Connection.Open()
        End If

        If Err.Number > 0 Then
            Class_h.error_description = Err.Description
            allgemein.MainForm.Status_fehler.Text = "Auf die Datenbank '" & allgemein.v_db_name & "' kann nicht zugegriffen werden"
            Application.DoEvents()
        End If
    End Sub

    Sub h_db_close()
        On Error Resume Next
        If allgemein.Connection.State = ConnectionState.Closed Then
            Exit Sub
        End If

        allgemein.Connection.Close()
    End Sub

    ''' <summary>
    ''' Type 1 builds a Jet connection string for an mdb file, and type 2 builds a SQL Server
    ''' connection with Windows integrated security, both naming allgemein.v_db_name; any other type
    ''' leaves the string Nothing.
    ''' </summary>
    Function db_connect(ByVal xtyp As Byte, ByVal xuser As String, ByVal xpwd As String) As Boolean
        'xtype 1: mdb File
        'xtype 2 SQL Server
        Dim l_con As String

        Select Case xtyp
            Case 1
                l_con = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & allgemein.v_db_name
            Case 2
                l_con = "Provider=SQLOLEDB;Data Source=" & allgemein.v_db_name & ";Integrated Security=SSPI"
        End Select

        allgemein.Connection.ConnectionString = l_con

        Try
            Call h_db_open()
            ' Because h_db_open catches its own errors, success is read from the connection state
            ' and not from an exception.
            db_connect = (allgemein.Connection.State = ConnectionState.Open)
        Catch exc As Exception
            Class_h.error_description = Err.Description
            db_connect = False
        Finally
            ' Closes in every case, so this function only tests whether the connection can be
            ' opened.
            Call h_db_close()
        End Try
    End Function

    ''' <summary>
    ''' A NULL result gives 0; the query is run a second time to fetch a non-NULL value.
    ''' </summary>
    Function h_get_db_wert_double(ByVal xsql As String) As Double
        'einen Wert vom Typ "double" aus der Datenbank auslesen
        h_db_open()
        Dim l_rs As New OleDb.OleDbCommand

        l_rs.CommandText = xsql
        l_rs.Connection = allgemein.Connection

        If IsDBNull(l_rs.ExecuteScalar) = True Then
            h_get_db_wert_double = 0
        Else
            h_get_db_wert_double = l_rs.ExecuteScalar
        End If

        h_db_close()
    End Function

    Function h_get_db_wert_string(ByVal xsql As String) As String
        'einen Wert vom Typ "string" aus der Datenbank auslesen
        h_db_open()
        Dim l_rs As New OleDb.OleDbCommand

        l_rs.CommandText = xsql
        l_rs.Connection = allgemein.Connection

        ' A NULL result gives a single space, not an empty string; other values are trimmed.
        If IsDBNull(l_rs.ExecuteScalar) = True Then
            h_get_db_wert_string = " "
        Else
            h_get_db_wert_string = Trim(l_rs.ExecuteScalar)
        End If
        h_db_close()
    End Function

    ''' <summary>
    ''' Any error, including a failed open or a failed conversion, leaves the initial False.
    ''' </summary>
    Function h_get_db_wert_boolean(ByVal xsql As String) As Boolean
        'einen Wert vom Typ "boolean" aus der Datenbank auslesen
        h_get_db_wert_boolean = False

        Try
            h_db_open()
            Dim l_rs As New OleDb.OleDbCommand

            l_rs.CommandText = xsql
            l_rs.Connection = allgemein.Connection

            If IsDBNull(l_rs.ExecuteScalar) = True Then
                h_get_db_wert_boolean = False
            Else
                h_get_db_wert_boolean = l_rs.ExecuteScalar
            End If
            h_db_close()
        Catch ex As Exception

        End Try
    End Function

    Function h_db_execute_sql(ByVal xsql As String) As Integer
        'sql-add_satz/update
        Dim rs As OleDb.OleDbCommand

        h_db_open()

        rs = New OleDb.OleDbCommand
        rs.Connection = allgemein.Connection
        rs.CommandText = xsql

        Try
            ' Returns the number of affected rows; on an error the connection is closed and the
            ' function returns 0.
            h_db_execute_sql = rs.ExecuteNonQuery()
        Catch exc As Exception
            h_db_close()
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Any exception, such as a missing column, a row index out of range or a Nothing table, also
    ''' returns xnullvalue, so callers never see an error from this function.
    ''' </summary>
    Function GetValueOrDefault(ByVal dt As DataTable, ByVal xrow As Integer, ByVal xcolumn As String, ByVal xnullvalue As Object) As Object
        '---------------------------------------------------------------
        'übergabe: dt, row, column, nullwert
        'rückgabe: wert laut übergebenem dt, null-wert
        'beschreibung: diese funktion entspricht der funktion in ms-access.
        'bei übergabe eines dataset und neuem datenwert, wird der 
        'übergebene datenwert returniert, wenn der datenwert=dbnull ist
        '------------------------------------------------------------
        GetValueOrDefault = xnullvalue

        Try
            If IsDBNull(dt.Rows(xrow).Item(xcolumn)) = True Then
                GetValueOrDefault = xnullvalue
            Else
                GetValueOrDefault = dt.Rows(xrow).Item(xcolumn)
            End If
        Catch ex As Exception
            GetValueOrDefault = xnullvalue
        End Try
    End Function

    Function h_get_db_wert_date(ByVal xsql As String) As Date
        'mit dieser funktion kann ein datum-wert aus db gelesen werden
        h_db_open()

        Dim l_rs As New OleDb.OleDbCommand

        l_rs.CommandText = xsql
        l_rs.Connection = allgemein.Connection

        ' On NULL the result is not assigned, so the caller gets the default Date value.
        If IsDBNull(l_rs.ExecuteScalar) = False Then
            h_get_db_wert_date = l_rs.ExecuteScalar
        End If

        h_db_close()
    End Function

End Module

Module Update
    Function update_prüfen(ByVal xversion As Integer) As Object
    End Function

    ''' <summary>
    ''' xversion is the version now stored in einstellungen. The GoTo jumps enter a chain of
    ''' labelled blocks that fall through to the end, so every step from that version upward runs
    ''' once, and each block ends by writing the next version number.
    ''' </summary>
    Sub update_tables(ByVal xversion As Integer)

        ' Version 1 runs everything from the first block; for example, version 3 jumps to
        ' version_3, runs that block and version_4, and ends with Version = 5. Versions outside 1
        ' to 4 change nothing.
        Select Case xversion
            Case 1
                'updateliste....
            Case 2
                GoTo version_2
            Case 3
                GoTo version_3
            Case 4
                GoTo version_4
            Case Else
                Exit Sub
        End Select

        h_db_execute_sql("ALTER TABLE einstellungen ADD COLUMN SMTP_Server_Port INT")
        h_db_execute_sql("ALTER TABLE einstellungen ADD COLUMN SMTP_SSL bit")
        ' New columns are filled with defaults right after they are added, so existing rows do not
        ' keep NULL in the SSL and port settings.
        h_db_execute_sql("UPDATE einstellungen SET SMTP_SSL = false")
        h_db_execute_sql("UPDATE einstellungen SET SMTP_Server_Port = 25")
        h_db_execute_sql("UPDATE einstellungen SET einstellungen.Version = 2")

version_2:
        h_db_execute_sql("ALTER TABLE logs ADD COLUMN active bit")
        h_db_execute_sql("UPDATE logs SET active = true")
        h_db_execute_sql("UPDATE einstellungen SET einstellungen.Version = 3")

version_3:
        h_db_execute_sql("ALTER TABLE einstellungen ADD COLUMN max_attachment_size INT")
        h_db_execute_sql("ALTER TABLE einstellungen ADD COLUMN max_mail_size INT")

        h_db_execute_sql("UPDATE einstellungen SET max_attachment_size = 2000")
        h_db_execute_sql("UPDATE einstellungen SET max_mail_size = 4000")
        h_db_execute_sql("UPDATE einstellungen SET einstellungen.Version = 4")

version_4:
        h_db_execute_sql("ALTER TABLE einstellungen ADD COLUMN attachment bit")

        h_db_execute_sql("UPDATE einstellungen SET attachment = true")
        ' 5 is the highest version written here; a later step needs a new label and a Case that
        ' jumps to it.
        h_db_execute_sql("UPDATE einstellungen SET einstellungen.Version = 5")
    End Sub
End Module
