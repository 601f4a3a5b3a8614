<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JPGplayerUI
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.picJPG = New System.Windows.Forms.PictureBox
        Me.TimerFrameAdvance = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.lnkZoom = New System.Windows.Forms.LinkLabel
        Me.lblFrameInfo = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        CType(Me.picJPG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picJPG
        '
        Me.picJPG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picJPG.Location = New System.Drawing.Point(0, 0)
        Me.picJPG.Name = "picJPG"
        Me.picJPG.Size = New System.Drawing.Size(494, 439)
        Me.picJPG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picJPG.TabIndex = 0
        Me.picJPG.TabStop = False
        '
        'TimerFrameAdvance
        '
        Me.TimerFrameAdvance.Interval = 1000
        '
        'lnkZoom
        '
        Me.lnkZoom.AutoSize = True
        Me.lnkZoom.Location = New System.Drawing.Point(3, 4)
        Me.lnkZoom.Name = "lnkZoom"
        Me.lnkZoom.Size = New System.Drawing.Size(34, 13)
        Me.lnkZoom.TabIndex = 3
        Me.lnkZoom.TabStop = True
        Me.lnkZoom.Text = "Zoom"
        '
        'lblFrameInfo
        '
        Me.lblFrameInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFrameInfo.AutoSize = True
        Me.lblFrameInfo.Location = New System.Drawing.Point(3, 422)
        Me.lblFrameInfo.Name = "lblFrameInfo"
        Me.lblFrameInfo.Size = New System.Drawing.Size(36, 13)
        Me.lblFrameInfo.TabIndex = 4
        Me.lblFrameInfo.Text = "<info>"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(55, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(107, 20)
        Me.TextBox1.TabIndex = 5
        '
        'JPGplayerUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblFrameInfo)
        Me.Controls.Add(Me.lnkZoom)
        Me.Controls.Add(Me.picJPG)
        Me.Name = "JPGplayerUI"
        Me.Size = New System.Drawing.Size(494, 439)
        CType(Me.picJPG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picJPG As System.Windows.Forms.PictureBox
    Friend WithEvents TimerFrameAdvance As System.Windows.Forms.Timer
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
    Friend WithEvents lnkZoom As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFrameInfo As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
