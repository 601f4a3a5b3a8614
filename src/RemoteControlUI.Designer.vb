<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemoteControlUI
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
        Me.lnkPlay = New System.Windows.Forms.LinkLabel
        Me.prgPlayback = New System.Windows.Forms.ProgressBar
        Me.lblTime = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lnkPlay
        '
        Me.lnkPlay.AutoSize = True
        Me.lnkPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkPlay.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkPlay.Location = New System.Drawing.Point(3, 17)
        Me.lnkPlay.Name = "lnkPlay"
        Me.lnkPlay.Size = New System.Drawing.Size(48, 25)
        Me.lnkPlay.TabIndex = 0
        Me.lnkPlay.TabStop = True
        Me.lnkPlay.Text = "Play"
        '
        'prgPlayback
        '
        Me.prgPlayback.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgPlayback.Location = New System.Drawing.Point(80, 20)
        Me.prgPlayback.Name = "prgPlayback"
        Me.prgPlayback.Size = New System.Drawing.Size(570, 20)
        Me.prgPlayback.TabIndex = 1
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(660, 23)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(73, 13)
        Me.lblTime.TabIndex = 2
        Me.lblTime.Text = "--:--:--.---"
        '
        'RemoteControlUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.prgPlayback)
        Me.Controls.Add(Me.lnkPlay)
        Me.Name = "RemoteControlUI"
        Me.Size = New System.Drawing.Size(752, 59)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lnkPlay As System.Windows.Forms.LinkLabel
    Friend WithEvents prgPlayback As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTime As System.Windows.Forms.Label
End Class
