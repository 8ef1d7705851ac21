<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Main))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_GameVibe = New System.Windows.Forms.CheckBox()
        Me.chk_GameDash = New System.Windows.Forms.CheckBox()
        Me.chk_VRPlayer = New System.Windows.Forms.CheckBox()
        Me.chk_GameEngine = New System.Windows.Forms.CheckBox()
        Me.chk_GameManager = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.chk_GameVibe)
        Me.GroupBox1.Controls.Add(Me.chk_GameDash)
        Me.GroupBox1.Controls.Add(Me.chk_VRPlayer)
        Me.GroupBox1.Controls.Add(Me.chk_GameEngine)
        Me.GroupBox1.Controls.Add(Me.chk_GameManager)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 151)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "What to Startup"
        '
        'chk_GameVibe
        '
        Me.chk_GameVibe.AutoSize = True
        Me.chk_GameVibe.Location = New System.Drawing.Point(22, 96)
        Me.chk_GameVibe.Name = "chk_GameVibe"
        Me.chk_GameVibe.Size = New System.Drawing.Size(78, 17)
        Me.chk_GameVibe.TabIndex = 4
        Me.chk_GameVibe.Text = "Game Vibe"
        Me.chk_GameVibe.UseVisualStyleBackColor = True
        '
        'chk_GameDash
        '
        Me.chk_GameDash.AutoSize = True
        Me.chk_GameDash.Location = New System.Drawing.Point(22, 74)
        Me.chk_GameDash.Name = "chk_GameDash"
        Me.chk_GameDash.Size = New System.Drawing.Size(82, 17)
        Me.chk_GameDash.TabIndex = 3
        Me.chk_GameDash.Text = "Game Dash"
        Me.chk_GameDash.UseVisualStyleBackColor = True
        '
        'chk_VRPlayer
        '
        Me.chk_VRPlayer.AutoSize = True
        Me.chk_VRPlayer.Location = New System.Drawing.Point(22, 118)
        Me.chk_VRPlayer.Name = "chk_VRPlayer"
        Me.chk_VRPlayer.Size = New System.Drawing.Size(110, 17)
        Me.chk_VRPlayer.TabIndex = 2
        Me.chk_VRPlayer.Text = "Video Ride Player"
        Me.chk_VRPlayer.UseVisualStyleBackColor = True
        '
        'chk_GameEngine
        '
        Me.chk_GameEngine.AutoSize = True
        Me.chk_GameEngine.Location = New System.Drawing.Point(22, 52)
        Me.chk_GameEngine.Name = "chk_GameEngine"
        Me.chk_GameEngine.Size = New System.Drawing.Size(90, 17)
        Me.chk_GameEngine.TabIndex = 1
        Me.chk_GameEngine.Text = "Game Engine"
        Me.chk_GameEngine.UseVisualStyleBackColor = True
        '
        'chk_GameManager
        '
        Me.chk_GameManager.AutoSize = True
        Me.chk_GameManager.Location = New System.Drawing.Point(22, 30)
        Me.chk_GameManager.Name = "chk_GameManager"
        Me.chk_GameManager.Size = New System.Drawing.Size(99, 17)
        Me.chk_GameManager.TabIndex = 0
        Me.chk_GameManager.Text = "Game Manager"
        Me.chk_GameManager.UseVisualStyleBackColor = True
        '
        'frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(186, 173)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(202, 212)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(202, 212)
        Me.Name = "frm_Main"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Startup Options"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_GameVibe As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GameDash As System.Windows.Forms.CheckBox
    Friend WithEvents chk_VRPlayer As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GameEngine As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GameManager As System.Windows.Forms.CheckBox

End Class
