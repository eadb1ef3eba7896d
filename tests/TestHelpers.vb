<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: databases made from the program's schema, robocopy logs, and an SMTP listener on
''' 127.0.0.1 that keeps every mail it receives.
''' </summary>
Public Module TestHelpers

    Public ReadOnly AppFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Public Function temp_folder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "robocopy_logs_test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' A Robocopy_Logs.mdb made from the schema in folder (a new one when none is given).
    ''' </summary>
    Public Function new_database(Optional folder As String = Nothing) As String
        Dim db As String = Path.Combine(If(folder, temp_folder()), "Robocopy_Logs.mdb")
        sql(db, File.ReadAllText(Path.Combine(AppFolder, "Robocopy_Logs.sql")))
        Return db
    End Function

    Public Function sql(db As String, command As String, ParamArray values() As Object) As DataTable
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & db & ";Version=3")
            connection.Open()
            Using cmd As Mono.Data.Sqlite.SqliteCommand = connection.CreateCommand()
                cmd.CommandText = command
                For Each value As Object In values
                    cmd.Parameters.AddWithValue(Nothing, value)
                Next
                Dim result As New DataTable
                result.Load(cmd.ExecuteReader())
                Return result
            End Using
        End Using
    End Function

    Public Sub add_entry(db As String, id As Integer, server As Object, log_file As String, Optional hours As Integer = 24)
        sql(db, "INSERT INTO Logs (ID, Server, Log_Datei, max_stunden, active) VALUES (?, ?, ?, ?, 1)", id, server, log_file, hours)
    End Sub

    ''' <summary>
    ''' Stops the main window's countdown, so that no check run starts inside a test, and points the program at db, as InitializeApp and LoadSettings do.
    ''' </summary>
    Public Sub use_database(db As String)
        allgemein.MainForm.Timer_Maintenance_start.Enabled = False
        allgemein.v_db_name = db
        allgemein.v_db_zugriff_fehler = False
        Database.db_connect(1, "", "")
        allgemein.dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", False, "")
    End Sub

    ''' <summary>
    ''' A robocopy log as robocopy writes it, in English or German ("de"). files and bytes hold the
    ''' Total, Copied, Skipped, Mismatch, FAILED and Extras columns; leave names out of lines to drop
    ''' the start, end, dirs or files line.
    ''' </summary>
    Public Function robocopy_log(folder As String, lang As String, xstart As Date, xende As Date, files() As Object, bytes() As Object,
                                 Optional new_files As Integer = 0, Optional newer_files As Integer = 0,
                                 Optional lines As String = "start;end;dirs;files") As String
        Dim de As Boolean = (lang = "de")
        Dim culture As New Globalization.CultureInfo(If(de, "de-DE", "en-US"))
        Dim date_format As String = If(de, "dddd, d. MMMM yyyy HH:mm:ss", "ddd MMM dd HH:mm:ss yyyy")
        Dim text As New Text.StringBuilder
        Dim row = Function(label As String, values() As Object) label & String.Join("", Array.ConvertAll(values, Function(v) CStr(v).PadLeft(10)))

        text.AppendLine("-------------------------------------------------------------------------------")
        If lines.Contains("start") Then text.AppendLine(If(de, "  Gestartet: ", "  Started : ") & xstart.ToString(date_format, culture))
        For i As Integer = 1 To new_files
            text.AppendLine(vbTab & If(de, "    Neue Datei  ", "    New File  ") & vbTab & vbTab & "     120" & vbTab & "new" & i & ".txt")
        Next
        For i As Integer = 1 To newer_files
            text.AppendLine(vbTab & If(de, "    Neuer     ", "    Newer     ") & vbTab & vbTab & "     300" & vbTab & "newer" & i & ".txt")
        Next
        text.AppendLine("------------------------------------------------------------------------------")
        If lines.Contains("dirs") Then text.AppendLine(row(If(de, "Verzeich.:", "    Dirs :"), {2, 1, 1, 0, 0, 0}))
        If lines.Contains("files") Then text.AppendLine(row(If(de, "  Dateien:", "   Files :"), files))
        text.AppendLine(row(If(de, "    Bytes:", "   Bytes :"), bytes))
        If lines.Contains("end") Then text.AppendLine(If(de, "   Beendet: ", "   Ended : ") & xende.ToString(date_format, culture))

        Dim log_file As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".log")
        File.WriteAllText(log_file, text.ToString())
        Return log_file
    End Function

    ''' <summary>
    ''' The HTML part of a received mail, decoded from base64.
    ''' </summary>
    Public Function mail_html(message As String) As String
        Dim start As Integer = message.IndexOf(vbCrLf & vbCrLf, message.IndexOf("text/html", StringComparison.OrdinalIgnoreCase)) + 4
        Dim length As Integer = message.IndexOf(vbCrLf & vbCrLf, start) - start
        If length < 0 Then length = message.Length - start
        Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(message.Substring(start, length).Trim().Trim("."c)))
    End Function

End Module

''' <summary>
''' An SMTP listener on 127.0.0.1 that accepts every mail and keeps its text.
''' </summary>
Public Class SmtpSink
    Implements IDisposable

    Public ReadOnly Messages As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)

    Public Sub New()
        listener.Start()
        Dim thread As New Threading.Thread(AddressOf serve)
        thread.IsBackground = True
        thread.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    ''' <summary>
    ''' The next mail, or Nothing when none comes within the seconds given.
    ''' </summary>
    Public Function next_mail(Optional seconds As Integer = 10) As String
        Dim message As String = Nothing
        Messages.TryTake(message, seconds * 1000)
        Return message
    End Function

    Private Sub serve()
        Try
            Do
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                    Dim stream As Net.Sockets.NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream)
                    Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    writer.WriteLine("220 localhost")
                    Dim line As String = reader.ReadLine()
                    Do While line IsNot Nothing AndAlso Not line.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase)
                        If line.StartsWith("DATA", StringComparison.OrdinalIgnoreCase) Then
                            writer.WriteLine("354 go ahead")
                            Dim message As New Text.StringBuilder
                            line = reader.ReadLine()
                            Do While line <> "."
                                message.Append(line).Append(vbCrLf)
                                line = reader.ReadLine()
                            Loop
                            Messages.Add(message.ToString())
                        End If
                        writer.WriteLine("250 OK")
                        line = reader.ReadLine()
                    Loop
                    writer.WriteLine("221 bye")
                End Using
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub

End Class

Public Module DialogHelpers

    ''' <summary>
    ''' Answers the next modal message box with the button of the given result (Mono's buttons are
    ''' known by their text).
    ''' </summary>
    Public Sub answer_message_box(answer As DialogResult)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each open_form As Form In Application.OpenForms
                    For Each button As Button In open_form.Controls.OfType(Of Button)()
                        If open_form.Modal AndAlso button.Text = answer.ToString() Then
                            timer.Stop()
                            button.PerformClick()
                            Return
                        End If
                    Next
                Next
            End Sub
        timer.Start()
    End Sub

End Module
