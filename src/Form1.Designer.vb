<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.einstellungen_btn = New System.Windows.Forms.Button()
        Me.status = New System.Windows.Forms.Label()
        Me.Status_fehler = New System.Windows.Forms.Label()
        Me.Label_version = New System.Windows.Forms.Label()
        Me.Timer_Run = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Abbruch = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.data_copy
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "SQL Copy"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'einstellungen_btn
        '
        Me.einstellungen_btn.Location = New System.Drawing.Point(160, 12)
        Me.einstellungen_btn.Name = "einstellungen_btn"
        Me.einstellungen_btn.Size = New System.Drawing.Size(110, 32)
        Me.einstellungen_btn.TabIndex = 1
        Me.einstellungen_btn.Text = "Einstellungen"
        Me.einstellungen_btn.UseVisualStyleBackColor = True
        '
        'status
        '
        Me.status.ForeColor = System.Drawing.Color.Navy
        Me.status.Location = New System.Drawing.Point(12, 56)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(460, 40)
        Me.status.TabIndex = 2
        '
        'Status_fehler
        '
        Me.Status_fehler.ForeColor = System.Drawing.Color.Red
        Me.Status_fehler.Location = New System.Drawing.Point(12, 100)
        Me.Status_fehler.Name = "Status_fehler"
        Me.Status_fehler.Size = New System.Drawing.Size(460, 60)
        Me.Status_fehler.TabIndex = 3
        '
        'Label_version
        '
        Me.Label_version.ForeColor = System.Drawing.Color.Gray
        Me.Label_version.Location = New System.Drawing.Point(412, 12)
        Me.Label_version.Name = "Label_version"
        Me.Label_version.Size = New System.Drawing.Size(60, 20)
        Me.Label_version.TabIndex = 4
        Me.Label_version.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer_Run
        '
        Me.Timer_Run.Interval = 2000
        '
        'Timer_Abbruch
        '
        Me.Timer_Abbruch.Interval = 5000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 171)
        Me.Controls.Add(Me.Label_version)
        Me.Controls.Add(Me.Status_fehler)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.einstellungen_btn)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Copy"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents einstellungen_btn As System.Windows.Forms.Button
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents Status_fehler As System.Windows.Forms.Label
    Friend WithEvents Label_version As System.Windows.Forms.Label
    Friend WithEvents Timer_Run As System.Windows.Forms.Timer
    Friend WithEvents Timer_Abbruch As System.Windows.Forms.Timer
    Friend WithEvents Timer_status_ausblenden As System.Windows.Forms.Timer
End Class
