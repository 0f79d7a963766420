<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einstellungen_copy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Einstellungen_copy))
        Me.status = New System.Windows.Forms.Label()
        Me.source_Server = New System.Windows.Forms.TextBox()
        Me.Server_text = New System.Windows.Forms.Label()
        Me.Anmeldung_groupbox = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.source_SQL_pwd = New System.Windows.Forms.TextBox()
        Me.source_Anmeldung_user_rb = New System.Windows.Forms.RadioButton()
        Me.source_SQL_User = New System.Windows.Forms.TextBox()
        Me.source_Anmeldung_windows_rb = New System.Windows.Forms.RadioButton()
        Me.source_Backup_Folder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.source_Instance = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.source_Backup_Filename = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.active = New System.Windows.Forms.CheckBox()
        Me.source_Database = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.file_copy_delete_after_backup = New System.Windows.Forms.CheckBox()
        Me.file_destination = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.file_source = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.file_copy = New System.Windows.Forms.CheckBox()
        Me.Database_Determine = New System.Windows.Forms.Button()
        Me.Backup_Folder_btn = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.destination_User_restore = New System.Windows.Forms.CheckBox()
        Me.Destination_Database_new = New System.Windows.Forms.Button()
        Me.destination_server_gb = New System.Windows.Forms.GroupBox()
        Me.destination_server_anderer_rb = New System.Windows.Forms.RadioButton()
        Me.destination_server_gleich_rb = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.destination_server = New System.Windows.Forms.TextBox()
        Me.destination_Instance = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Destination_Database_determine = New System.Windows.Forms.Button()
        Me.destination_database = New System.Windows.Forms.TextBox()
        Me.destination_Restore_Filename = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.destination_anmeldung_gb = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.destination_SQL_pwd = New System.Windows.Forms.TextBox()
        Me.destination_Anmeldung_user_rb = New System.Windows.Forms.RadioButton()
        Me.destination_SQL_User = New System.Windows.Forms.TextBox()
        Me.Destination_Anmeldung_windows_rb = New System.Windows.Forms.RadioButton()
        Me.delete_btn = New System.Windows.Forms.Button()
        Me.save_btn = New System.Windows.Forms.Button()
        Me.Anmeldung_groupbox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.destination_server_gb.SuspendLayout()
        Me.destination_anmeldung_gb.SuspendLayout()
        Me.SuspendLayout()
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(239, 568)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(561, 46)
        Me.status.TabIndex = 18
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'source_Server
        '
        Me.source_Server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Server.Location = New System.Drawing.Point(20, 42)
        Me.source_Server.Name = "source_Server"
        Me.source_Server.Size = New System.Drawing.Size(154, 23)
        Me.source_Server.TabIndex = 1
        '
        'Server_text
        '
        Me.Server_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Server_text.ForeColor = System.Drawing.Color.Black
        Me.Server_text.Location = New System.Drawing.Point(20, 21)
        Me.Server_text.Name = "Server_text"
        Me.Server_text.Size = New System.Drawing.Size(160, 18)
        Me.Server_text.TabIndex = 20
        Me.Server_text.Text = "SQL Server"
        '
        'Anmeldung_groupbox
        '
        Me.Anmeldung_groupbox.Controls.Add(Me.Label3)
        Me.Anmeldung_groupbox.Controls.Add(Me.source_SQL_pwd)
        Me.Anmeldung_groupbox.Controls.Add(Me.source_Anmeldung_user_rb)
        Me.Anmeldung_groupbox.Controls.Add(Me.source_SQL_User)
        Me.Anmeldung_groupbox.Controls.Add(Me.source_Anmeldung_windows_rb)
        Me.Anmeldung_groupbox.Location = New System.Drawing.Point(20, 71)
        Me.Anmeldung_groupbox.Name = "Anmeldung_groupbox"
        Me.Anmeldung_groupbox.Size = New System.Drawing.Size(342, 171)
        Me.Anmeldung_groupbox.TabIndex = 3
        Me.Anmeldung_groupbox.TabStop = False
        Me.Anmeldung_groupbox.Text = "Anmeldung"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(41, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(146, 17)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Kennwort (SQL-Server)"
        '
        'source_SQL_pwd
        '
        Me.source_SQL_pwd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_SQL_pwd.Location = New System.Drawing.Point(44, 131)
        Me.source_SQL_pwd.Name = "source_SQL_pwd"
        Me.source_SQL_pwd.Size = New System.Drawing.Size(279, 23)
        Me.source_SQL_pwd.TabIndex = 7
        '
        'source_Anmeldung_user_rb
        '
        Me.source_Anmeldung_user_rb.AutoSize = True
        Me.source_Anmeldung_user_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.source_Anmeldung_user_rb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Anmeldung_user_rb.ForeColor = System.Drawing.Color.Black
        Me.source_Anmeldung_user_rb.Location = New System.Drawing.Point(22, 62)
        Me.source_Anmeldung_user_rb.Name = "source_Anmeldung_user_rb"
        Me.source_Anmeldung_user_rb.Size = New System.Drawing.Size(189, 17)
        Me.source_Anmeldung_user_rb.TabIndex = 5
        Me.source_Anmeldung_user_rb.Text = "Benutzername (SQL-Server)"
        Me.source_Anmeldung_user_rb.UseVisualStyleBackColor = True
        '
        'source_SQL_User
        '
        Me.source_SQL_User.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_SQL_User.Location = New System.Drawing.Point(44, 85)
        Me.source_SQL_User.Name = "source_SQL_User"
        Me.source_SQL_User.Size = New System.Drawing.Size(279, 23)
        Me.source_SQL_User.TabIndex = 6
        '
        'source_Anmeldung_windows_rb
        '
        Me.source_Anmeldung_windows_rb.AutoSize = True
        Me.source_Anmeldung_windows_rb.Checked = True
        Me.source_Anmeldung_windows_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.source_Anmeldung_windows_rb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Anmeldung_windows_rb.ForeColor = System.Drawing.Color.Black
        Me.source_Anmeldung_windows_rb.Location = New System.Drawing.Point(22, 27)
        Me.source_Anmeldung_windows_rb.Name = "source_Anmeldung_windows_rb"
        Me.source_Anmeldung_windows_rb.Size = New System.Drawing.Size(175, 17)
        Me.source_Anmeldung_windows_rb.TabIndex = 4
        Me.source_Anmeldung_windows_rb.TabStop = True
        Me.source_Anmeldung_windows_rb.Text = "Windows Authentifizierung"
        Me.source_Anmeldung_windows_rb.UseVisualStyleBackColor = True
        '
        'source_Backup_Folder
        '
        Me.source_Backup_Folder.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Backup_Folder.Location = New System.Drawing.Point(20, 330)
        Me.source_Backup_Folder.Name = "source_Backup_Folder"
        Me.source_Backup_Folder.Size = New System.Drawing.Size(136, 23)
        Me.source_Backup_Folder.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 309)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 21)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Verzeichnis (Backup)"
        '
        'source_Instance
        '
        Me.source_Instance.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Instance.Location = New System.Drawing.Point(205, 42)
        Me.source_Instance.Name = "source_Instance"
        Me.source_Instance.Size = New System.Drawing.Size(154, 23)
        Me.source_Instance.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(200, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(154, 18)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Instanz (optional)"
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(8, 2)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(19, 21)
        Me.ID.TabIndex = 34
        Me.ID.Visible = False
        '
        'source_Backup_Filename
        '
        Me.source_Backup_Filename.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Backup_Filename.Location = New System.Drawing.Point(202, 330)
        Me.source_Backup_Filename.Name = "source_Backup_Filename"
        Me.source_Backup_Filename.Size = New System.Drawing.Size(174, 23)
        Me.source_Backup_Filename.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(202, 309)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 21)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Dateiname (Backup, optional)"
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
        'source_Database
        '
        Me.source_Database.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_Database.Location = New System.Drawing.Point(23, 278)
        Me.source_Database.Name = "source_Database"
        Me.source_Database.Size = New System.Drawing.Size(291, 23)
        Me.source_Database.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(20, 257)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 18)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Datenbank"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.file_copy_delete_after_backup)
        Me.GroupBox1.Controls.Add(Me.file_destination)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.file_source)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.file_copy)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Database_Determine)
        Me.GroupBox1.Controls.Add(Me.Backup_Folder_btn)
        Me.GroupBox1.Controls.Add(Me.source_Database)
        Me.GroupBox1.Controls.Add(Me.source_Backup_Filename)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.source_Instance)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.source_Backup_Folder)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Anmeldung_groupbox)
        Me.GroupBox1.Controls.Add(Me.source_Server)
        Me.GroupBox1.Controls.Add(Me.Server_text)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(15, 41)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 509)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Quelle"
        '
        'file_copy_delete_after_backup
        '
        Me.file_copy_delete_after_backup.AutoSize = True
        Me.file_copy_delete_after_backup.Checked = True
        Me.file_copy_delete_after_backup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.file_copy_delete_after_backup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.file_copy_delete_after_backup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.file_copy_delete_after_backup.ForeColor = System.Drawing.Color.Black
        Me.file_copy_delete_after_backup.Location = New System.Drawing.Point(255, 367)
        Me.file_copy_delete_after_backup.Name = "file_copy_delete_after_backup"
        Me.file_copy_delete_after_backup.Size = New System.Drawing.Size(121, 17)
        Me.file_copy_delete_after_backup.TabIndex = 47
        Me.file_copy_delete_after_backup.Text = "Backups löschen"
        Me.file_copy_delete_after_backup.UseVisualStyleBackColor = True
        '
        'file_destination
        '
        Me.file_destination.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.file_destination.Location = New System.Drawing.Point(17, 474)
        Me.file_destination.Name = "file_destination"
        Me.file_destination.Size = New System.Drawing.Size(359, 23)
        Me.file_destination.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(17, 453)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(180, 21)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Ziel (kopieren)"
        '
        'file_source
        '
        Me.file_source.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.file_source.Location = New System.Drawing.Point(17, 415)
        Me.file_source.Name = "file_source"
        Me.file_source.Size = New System.Drawing.Size(359, 23)
        Me.file_source.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(17, 394)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(154, 21)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Quelle (kopieren)"
        '
        'file_copy
        '
        Me.file_copy.AutoSize = True
        Me.file_copy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.file_copy.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.file_copy.ForeColor = System.Drawing.Color.Black
        Me.file_copy.Location = New System.Drawing.Point(20, 367)
        Me.file_copy.Name = "file_copy"
        Me.file_copy.Size = New System.Drawing.Size(135, 17)
        Me.file_copy.TabIndex = 13
        Me.file_copy.Text = "Backup kopieren"
        Me.file_copy.UseVisualStyleBackColor = True
        '
        'Database_Determine
        '
        Me.Database_Determine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Database_Determine.Image = My.Resources.Resources.document_view
        Me.Database_Determine.Location = New System.Drawing.Point(320, 278)
        Me.Database_Determine.Name = "Database_Determine"
        Me.Database_Determine.Size = New System.Drawing.Size(34, 24)
        Me.Database_Determine.TabIndex = 9
        Me.Database_Determine.UseVisualStyleBackColor = True
        '
        'Backup_Folder_btn
        '
        Me.Backup_Folder_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Backup_Folder_btn.Image = My.Resources.Resources.folder1
        Me.Backup_Folder_btn.Location = New System.Drawing.Point(162, 329)
        Me.Backup_Folder_btn.Name = "Backup_Folder_btn"
        Me.Backup_Folder_btn.Size = New System.Drawing.Size(34, 24)
        Me.Backup_Folder_btn.TabIndex = 11
        Me.Backup_Folder_btn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.destination_User_restore)
        Me.GroupBox2.Controls.Add(Me.Destination_Database_new)
        Me.GroupBox2.Controls.Add(Me.destination_server_gb)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Destination_Database_determine)
        Me.GroupBox2.Controls.Add(Me.destination_database)
        Me.GroupBox2.Controls.Add(Me.destination_Restore_Filename)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.destination_anmeldung_gb)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(424, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 509)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ziel"
        '
        'destination_User_restore
        '
        Me.destination_User_restore.AutoSize = True
        Me.destination_User_restore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.destination_User_restore.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_User_restore.ForeColor = System.Drawing.Color.Black
        Me.destination_User_restore.Location = New System.Drawing.Point(20, 423)
        Me.destination_User_restore.Name = "destination_User_restore"
        Me.destination_User_restore.Size = New System.Drawing.Size(177, 17)
        Me.destination_User_restore.TabIndex = 30
        Me.destination_User_restore.Text = "SQL User wiederherstellen"
        Me.destination_User_restore.UseVisualStyleBackColor = True
        '
        'Destination_Database_new
        '
        Me.Destination_Database_new.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Destination_Database_new.Image = My.Resources.Resources.document_new
        Me.Destination_Database_new.Location = New System.Drawing.Point(327, 342)
        Me.Destination_Database_new.Name = "Destination_Database_new"
        Me.Destination_Database_new.Size = New System.Drawing.Size(34, 24)
        Me.Destination_Database_new.TabIndex = 28
        Me.Destination_Database_new.UseVisualStyleBackColor = True
        '
        'destination_server_gb
        '
        Me.destination_server_gb.Controls.Add(Me.destination_server_anderer_rb)
        Me.destination_server_gb.Controls.Add(Me.destination_server_gleich_rb)
        Me.destination_server_gb.Controls.Add(Me.Label8)
        Me.destination_server_gb.Controls.Add(Me.destination_server)
        Me.destination_server_gb.Controls.Add(Me.destination_Instance)
        Me.destination_server_gb.Controls.Add(Me.Label11)
        Me.destination_server_gb.Location = New System.Drawing.Point(15, 24)
        Me.destination_server_gb.Name = "destination_server_gb"
        Me.destination_server_gb.Size = New System.Drawing.Size(334, 106)
        Me.destination_server_gb.TabIndex = 39
        Me.destination_server_gb.TabStop = False
        '
        'destination_server_anderer_rb
        '
        Me.destination_server_anderer_rb.AutoSize = True
        Me.destination_server_anderer_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.destination_server_anderer_rb.Location = New System.Drawing.Point(16, 47)
        Me.destination_server_anderer_rb.Name = "destination_server_anderer_rb"
        Me.destination_server_anderer_rb.Size = New System.Drawing.Size(14, 13)
        Me.destination_server_anderer_rb.TabIndex = 18
        Me.destination_server_anderer_rb.UseVisualStyleBackColor = True
        '
        'destination_server_gleich_rb
        '
        Me.destination_server_gleich_rb.AutoSize = True
        Me.destination_server_gleich_rb.Checked = True
        Me.destination_server_gleich_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.destination_server_gleich_rb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_server_gleich_rb.ForeColor = System.Drawing.Color.Black
        Me.destination_server_gleich_rb.Location = New System.Drawing.Point(16, 17)
        Me.destination_server_gleich_rb.Name = "destination_server_gleich_rb"
        Me.destination_server_gleich_rb.Size = New System.Drawing.Size(163, 17)
        Me.destination_server_gleich_rb.TabIndex = 17
        Me.destination_server_gleich_rb.TabStop = True
        Me.destination_server_gleich_rb.Text = "gleicher Server (Quelle)"
        Me.destination_server_gleich_rb.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(189, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 18)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Instanz (optional)"
        '
        'destination_server
        '
        Me.destination_server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_server.Location = New System.Drawing.Point(35, 68)
        Me.destination_server.Name = "destination_server"
        Me.destination_server.Size = New System.Drawing.Size(137, 23)
        Me.destination_server.TabIndex = 19
        '
        'destination_Instance
        '
        Me.destination_Instance.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_Instance.Location = New System.Drawing.Point(189, 68)
        Me.destination_Instance.Name = "destination_Instance"
        Me.destination_Instance.Size = New System.Drawing.Size(135, 23)
        Me.destination_Instance.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(35, 47)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(160, 18)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "SQL Server"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(16, 321)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 18)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Datenbank"
        '
        'Destination_Database_determine
        '
        Me.Destination_Database_determine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Destination_Database_determine.Image = My.Resources.Resources.document_view
        Me.Destination_Database_determine.Location = New System.Drawing.Point(287, 341)
        Me.Destination_Database_determine.Name = "Destination_Database_determine"
        Me.Destination_Database_determine.Size = New System.Drawing.Size(34, 24)
        Me.Destination_Database_determine.TabIndex = 27
        Me.Destination_Database_determine.UseVisualStyleBackColor = True
        '
        'destination_database
        '
        Me.destination_database.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_database.Location = New System.Drawing.Point(19, 342)
        Me.destination_database.Name = "destination_database"
        Me.destination_database.Size = New System.Drawing.Size(254, 23)
        Me.destination_database.TabIndex = 26
        '
        'destination_Restore_Filename
        '
        Me.destination_Restore_Filename.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_Restore_Filename.Location = New System.Drawing.Point(16, 389)
        Me.destination_Restore_Filename.Name = "destination_Restore_Filename"
        Me.destination_Restore_Filename.Size = New System.Drawing.Size(345, 23)
        Me.destination_Restore_Filename.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(16, 368)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(205, 21)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Dateiname inkl. Pfad (Restore)"
        '
        'destination_anmeldung_gb
        '
        Me.destination_anmeldung_gb.Controls.Add(Me.Label10)
        Me.destination_anmeldung_gb.Controls.Add(Me.destination_SQL_pwd)
        Me.destination_anmeldung_gb.Controls.Add(Me.destination_Anmeldung_user_rb)
        Me.destination_anmeldung_gb.Controls.Add(Me.destination_SQL_User)
        Me.destination_anmeldung_gb.Controls.Add(Me.Destination_Anmeldung_windows_rb)
        Me.destination_anmeldung_gb.Location = New System.Drawing.Point(16, 147)
        Me.destination_anmeldung_gb.Name = "destination_anmeldung_gb"
        Me.destination_anmeldung_gb.Size = New System.Drawing.Size(342, 171)
        Me.destination_anmeldung_gb.TabIndex = 21
        Me.destination_anmeldung_gb.TabStop = False
        Me.destination_anmeldung_gb.Text = "Anmeldung"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(41, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(146, 17)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Kennwort (SQL-Server)"
        '
        'destination_SQL_pwd
        '
        Me.destination_SQL_pwd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_SQL_pwd.Location = New System.Drawing.Point(44, 131)
        Me.destination_SQL_pwd.Name = "destination_SQL_pwd"
        Me.destination_SQL_pwd.Size = New System.Drawing.Size(279, 23)
        Me.destination_SQL_pwd.TabIndex = 25
        '
        'destination_Anmeldung_user_rb
        '
        Me.destination_Anmeldung_user_rb.AutoSize = True
        Me.destination_Anmeldung_user_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.destination_Anmeldung_user_rb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_Anmeldung_user_rb.ForeColor = System.Drawing.Color.Black
        Me.destination_Anmeldung_user_rb.Location = New System.Drawing.Point(22, 62)
        Me.destination_Anmeldung_user_rb.Name = "destination_Anmeldung_user_rb"
        Me.destination_Anmeldung_user_rb.Size = New System.Drawing.Size(189, 17)
        Me.destination_Anmeldung_user_rb.TabIndex = 23
        Me.destination_Anmeldung_user_rb.Text = "Benutzername (SQL-Server)"
        Me.destination_Anmeldung_user_rb.UseVisualStyleBackColor = True
        '
        'destination_SQL_User
        '
        Me.destination_SQL_User.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destination_SQL_User.Location = New System.Drawing.Point(44, 85)
        Me.destination_SQL_User.Name = "destination_SQL_User"
        Me.destination_SQL_User.Size = New System.Drawing.Size(279, 23)
        Me.destination_SQL_User.TabIndex = 24
        '
        'Destination_Anmeldung_windows_rb
        '
        Me.Destination_Anmeldung_windows_rb.AutoSize = True
        Me.Destination_Anmeldung_windows_rb.Checked = True
        Me.Destination_Anmeldung_windows_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Destination_Anmeldung_windows_rb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Destination_Anmeldung_windows_rb.ForeColor = System.Drawing.Color.Black
        Me.Destination_Anmeldung_windows_rb.Location = New System.Drawing.Point(22, 27)
        Me.Destination_Anmeldung_windows_rb.Name = "Destination_Anmeldung_windows_rb"
        Me.Destination_Anmeldung_windows_rb.Size = New System.Drawing.Size(175, 17)
        Me.Destination_Anmeldung_windows_rb.TabIndex = 22
        Me.Destination_Anmeldung_windows_rb.TabStop = True
        Me.Destination_Anmeldung_windows_rb.Text = "Windows Authentifizierung"
        Me.Destination_Anmeldung_windows_rb.UseVisualStyleBackColor = True
        '
        'delete_btn
        '
        Me.delete_btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.delete_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.delete_btn.Image = My.Resources.Resources.delete2
        Me.delete_btn.Location = New System.Drawing.Point(183, 568)
        Me.delete_btn.Name = "delete_btn"
        Me.delete_btn.Size = New System.Drawing.Size(50, 47)
        Me.delete_btn.TabIndex = 32
        Me.delete_btn.TabStop = False
        Me.delete_btn.UseVisualStyleBackColor = True
        '
        'save_btn
        '
        Me.save_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.save_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.save_btn.Image = My.Resources.Resources.disk_blue
        Me.save_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.save_btn.Location = New System.Drawing.Point(21, 568)
        Me.save_btn.Name = "save_btn"
        Me.save_btn.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.save_btn.Size = New System.Drawing.Size(156, 47)
        Me.save_btn.TabIndex = 31
        Me.save_btn.Text = "Speichern"
        Me.save_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.save_btn.UseVisualStyleBackColor = True
        '
        'Einstellungen_copy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(833, 620)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.active)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.delete_btn)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.save_btn)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Einstellungen_copy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Einstellungen_backup"
        Me.Anmeldung_groupbox.ResumeLayout(False)
        Me.Anmeldung_groupbox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.destination_server_gb.ResumeLayout(False)
        Me.destination_server_gb.PerformLayout()
        Me.destination_anmeldung_gb.ResumeLayout(False)
        Me.destination_anmeldung_gb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents save_btn As System.Windows.Forms.Button
    Friend WithEvents source_Server As System.Windows.Forms.TextBox
    Friend WithEvents Server_text As System.Windows.Forms.Label
    Friend WithEvents Anmeldung_groupbox As System.Windows.Forms.GroupBox
    Friend WithEvents source_Anmeldung_user_rb As System.Windows.Forms.RadioButton
    Friend WithEvents source_SQL_User As System.Windows.Forms.TextBox
    Friend WithEvents source_Anmeldung_windows_rb As System.Windows.Forms.RadioButton
    Friend WithEvents source_Backup_Folder As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents source_SQL_pwd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents delete_btn As System.Windows.Forms.Button
    Friend WithEvents source_Instance As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents source_Backup_Filename As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Backup_Folder_btn As System.Windows.Forms.Button
    Friend WithEvents Timer_status_ausblenden As System.Windows.Forms.Timer
    Friend WithEvents active As System.Windows.Forms.CheckBox
    Friend WithEvents source_Database As System.Windows.Forms.TextBox
    Friend WithEvents Database_Determine As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents destination_server_gb As System.Windows.Forms.GroupBox
    Friend WithEvents destination_server_anderer_rb As System.Windows.Forms.RadioButton
    Friend WithEvents destination_server_gleich_rb As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents destination_server As System.Windows.Forms.TextBox
    Friend WithEvents destination_Instance As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Destination_Database_determine As System.Windows.Forms.Button
    Friend WithEvents destination_database As System.Windows.Forms.TextBox
    Friend WithEvents destination_Restore_Filename As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents destination_anmeldung_gb As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents destination_SQL_pwd As System.Windows.Forms.TextBox
    Friend WithEvents destination_Anmeldung_user_rb As System.Windows.Forms.RadioButton
    Friend WithEvents destination_SQL_User As System.Windows.Forms.TextBox
    Friend WithEvents Destination_Anmeldung_windows_rb As System.Windows.Forms.RadioButton
    Friend WithEvents Destination_Database_new As System.Windows.Forms.Button
    Friend WithEvents destination_User_restore As System.Windows.Forms.CheckBox
    Friend WithEvents file_destination As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents file_source As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents file_copy As System.Windows.Forms.CheckBox
    Friend WithEvents file_copy_delete_after_backup As System.Windows.Forms.CheckBox
End Class
