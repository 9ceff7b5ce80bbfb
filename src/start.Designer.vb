<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class start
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(start))
        Me.Datei = New System.Windows.Forms.TextBox
        Me.Status = New System.Windows.Forms.Label
        Me.Status_Fehler = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.WaitForExit = New System.Windows.Forms.CheckBox
        Me.Timer_start = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ende = New System.Windows.Forms.Timer(Me.components)
        Me.text_silent = New System.Windows.Forms.Label
        Me.Timer_update = New System.Windows.Forms.Timer(Me.components)
        Me.label_arguments = New System.Windows.Forms.Label
        Me.arguments = New System.Windows.Forms.TextBox
        Me.text_silent_small = New System.Windows.Forms.Label
        Me.version_lbl = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Logo_wifi = New System.Windows.Forms.PictureBox
        Me.logo_lormelio = New System.Windows.Forms.PictureBox
        CType(Me.Logo_wifi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.logo_lormelio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Datei
        '
        Me.Datei.Enabled = False
        Me.Datei.Location = New System.Drawing.Point(34, 37)
        Me.Datei.Margin = New System.Windows.Forms.Padding(4)
        Me.Datei.Name = "Datei"
        Me.Datei.Size = New System.Drawing.Size(461, 23)
        Me.Datei.TabIndex = 0
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.Location = New System.Drawing.Point(31, 212)
        Me.Status.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(497, 26)
        Me.Status.TabIndex = 3
        '
        'Status_Fehler
        '
        Me.Status_Fehler.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status_Fehler.Location = New System.Drawing.Point(31, 178)
        Me.Status_Fehler.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Status_Fehler.Name = "Status_Fehler"
        Me.Status_Fehler.Size = New System.Drawing.Size(516, 60)
        Me.Status_Fehler.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(31, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(186, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Programm"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(34, 254)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(523, 23)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 8
        Me.ProgressBar1.Visible = False
        '
        'WaitForExit
        '
        Me.WaitForExit.AutoSize = True
        Me.WaitForExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WaitForExit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WaitForExit.Location = New System.Drawing.Point(171, 150)
        Me.WaitForExit.Name = "WaitForExit"
        Me.WaitForExit.Size = New System.Drawing.Size(153, 17)
        Me.WaitForExit.TabIndex = 9
        Me.WaitForExit.Text = "Warten bis beendet"
        Me.WaitForExit.UseVisualStyleBackColor = True
        '
        'Timer_start
        '
        Me.Timer_start.Enabled = True
        Me.Timer_start.Interval = 25
        '
        'Timer_ende
        '
        Me.Timer_ende.Interval = 25
        '
        'text_silent
        '
        Me.text_silent.ForeColor = System.Drawing.Color.Black
        Me.text_silent.Location = New System.Drawing.Point(31, 48)
        Me.text_silent.Name = "text_silent"
        Me.text_silent.Size = New System.Drawing.Size(448, 42)
        Me.text_silent.TabIndex = 10
        Me.text_silent.Text = "VAMA wird aktualisiert. Bitte warten ..."
        Me.text_silent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.text_silent.Visible = False
        '
        'Timer_update
        '
        Me.Timer_update.Interval = 1000
        '
        'label_arguments
        '
        Me.label_arguments.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_arguments.Location = New System.Drawing.Point(31, 78)
        Me.label_arguments.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_arguments.Name = "label_arguments"
        Me.label_arguments.Size = New System.Drawing.Size(186, 16)
        Me.label_arguments.TabIndex = 13
        Me.label_arguments.Text = "Commandline Arguments"
        '
        'arguments
        '
        Me.arguments.Location = New System.Drawing.Point(34, 94)
        Me.arguments.Margin = New System.Windows.Forms.Padding(4)
        Me.arguments.Name = "arguments"
        Me.arguments.Size = New System.Drawing.Size(461, 23)
        Me.arguments.TabIndex = 12
        '
        'text_silent_small
        '
        Me.text_silent_small.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_silent_small.ForeColor = System.Drawing.Color.Black
        Me.text_silent_small.Location = New System.Drawing.Point(31, 100)
        Me.text_silent_small.Name = "text_silent_small"
        Me.text_silent_small.Size = New System.Drawing.Size(448, 56)
        Me.text_silent_small.TabIndex = 14
        Me.text_silent_small.Text = "VAMA wird aktualisiert. Bitte warten ..."
        Me.text_silent_small.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.text_silent_small.Visible = False
        '
        'version_lbl
        '
        Me.version_lbl.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.version_lbl.ForeColor = System.Drawing.Color.Gray
        Me.version_lbl.Location = New System.Drawing.Point(453, 280)
        Me.version_lbl.Name = "version_lbl"
        Me.version_lbl.Size = New System.Drawing.Size(133, 19)
        Me.version_lbl.TabIndex = 16
        Me.version_lbl.Text = "Version"
        Me.version_lbl.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Image = Global.process_runas.My.Resources.Resources.shell32_48
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(34, 125)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Button1.Size = New System.Drawing.Size(120, 42)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Starten"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Image = Global.process_runas.My.Resources.Resources.user1_lock
        Me.Button3.Location = New System.Drawing.Point(454, 127)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(41, 38)
        Me.Button3.TabIndex = 17
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Image = Global.process_runas.My.Resources.Resources.folder
        Me.Button2.Location = New System.Drawing.Point(502, 33)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(55, 30)
        Me.Button2.TabIndex = 11
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Logo_wifi
        '
        Me.Logo_wifi.Image = CType(resources.GetObject("Logo_wifi.Image"), System.Drawing.Image)
        Me.Logo_wifi.Location = New System.Drawing.Point(485, 54)
        Me.Logo_wifi.Name = "Logo_wifi"
        Me.Logo_wifi.Size = New System.Drawing.Size(83, 102)
        Me.Logo_wifi.TabIndex = 15
        Me.Logo_wifi.TabStop = False
        Me.Logo_wifi.Visible = False
        '
        'logo_lormelio
        '
        Me.logo_lormelio.Image = CType(resources.GetObject("logo_lormelio.Image"), System.Drawing.Image)
        Me.logo_lormelio.Location = New System.Drawing.Point(485, 54)
        Me.logo_lormelio.Name = "logo_lormelio"
        Me.logo_lormelio.Size = New System.Drawing.Size(83, 102)
        Me.logo_lormelio.TabIndex = 18
        Me.logo_lormelio.TabStop = False
        Me.logo_lormelio.Visible = False
        '
        'start
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 304)
        Me.Controls.Add(Me.logo_lormelio)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.version_lbl)
        Me.Controls.Add(Me.label_arguments)
        Me.Controls.Add(Me.arguments)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.WaitForExit)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Status_Fehler)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Datei)
        Me.Controls.Add(Me.text_silent)
        Me.Controls.Add(Me.text_silent_small)
        Me.Controls.Add(Me.Logo_wifi)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "start"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "start"
        CType(Me.Logo_wifi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.logo_lormelio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Datei As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents Status_Fehler As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents WaitForExit As System.Windows.Forms.CheckBox
    Friend WithEvents Timer_start As System.Windows.Forms.Timer
    Friend WithEvents Timer_ende As System.Windows.Forms.Timer
    Friend WithEvents text_silent As System.Windows.Forms.Label
    Friend WithEvents Timer_update As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents label_arguments As System.Windows.Forms.Label
    Friend WithEvents arguments As System.Windows.Forms.TextBox
    Friend WithEvents text_silent_small As System.Windows.Forms.Label
    Friend WithEvents Logo_wifi As System.Windows.Forms.PictureBox
    Friend WithEvents version_lbl As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents logo_lormelio As System.Windows.Forms.PictureBox

End Class
