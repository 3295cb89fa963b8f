<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.Lab_Text = New System.Windows.Forms.Label()
        Me.Lab_Title = New System.Windows.Forms.Label()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.FormDrag1 = New Sy.UI.Component.FormDrag(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Tmr_UI = New System.Windows.Forms.Timer(Me.components)
        Me.Ctl_Deploy = New Sy.Update.Client.Ctl_Progress()
        Me.Ctl_Down = New Sy.Update.Client.Ctl_Progress()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lab_Text
        '
        Me.Lab_Text.AutoSize = True
        Me.Lab_Text.BackColor = System.Drawing.Color.White
        Me.Lab_Text.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lab_Text.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.Lab_Text.Location = New System.Drawing.Point(25, 36)
        Me.Lab_Text.Name = "Lab_Text"
        Me.Lab_Text.Size = New System.Drawing.Size(211, 25)
        Me.Lab_Text.TabIndex = 0
        Me.Lab_Text.Text = "Visual Studio Installer"
        '
        'Lab_Title
        '
        Me.Lab_Title.AutoSize = True
        Me.Lab_Title.BackColor = System.Drawing.Color.White
        Me.Lab_Title.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lab_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.Lab_Title.Location = New System.Drawing.Point(52, 75)
        Me.Lab_Title.Name = "Lab_Title"
        Me.Lab_Title.Size = New System.Drawing.Size(84, 14)
        Me.Lab_Title.TabIndex = 1
        Me.Lab_Title.Text = "初始化中..."
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Font = New System.Drawing.Font("幼圆", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btn_Exit.Location = New System.Drawing.Point(385, 242)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(78, 25)
        Me.Btn_Exit.TabIndex = 72
        Me.Btn_Exit.Text = "取 消(&C)"
        Me.Btn_Exit.UseVisualStyleBackColor = True
        '
        'FormDrag1
        '
        Me.FormDrag1.Control = Me
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = Global.Sy.Update.Client.My.Resources.Resources._20130527034918372
        Me.PictureBox1.Location = New System.Drawing.Point(30, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 73
        Me.PictureBox1.TabStop = False
        '
        'Tmr_UI
        '
        Me.Tmr_UI.Enabled = True
        Me.Tmr_UI.Interval = 140
        '
        'Ctl_Deploy
        '
        Me.Ctl_Deploy.BackColor = System.Drawing.Color.White
        Me.Ctl_Deploy.Location = New System.Drawing.Point(30, 146)
        Me.Ctl_Deploy.Name = "Ctl_Deploy"
        Me.Ctl_Deploy.Size = New System.Drawing.Size(419, 28)
        Me.Ctl_Deploy.TabIndex = 75
        '
        'Ctl_Down
        '
        Me.Ctl_Down.BackColor = System.Drawing.Color.White
        Me.Ctl_Down.Location = New System.Drawing.Point(30, 111)
        Me.Ctl_Down.Name = "Ctl_Down"
        Me.Ctl_Down.Size = New System.Drawing.Size(419, 30)
        Me.Ctl_Down.TabIndex = 74
        '
        'Frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(480, 280)
        Me.Controls.Add(Me.Ctl_Deploy)
        Me.Controls.Add(Me.Ctl_Down)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Btn_Exit)
        Me.Controls.Add(Me.Lab_Title)
        Me.Controls.Add(Me.Lab_Text)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Main"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FormDrag1 As Sy.UI.Component.FormDrag
    Friend WithEvents Lab_Text As Label
    Friend WithEvents Lab_Title As Label
    Friend WithEvents Btn_Exit As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Ctl_Deploy As Ctl_Progress
    Friend WithEvents Ctl_Down As Ctl_Progress
    Friend WithEvents Tmr_UI As Timer
End Class
