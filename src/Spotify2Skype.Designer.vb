<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Spotify2Skype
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Spotify2Skype))
        Me.CurrentSongText = New System.Windows.Forms.Label()
        Me.CurrentSongInfo = New System.Windows.Forms.Label()
        Me.StartSpotify = New System.Windows.Forms.Button()
        Me.StartSkype = New System.Windows.Forms.Button()
        Me.CheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MessageToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SkypeMoodMessage = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CurrentSongText
        '
        Me.CurrentSongText.AutoSize = True
        Me.CurrentSongText.Location = New System.Drawing.Point(4, 68)
        Me.CurrentSongText.Name = "CurrentSongText"
        Me.CurrentSongText.Size = New System.Drawing.Size(35, 13)
        Me.CurrentSongText.TabIndex = 5
        Me.CurrentSongText.Text = "Song:"
        '
        'CurrentSongInfo
        '
        Me.CurrentSongInfo.AutoEllipsis = True
        Me.CurrentSongInfo.Location = New System.Drawing.Point(49, 68)
        Me.CurrentSongInfo.Name = "CurrentSongInfo"
        Me.CurrentSongInfo.Size = New System.Drawing.Size(159, 13)
        Me.CurrentSongInfo.TabIndex = 6
        Me.CurrentSongInfo.Text = "SpotifySongValue"
        '
        'StartSpotify
        '
        Me.StartSpotify.Location = New System.Drawing.Point(7, 4)
        Me.StartSpotify.Name = "StartSpotify"
        Me.StartSpotify.Size = New System.Drawing.Size(201, 23)
        Me.StartSpotify.TabIndex = 7
        Me.StartSpotify.Text = "Start Spotify"
        Me.StartSpotify.UseVisualStyleBackColor = True
        '
        'StartSkype
        '
        Me.StartSkype.Location = New System.Drawing.Point(7, 33)
        Me.StartSkype.Name = "StartSkype"
        Me.StartSkype.Size = New System.Drawing.Size(201, 23)
        Me.StartSkype.TabIndex = 8
        Me.StartSkype.Text = "Start Skype"
        Me.StartSkype.UseVisualStyleBackColor = True
        '
        'CheckTimer
        '
        '
        'SkypeMoodMessage
        '
        Me.SkypeMoodMessage.Location = New System.Drawing.Point(7, 109)
        Me.SkypeMoodMessage.Name = "SkypeMoodMessage"
        Me.SkypeMoodMessage.Size = New System.Drawing.Size(201, 20)
        Me.SkypeMoodMessage.TabIndex = 15
        Me.SkypeMoodMessage.Text = "%playing%"
        Me.MessageToolTip.SetToolTip(Me.SkypeMoodMessage, "%playing% - Display current song from spotify")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Skype Message"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SkypeMood"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(68, 26)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(67, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "By DalnoBex"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(122, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "www.ralvonex.com"
        '
        'Spotify2Skype
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(214, 149)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SkypeMoodMessage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StartSkype)
        Me.Controls.Add(Me.StartSpotify)
        Me.Controls.Add(Me.CurrentSongInfo)
        Me.Controls.Add(Me.CurrentSongText)
        Me.ForeColor = System.Drawing.SystemColors.Desktop
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Spotify2Skype"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Spotify2Skype"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CurrentSongText As System.Windows.Forms.Label
    Friend WithEvents CurrentSongInfo As System.Windows.Forms.Label
    Friend WithEvents StartSpotify As System.Windows.Forms.Button
    Friend WithEvents StartSkype As System.Windows.Forms.Button
    Friend WithEvents CheckTimer As System.Windows.Forms.Timer
    Friend WithEvents MessageToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents SkypeMoodMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
