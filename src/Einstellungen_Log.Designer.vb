<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einstellungen_Log
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Einstellungen_Log))
        Me.status = New System.Windows.Forms.Label()
        Me.Server = New System.Windows.Forms.TextBox()
        Me.Server_text = New System.Windows.Forms.Label()
        Me.Log_Datei = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.active = New System.Windows.Forms.CheckBox()
        Me.max_stunden = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Log_datei_btn = New System.Windows.Forms.Button()
        Me.delete_btn = New System.Windows.Forms.Button()
        Me.save_btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(183, 195)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(410, 46)
        Me.status.TabIndex = 18
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Server
        '
        Me.Server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Server.Location = New System.Drawing.Point(14, 76)
        Me.Server.Name = "Server"
        Me.Server.Size = New System.Drawing.Size(137, 23)
        Me.Server.TabIndex = 1
        '
        'Server_text
        '
        Me.Server_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Server_text.Location = New System.Drawing.Point(14, 55)
        Me.Server_text.Name = "Server_text"
        Me.Server_text.Size = New System.Drawing.Size(160, 18)
        Me.Server_text.TabIndex = 20
        Me.Server_text.Text = "Server"
        '
        'Log_Datei
        '
        Me.Log_Datei.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Log_Datei.Location = New System.Drawing.Point(14, 133)
        Me.Log_Datei.Name = "Log_Datei"
        Me.Log_Datei.Size = New System.Drawing.Size(637, 23)
        Me.Log_Datei.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 18)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Log-Datei (robocopy)"
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(8, 2)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(19, 21)
        Me.ID.TabIndex = 34
        Me.ID.Visible = False
        '
        'Timer_status_ausblenden
        '
        '
        'active
        '
        Me.active.AutoSize = True
        Me.active.Cursor = System.Windows.Forms.Cursors.Hand
        Me.active.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.active.Location = New System.Drawing.Point(14, 12)
        Me.active.Name = "active"
        Me.active.Size = New System.Drawing.Size(59, 17)
        Me.active.TabIndex = 0
        Me.active.Text = "aktiv"
        Me.active.UseVisualStyleBackColor = True
        '
        'max_stunden
        '
        Me.max_stunden.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.max_stunden.Location = New System.Drawing.Point(166, 76)
        Me.max_stunden.Name = "max_stunden"
        Me.max_stunden.Size = New System.Drawing.Size(46, 23)
        Me.max_stunden.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(166, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 18)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Std."
        '
        'Log_datei_btn
        '
        Me.Log_datei_btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Log_datei_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Log_datei_btn.Image = My.Resources.Resources.folder
        Me.Log_datei_btn.Location = New System.Drawing.Point(660, 129)
        Me.Log_datei_btn.Name = "Log_datei_btn"
        Me.Log_datei_btn.Size = New System.Drawing.Size(50, 31)
        Me.Log_datei_btn.TabIndex = 4
        Me.Log_datei_btn.TabStop = False
        Me.Log_datei_btn.UseVisualStyleBackColor = True
        '
        'delete_btn
        '
        Me.delete_btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.delete_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.delete_btn.Image = My.Resources.Resources.delete2
        Me.delete_btn.Location = New System.Drawing.Point(660, 210)
        Me.delete_btn.Name = "delete_btn"
        Me.delete_btn.Size = New System.Drawing.Size(50, 31)
        Me.delete_btn.TabIndex = 17
        Me.delete_btn.TabStop = False
        Me.delete_btn.UseVisualStyleBackColor = True
        '
        'save_btn
        '
        Me.save_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.save_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.save_btn.Image = My.Resources.Resources.disk_blue
        Me.save_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.save_btn.Location = New System.Drawing.Point(8, 195)
        Me.save_btn.Name = "save_btn"
        Me.save_btn.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.save_btn.Size = New System.Drawing.Size(156, 47)
        Me.save_btn.TabIndex = 16
        Me.save_btn.Text = "Speichern"
        Me.save_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.save_btn.UseVisualStyleBackColor = True
        '
        'Einstellungen_Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(736, 259)
        Me.Controls.Add(Me.Log_datei_btn)
        Me.Controls.Add(Me.max_stunden)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.active)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Log_Datei)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.delete_btn)
        Me.Controls.Add(Me.Server)
        Me.Controls.Add(Me.Server_text)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.save_btn)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Einstellungen_Log"
        Me.ShowInTaskbar = False
        Me.Text = "Einstellungen_backup"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents status As Label
    Friend WithEvents save_btn As Button
    Friend WithEvents Server As TextBox
    Friend WithEvents Server_text As Label
    Friend WithEvents delete_btn As Button
    Friend WithEvents Log_Datei As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ID As TextBox
    Friend WithEvents Timer_status_ausblenden As Timer
    Friend WithEvents active As CheckBox
    Friend WithEvents max_stunden As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Log_datei_btn As Button
End Class
