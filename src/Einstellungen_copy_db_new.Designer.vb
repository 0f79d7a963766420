<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einstellungen_copy_db_new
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.destination_database = New System.Windows.Forms.TextBox()
        Me.optionen_chb = New System.Windows.Forms.CheckBox()
        Me.new_btn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.destination_db_verzeichnis = New System.Windows.Forms.TextBox()
        Me.status = New System.Windows.Forms.Label()
        Me.destination_server_text = New System.Windows.Forms.Label()
        Me.destination_server = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(297, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(189, 18)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Datenbankname"
        '
        'destination_database
        '
        Me.destination_database.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_database.Location = New System.Drawing.Point(300, 30)
        Me.destination_database.Name = "destination_database"
        Me.destination_database.Size = New System.Drawing.Size(345, 23)
        Me.destination_database.TabIndex = 39
        '
        'optionen_chb
        '
        Me.optionen_chb.AutoSize = True
        Me.optionen_chb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optionen_chb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optionen_chb.Location = New System.Drawing.Point(15, 73)
        Me.optionen_chb.Name = "optionen_chb"
        Me.optionen_chb.Size = New System.Drawing.Size(84, 17)
        Me.optionen_chb.TabIndex = 41
        Me.optionen_chb.Text = "Optionen"
        Me.optionen_chb.UseVisualStyleBackColor = True
        '
        'new_btn
        '
        Me.new_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.new_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.new_btn.Image = My.Resources.Resources.disk_blue
        Me.new_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.new_btn.Location = New System.Drawing.Point(21, 234)
        Me.new_btn.Name = "new_btn"
        Me.new_btn.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.new_btn.Size = New System.Drawing.Size(115, 48)
        Me.new_btn.TabIndex = 42
        Me.new_btn.Text = "Erstellen"
        Me.new_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.new_btn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 18)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Verzeichnis ( .mdf / .ldf )"
        '
        'destination_db_verzeichnis
        '
        Me.destination_db_verzeichnis.Enabled = False
        Me.destination_db_verzeichnis.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_db_verzeichnis.Location = New System.Drawing.Point(15, 123)
        Me.destination_db_verzeichnis.Name = "destination_db_verzeichnis"
        Me.destination_db_verzeichnis.Size = New System.Drawing.Size(630, 23)
        Me.destination_db_verzeichnis.TabIndex = 43
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(142, 234)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(503, 46)
        Me.status.TabIndex = 45
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'destination_server_text
        '
        Me.destination_server_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_server_text.ForeColor = System.Drawing.Color.Black
        Me.destination_server_text.Location = New System.Drawing.Point(12, 9)
        Me.destination_server_text.Name = "destination_server_text"
        Me.destination_server_text.Size = New System.Drawing.Size(187, 18)
        Me.destination_server_text.TabIndex = 47
        Me.destination_server_text.Text = "Server"
        '
        'destination_server
        '
        Me.destination_server.Enabled = False
        Me.destination_server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_server.Location = New System.Drawing.Point(15, 30)
        Me.destination_server.Name = "destination_server"
        Me.destination_server.Size = New System.Drawing.Size(265, 23)
        Me.destination_server.TabIndex = 46
        '
        'Einstellungen_copy_db_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 294)
        Me.Controls.Add(Me.destination_server_text)
        Me.Controls.Add(Me.destination_server)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.destination_db_verzeichnis)
        Me.Controls.Add(Me.new_btn)
        Me.Controls.Add(Me.optionen_chb)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.destination_database)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Einstellungen_copy_db_new"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Datenbank erstellen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents destination_database As TextBox
    Friend WithEvents optionen_chb As CheckBox
    Friend WithEvents new_btn As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents destination_db_verzeichnis As TextBox
    Friend WithEvents status As Label
    Friend WithEvents destination_server_text As Label
    Friend WithEvents destination_server As TextBox
End Class
