''' <summary>
''' Main window that drives a run. Button1 and the settings button hand off to other classes. A
''' start timer counts down, then reads the logs and optionally mails, and a second timer closes the
''' window afterwards.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call New Class_RobocopyLogs().start()
    End Sub

    Private Sub einstellungen_btn_Click(sender As Object, e As EventArgs) Handles einstellungen_btn.Click
        Call New Class_einstellungen().einstellungen_öffnen()
    End Sub

    ''' <summary>
    ''' Counts 5 seconds down in Status, then checks every entry's log and mails the report when
    ''' send_mail is on. Timer_Abbruch closes the program 5 seconds later.
    ''' </summary>
    Private Sub Timer_Maintenance_start_Tick(sender As Object, e As EventArgs) Handles Timer_Maintenance_start.Tick
        Dim sh As New Class_RobocopyLogs

        ' Each tick adds one. Ticks 1 to 4 show 4 down to 1 seconds left, and the fifth tick runs
        ' the check.
        vMaintenance_start_time_akt = vMaintenance_start_time_akt + 1
        If vMaintenance_start_time_akt < 5 Then
            sh.status_show("Start in " & 5 - vMaintenance_start_time_akt & " Sek ...", False)
            Exit Sub
        End If

        ' Stopped before the work starts, so the check and the mail happen only once.
        Timer_Maintenance_start.Enabled = False
        start_log()

        If Database.GetValueOrDefault(dt_einstellungen, 0, "send_mail", False) = True Then
            If create_mail() Then
                sh.status_show("Logs eingelesen, Mail wurde versendet.", False)
            Else
                sh.status_show("Logs eingelesen, Mail wurde nicht versendet.", True)
            End If
        Else
            sh.status_show("Logs eingelesen.", False)
        End If

        ' The form closes on Timer_Abbruch's first tick, 5 seconds after the final status was set.
        Timer_Abbruch.Interval = 5000
        Timer_Abbruch.Enabled = True
    End Sub

    Private Sub Timer_Abbruch_Tick(sender As Object, e As EventArgs) Handles Timer_Abbruch.Tick
        Me.Close()
    End Sub

    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Status.Text = ""
        Timer_status_ausblenden.Enabled = False
    End Sub

    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Runs on every repaint, so the corner shape is drawn again each time.
        Call New Class_Allgemein().form_rounded_corners(Me, 10, e)
    End Sub

End Class
