<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Label_version = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.Label()
        Me.Status_fehler = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.einstellungen_btn = New System.Windows.Forms.Button()
        Me.Timer_Maintenance_start = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Abbruch = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label_version
        '
        Me.Label_version.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_version.ForeColor = System.Drawing.Color.DimGray
        Me.Label_version.Location = New System.Drawing.Point(400, 8)
        Me.Label_version.Name = "Label_version"
        Me.Label_version.Size = New System.Drawing.Size(48, 14)
        Me.Label_version.TabIndex = 0
        Me.Label_version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.ForeColor = System.Drawing.Color.Navy
        Me.Status.Location = New System.Drawing.Point(12, 30)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(436, 40)
        Me.Status.TabIndex = 1
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Status_fehler
        '
        Me.Status_fehler.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status_fehler.ForeColor = System.Drawing.Color.Red
        Me.Status_fehler.Location = New System.Drawing.Point(12, 72)
        Me.Status_fehler.Name = "Status_fehler"
        Me.Status_fehler.Size = New System.Drawing.Size(436, 52)
        Me.Status_fehler.TabIndex = 2
        Me.Status_fehler.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = Global.Robocopy_Logs.My.Resources.Resources.forbidden
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(130, 132)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(30, 0, 30, 0)
        Me.Button1.Size = New System.Drawing.Size(200, 40)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Abbrechen"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'einstellungen_btn
        '
        Me.einstellungen_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.einstellungen_btn.Enabled = False
        Me.einstellungen_btn.Location = New System.Drawing.Point(344, 140)
        Me.einstellungen_btn.Name = "einstellungen_btn"
        Me.einstellungen_btn.Size = New System.Drawing.Size(104, 26)
        Me.einstellungen_btn.TabIndex = 4
        Me.einstellungen_btn.Text = "Einstellungen"
        Me.einstellungen_btn.UseVisualStyleBackColor = True
        '
        'Timer_Maintenance_start
        '
        Me.Timer_Maintenance_start.Enabled = True
        Me.Timer_Maintenance_start.Interval = 1000
        '
        'Timer_Abbruch
        '
        Me.Timer_Abbruch.Interval = 5000
        '
        'Timer_status_ausblenden
        '
        Me.Timer_status_ausblenden.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(460, 190)
        Me.Controls.Add(Me.einstellungen_btn)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Status_fehler)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Label_version)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Robocopy Logs"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label_version As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents Status_fehler As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents einstellungen_btn As System.Windows.Forms.Button
    Friend WithEvents Timer_Maintenance_start As System.Windows.Forms.Timer
    Friend WithEvents Timer_Abbruch As System.Windows.Forms.Timer
    Friend WithEvents Timer_status_ausblenden As System.Windows.Forms.Timer
End Class
