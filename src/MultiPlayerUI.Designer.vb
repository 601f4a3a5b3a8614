<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiPlayerUI
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiPlayerUI))
        Me.TimerResize = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picRocker1 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lnkSolid = New System.Windows.Forms.LinkLabel()
        Me.myRemoteControl = New evvaNo.RemoteControlUI()
        Me.myJPGplayer2 = New evvaNo.JPGplayerUI()
        Me.myJPGplayer1 = New evvaNo.JPGplayerUI()
        Me.myJPGplayer3 = New evvaNo.JPGplayerUI()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRocker1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerResize
        '
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.picRocker1)
        Me.Panel1.Controls.Add(Me.LinkLabel3)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.lnkSolid)
        Me.Panel1.Location = New System.Drawing.Point(233, 326)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(379, 46)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(285, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(53, 35)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'picRocker1
        '
        Me.picRocker1.Image = CType(resources.GetObject("picRocker1.Image"), System.Drawing.Image)
        Me.picRocker1.Location = New System.Drawing.Point(58, 6)
        Me.picRocker1.Name = "picRocker1"
        Me.picRocker1.Size = New System.Drawing.Size(53, 35)
        Me.picRocker1.TabIndex = 5
        Me.picRocker1.TabStop = False
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel3.Location = New System.Drawing.Point(335, 11)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(42, 25)
        Me.LinkLabel3.TabIndex = 6
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "OK"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(202, 11)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(85, 25)
        Me.LinkLabel2.TabIndex = 5
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Defects"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel1.Location = New System.Drawing.Point(109, 11)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(80, 25)
        Me.LinkLabel1.TabIndex = 4
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Broken"
        '
        'lnkSolid
        '
        Me.lnkSolid.AutoSize = True
        Me.lnkSolid.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkSolid.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkSolid.Location = New System.Drawing.Point(3, 11)
        Me.lnkSolid.Name = "lnkSolid"
        Me.lnkSolid.Size = New System.Drawing.Size(60, 25)
        Me.lnkSolid.TabIndex = 3
        Me.lnkSolid.TabStop = True
        Me.lnkSolid.Text = "Solid"
        '
        'myRemoteControl
        '
        Me.myRemoteControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myRemoteControl.Location = New System.Drawing.Point(9, 451)
        Me.myRemoteControl.Name = "myRemoteControl"
        Me.myRemoteControl.Size = New System.Drawing.Size(752, 59)
        Me.myRemoteControl.TabIndex = 2
        '
        'myJPGplayer2
        '
        Me.myJPGplayer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.myJPGplayer2.Enabled = False
        Me.myJPGplayer2.Location = New System.Drawing.Point(9, 215)
        Me.myJPGplayer2.Name = "myJPGplayer2"
        Me.myJPGplayer2.Size = New System.Drawing.Size(756, 196)
        Me.myJPGplayer2.TabIndex = 1
        '
        'myJPGplayer1
        '
        Me.myJPGplayer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.myJPGplayer1.Enabled = False
        Me.myJPGplayer1.Location = New System.Drawing.Point(9, 13)
        Me.myJPGplayer1.Name = "myJPGplayer1"
        Me.myJPGplayer1.Size = New System.Drawing.Size(756, 196)
        Me.myJPGplayer1.TabIndex = 0
        '
        'myJPGplayer3
        '
        Me.myJPGplayer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.myJPGplayer3.Enabled = False
        Me.myJPGplayer3.Location = New System.Drawing.Point(9, 417)
        Me.myJPGplayer3.Name = "myJPGplayer3"
        Me.myJPGplayer3.Size = New System.Drawing.Size(756, 196)
        Me.myJPGplayer3.TabIndex = 3
        '
        'MultiPlayerUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.myRemoteControl)
        Me.Controls.Add(Me.myJPGplayer2)
        Me.Controls.Add(Me.myJPGplayer1)
        Me.Controls.Add(Me.myJPGplayer3)
        Me.Name = "MultiPlayerUI"
        Me.Size = New System.Drawing.Size(776, 513)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRocker1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents myJPGplayer1 As JPGplayerUI
    Friend WithEvents myJPGplayer2 As JPGplayerUI
    Friend WithEvents myRemoteControl As evvaNo.RemoteControlUI
    Friend WithEvents myJPGplayer3 As JPGplayerUI
    Friend WithEvents TimerResize As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSolid As System.Windows.Forms.LinkLabel
    Friend WithEvents picRocker1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
