<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class einstellungen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(einstellungen))
        Me.SMTP_Server = New System.Windows.Forms.TextBox()
        Me.send_mail = New System.Windows.Forms.CheckBox()
        Me.SMTP_Server_text = New System.Windows.Forms.Label()
        Me.SMTP_from_text = New System.Windows.Forms.Label()
        Me.SMTP_from = New System.Windows.Forms.TextBox()
        Me.SMTP_cc_text = New System.Windows.Forms.Label()
        Me.SMTP_cc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SMTP_to = New System.Windows.Forms.TextBox()
        Me.mail_user_text = New System.Windows.Forms.Label()
        Me.mail_user = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.mail_pwd = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.backup_new_btn = New System.Windows.Forms.Button()
        Me.Log_datagridview = New System.Windows.Forms.DataGridView()
        Me.bearbeiten = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Server = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Database = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.aktive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.max_mail_size = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.max_attachment_size = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SMTP_SSL = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SMTP_Server_Port = New System.Windows.Forms.TextBox()
        Me.status = New System.Windows.Forms.Label()
        Me.Mail_test_btn = New System.Windows.Forms.Button()
        Me.save_btn = New System.Windows.Forms.Button()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Attachment = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.Log_datagridview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SMTP_Server
        '
        Me.SMTP_Server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_Server.Location = New System.Drawing.Point(17, 66)
        Me.SMTP_Server.Name = "SMTP_Server"
        Me.SMTP_Server.Size = New System.Drawing.Size(176, 23)
        Me.SMTP_Server.TabIndex = 1
        '
        'send_mail
        '
        Me.send_mail.AutoSize = True
        Me.send_mail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.send_mail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.send_mail.Location = New System.Drawing.Point(17, 16)
        Me.send_mail.Name = "send_mail"
        Me.send_mail.Size = New System.Drawing.Size(128, 17)
        Me.send_mail.TabIndex = 0
        Me.send_mail.Text = "SMTP Mail senden"
        Me.send_mail.UseVisualStyleBackColor = True
        '
        'SMTP_Server_text
        '
        Me.SMTP_Server_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_Server_text.Location = New System.Drawing.Point(17, 45)
        Me.SMTP_Server_text.Name = "SMTP_Server_text"
        Me.SMTP_Server_text.Size = New System.Drawing.Size(176, 21)
        Me.SMTP_Server_text.TabIndex = 2
        Me.SMTP_Server_text.Text = "SMTP Server"
        '
        'SMTP_from_text
        '
        Me.SMTP_from_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_from_text.Location = New System.Drawing.Point(17, 100)
        Me.SMTP_from_text.Name = "SMTP_from_text"
        Me.SMTP_from_text.Size = New System.Drawing.Size(176, 21)
        Me.SMTP_from_text.TabIndex = 4
        Me.SMTP_from_text.Text = "From (eMail-Adresse)"
        '
        'SMTP_from
        '
        Me.SMTP_from.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_from.Location = New System.Drawing.Point(17, 121)
        Me.SMTP_from.Name = "SMTP_from"
        Me.SMTP_from.Size = New System.Drawing.Size(325, 23)
        Me.SMTP_from.TabIndex = 6
        '
        'SMTP_cc_text
        '
        Me.SMTP_cc_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_cc_text.Location = New System.Drawing.Point(17, 162)
        Me.SMTP_cc_text.Name = "SMTP_cc_text"
        Me.SMTP_cc_text.Size = New System.Drawing.Size(450, 21)
        Me.SMTP_cc_text.TabIndex = 6
        Me.SMTP_cc_text.Text = "CC (optional, eMail-Adresse(n) mit ; trennen)"
        '
        'SMTP_cc
        '
        Me.SMTP_cc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_cc.Location = New System.Drawing.Point(17, 183)
        Me.SMTP_cc.Name = "SMTP_cc"
        Me.SMTP_cc.Size = New System.Drawing.Size(496, 23)
        Me.SMTP_cc.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(359, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 21)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To (eMail-Adresse)"
        '
        'SMTP_to
        '
        Me.SMTP_to.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_to.Location = New System.Drawing.Point(359, 121)
        Me.SMTP_to.Name = "SMTP_to"
        Me.SMTP_to.Size = New System.Drawing.Size(325, 23)
        Me.SMTP_to.TabIndex = 7
        '
        'mail_user_text
        '
        Me.mail_user_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_user_text.Location = New System.Drawing.Point(306, 45)
        Me.mail_user_text.Name = "mail_user_text"
        Me.mail_user_text.Size = New System.Drawing.Size(207, 21)
        Me.mail_user_text.TabIndex = 10
        Me.mail_user_text.Text = "User (SMTP Server)"
        '
        'mail_user
        '
        Me.mail_user.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_user.Location = New System.Drawing.Point(306, 66)
        Me.mail_user.Name = "mail_user"
        Me.mail_user.Size = New System.Drawing.Size(223, 23)
        Me.mail_user.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(538, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 21)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Password (SMTP Server)"
        '
        'mail_pwd
        '
        Me.mail_pwd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_pwd.Location = New System.Drawing.Point(538, 66)
        Me.mail_pwd.Name = "mail_pwd"
        Me.mail_pwd.Size = New System.Drawing.Size(146, 23)
        Me.mail_pwd.TabIndex = 5
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(10, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(725, 396)
        Me.TabControl1.TabIndex = 15
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.backup_new_btn)
        Me.TabPage1.Controls.Add(Me.Log_datagridview)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(717, 367)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Logs"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'backup_new_btn
        '
        Me.backup_new_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.backup_new_btn.Image = Global.Robocopy_Logs.My.Resources.Resources.document_add
        Me.backup_new_btn.Location = New System.Drawing.Point(14, 12)
        Me.backup_new_btn.Name = "backup_new_btn"
        Me.backup_new_btn.Size = New System.Drawing.Size(35, 25)
        Me.backup_new_btn.TabIndex = 1
        Me.backup_new_btn.UseVisualStyleBackColor = True
        '
        'Log_datagridview
        '
        Me.Log_datagridview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Log_datagridview.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.bearbeiten, Me.ID, Me.Server, Me.Database, Me.aktive})
        Me.Log_datagridview.Location = New System.Drawing.Point(14, 36)
        Me.Log_datagridview.Name = "Log_datagridview"
        Me.Log_datagridview.Size = New System.Drawing.Size(684, 317)
        Me.Log_datagridview.TabIndex = 0
        '
        'bearbeiten
        '
        Me.bearbeiten.FillWeight = 20.0!
        Me.bearbeiten.Frozen = True
        Me.bearbeiten.HeaderText = ""
        Me.bearbeiten.Image = Global.Robocopy_Logs.My.Resources.Resources.document_edit
        Me.bearbeiten.Name = "bearbeiten"
        Me.bearbeiten.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.bearbeiten.ToolTipText = "Eintrag bearbeiten"
        Me.bearbeiten.Width = 40
        '
        'ID
        '
        Me.ID.DataPropertyName = "ID"
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.Visible = False
        '
        'Server
        '
        Me.Server.DataPropertyName = "Server"
        Me.Server.HeaderText = "Server"
        Me.Server.Name = "Server"
        Me.Server.Width = 120
        '
        'Database
        '
        Me.Database.DataPropertyName = "Log_datei"
        Me.Database.HeaderText = "Log Datei"
        Me.Database.Name = "Database"
        Me.Database.Width = 445
        '
        'aktive
        '
        Me.aktive.DataPropertyName = "active"
        Me.aktive.HeaderText = "Aktiv"
        Me.aktive.Name = "aktive"
        Me.aktive.ReadOnly = True
        Me.aktive.ToolTipText = "Aktiv"
        Me.aktive.Width = 35
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Attachment)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.max_mail_size)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.max_attachment_size)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.SMTP_SSL)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.SMTP_Server_Port)
        Me.TabPage2.Controls.Add(Me.status)
        Me.TabPage2.Controls.Add(Me.send_mail)
        Me.TabPage2.Controls.Add(Me.SMTP_Server)
        Me.TabPage2.Controls.Add(Me.SMTP_Server_text)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.SMTP_from)
        Me.TabPage2.Controls.Add(Me.mail_pwd)
        Me.TabPage2.Controls.Add(Me.SMTP_from_text)
        Me.TabPage2.Controls.Add(Me.mail_user_text)
        Me.TabPage2.Controls.Add(Me.SMTP_cc)
        Me.TabPage2.Controls.Add(Me.mail_user)
        Me.TabPage2.Controls.Add(Me.SMTP_cc_text)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.SMTP_to)
        Me.TabPage2.Controls.Add(Me.Mail_test_btn)
        Me.TabPage2.Controls.Add(Me.save_btn)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(717, 367)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Mail"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(376, 261)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(242, 21)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Max. Mailgröße (alle Attachments) in KB"
        '
        'max_mail_size
        '
        Me.max_mail_size.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.max_mail_size.Location = New System.Drawing.Point(624, 259)
        Me.max_mail_size.Name = "max_mail_size"
        Me.max_mail_size.Size = New System.Drawing.Size(60, 23)
        Me.max_mail_size.TabIndex = 24
        Me.max_mail_size.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(17, 259)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(228, 21)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Max. Dateigröße (Attachment) in KB"
        '
        'max_attachment_size
        '
        Me.max_attachment_size.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.max_attachment_size.Location = New System.Drawing.Point(251, 256)
        Me.max_attachment_size.Name = "max_attachment_size"
        Me.max_attachment_size.Size = New System.Drawing.Size(60, 23)
        Me.max_attachment_size.TabIndex = 22
        Me.max_attachment_size.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(519, 189)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 21)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Testmail senden"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SMTP_SSL
        '
        Me.SMTP_SSL.AutoSize = True
        Me.SMTP_SSL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SMTP_SSL.Location = New System.Drawing.Point(265, 71)
        Me.SMTP_SSL.Name = "SMTP_SSL"
        Me.SMTP_SSL.Size = New System.Drawing.Size(15, 14)
        Me.SMTP_SSL.TabIndex = 3
        Me.SMTP_SSL.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(260, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 21)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "SSL"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(209, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 21)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Port"
        '
        'SMTP_Server_Port
        '
        Me.SMTP_Server_Port.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_Server_Port.Location = New System.Drawing.Point(209, 66)
        Me.SMTP_Server_Port.Name = "SMTP_Server_Port"
        Me.SMTP_Server_Port.Size = New System.Drawing.Size(36, 23)
        Me.SMTP_Server_Port.TabIndex = 2
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(167, 301)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(516, 46)
        Me.status.TabIndex = 16
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Mail_test_btn
        '
        Me.Mail_test_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Mail_test_btn.Image = Global.Robocopy_Logs.My.Resources.Resources.mail
        Me.Mail_test_btn.Location = New System.Drawing.Point(638, 183)
        Me.Mail_test_btn.Name = "Mail_test_btn"
        Me.Mail_test_btn.Size = New System.Drawing.Size(46, 27)
        Me.Mail_test_btn.TabIndex = 9
        Me.Mail_test_btn.UseVisualStyleBackColor = True
        '
        'save_btn
        '
        Me.save_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.save_btn.Image = Global.Robocopy_Logs.My.Resources.Resources.disk_blue
        Me.save_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.save_btn.Location = New System.Drawing.Point(17, 301)
        Me.save_btn.Name = "save_btn"
        Me.save_btn.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.save_btn.Size = New System.Drawing.Size(127, 47)
        Me.save_btn.TabIndex = 11
        Me.save_btn.Text = "Speichern"
        Me.save_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.save_btn.UseVisualStyleBackColor = True
        '
        'Timer_status_ausblenden
        '
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.FillWeight = 20.0!
        Me.DataGridViewImageColumn1.Frozen = True
        Me.DataGridViewImageColumn1.HeaderText = ""
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn1.ToolTipText = "Eintrag bearbeiten"
        Me.DataGridViewImageColumn1.Width = 25
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.FillWeight = 20.0!
        Me.DataGridViewImageColumn2.Frozen = True
        Me.DataGridViewImageColumn2.HeaderText = ""
        Me.DataGridViewImageColumn2.Image = Global.Robocopy_Logs.My.Resources.Resources.document_edit
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn2.ToolTipText = "Eintrag bearbeiten"
        Me.DataGridViewImageColumn2.Width = 25
        '
        'Attachment
        '
        Me.Attachment.AutoSize = True
        Me.Attachment.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Attachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Attachment.Location = New System.Drawing.Point(16, 225)
        Me.Attachment.Name = "Attachment"
        Me.Attachment.Size = New System.Drawing.Size(229, 17)
        Me.Attachment.TabIndex = 26
        Me.Attachment.Text = "Logdateien als Attachments mailen "
        Me.Attachment.UseVisualStyleBackColor = True
        '
        'einstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 421)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "einstellungen"
        Me.ShowInTaskbar = False
        Me.Text = "Einstellungen"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.Log_datagridview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SMTP_Server As System.Windows.Forms.TextBox
    Friend WithEvents send_mail As System.Windows.Forms.CheckBox
    Friend WithEvents SMTP_Server_text As System.Windows.Forms.Label
    Friend WithEvents SMTP_from_text As System.Windows.Forms.Label
    Friend WithEvents SMTP_from As System.Windows.Forms.TextBox
    Friend WithEvents SMTP_cc_text As System.Windows.Forms.Label
    Friend WithEvents SMTP_cc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SMTP_to As System.Windows.Forms.TextBox
    Friend WithEvents mail_user_text As System.Windows.Forms.Label
    Friend WithEvents mail_user As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mail_pwd As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents save_btn As System.Windows.Forms.Button
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents Timer_status_ausblenden As System.Windows.Forms.Timer
    Friend WithEvents Log_datagridview As System.Windows.Forms.DataGridView
    Friend WithEvents backup_new_btn As System.Windows.Forms.Button
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SMTP_Server_Port As System.Windows.Forms.TextBox
    Friend WithEvents SMTP_SSL As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Mail_test_btn As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewImageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents bearbeiten As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Server As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Database As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents aktive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents max_attachment_size As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents max_mail_size As System.Windows.Forms.TextBox
    Friend WithEvents Attachment As System.Windows.Forms.CheckBox
End Class
