<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideoJobSetup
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
        Me.cboNumVideos = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lnkBrowse1 = New System.Windows.Forms.LinkLabel
        Me.txtLog1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStartTime1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtStream1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lnkAccept = New System.Windows.Forms.LinkLabel
        Me.lnkAbort = New System.Windows.Forms.LinkLabel
        Me.txtGMToffset = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtJFL = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lnkBrowse2 = New System.Windows.Forms.LinkLabel
        Me.txtLog2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtStartTime2 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtStream2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.lblWait = New System.Windows.Forms.Label
        Me.txtCL = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lnkLocateCl = New System.Windows.Forms.LinkLabel
        Me.lnkLocateReflectKML = New System.Windows.Forms.LinkLabel
        Me.txtReflectKML = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtFPS = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboNumVideos
        '
        Me.cboNumVideos.FormattingEnabled = True
        Me.cboNumVideos.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cboNumVideos.Location = New System.Drawing.Point(135, 96)
        Me.cboNumVideos.Name = "cboNumVideos"
        Me.cboNumVideos.Size = New System.Drawing.Size(80, 21)
        Me.cboNumVideos.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Number of Cameras"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lnkBrowse1)
        Me.GroupBox1.Controls.Add(Me.txtLog1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtStartTime1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtStream1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(33, 123)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(553, 103)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Camera 1"
        '
        'lnkBrowse1
        '
        Me.lnkBrowse1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkBrowse1.AutoSize = True
        Me.lnkBrowse1.Location = New System.Drawing.Point(501, 22)
        Me.lnkBrowse1.Name = "lnkBrowse1"
        Me.lnkBrowse1.Size = New System.Drawing.Size(40, 13)
        Me.lnkBrowse1.TabIndex = 11
        Me.lnkBrowse1.TabStop = True
        Me.lnkBrowse1.Text = "Locate"
        '
        'txtLog1
        '
        Me.txtLog1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog1.Location = New System.Drawing.Point(120, 45)
        Me.txtLog1.Name = "txtLog1"
        Me.txtLog1.Size = New System.Drawing.Size(415, 20)
        Me.txtLog1.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "GPS Log"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(336, 71)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(80, 20)
        Me.TextBox3.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(226, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Camera Focal Point"
        '
        'txtStartTime1
        '
        Me.txtStartTime1.Location = New System.Drawing.Point(121, 69)
        Me.txtStartTime1.Name = "txtStartTime1"
        Me.txtStartTime1.Size = New System.Drawing.Size(80, 20)
        Me.txtStartTime1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Video Start Time"
        '
        'txtStream1
        '
        Me.txtStream1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStream1.Location = New System.Drawing.Point(120, 19)
        Me.txtStream1.Name = "txtStream1"
        Me.txtStream1.Size = New System.Drawing.Size(375, 20)
        Me.txtStream1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Image Stream"
        '
        'lnkAccept
        '
        Me.lnkAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAccept.AutoSize = True
        Me.lnkAccept.Location = New System.Drawing.Point(545, 377)
        Me.lnkAccept.Name = "lnkAccept"
        Me.lnkAccept.Size = New System.Drawing.Size(41, 13)
        Me.lnkAccept.TabIndex = 3
        Me.lnkAccept.TabStop = True
        Me.lnkAccept.Text = "Accept"
        '
        'lnkAbort
        '
        Me.lnkAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkAbort.AutoSize = True
        Me.lnkAbort.Location = New System.Drawing.Point(12, 377)
        Me.lnkAbort.Name = "lnkAbort"
        Me.lnkAbort.Size = New System.Drawing.Size(40, 13)
        Me.lnkAbort.TabIndex = 4
        Me.lnkAbort.TabStop = True
        Me.lnkAbort.Text = "Cancel"
        '
        'txtGMToffset
        '
        Me.txtGMToffset.Location = New System.Drawing.Point(289, 97)
        Me.txtGMToffset.Name = "txtGMToffset"
        Me.txtGMToffset.Size = New System.Drawing.Size(39, 20)
        Me.txtGMToffset.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(221, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "GMT Offset"
        '
        'txtJFL
        '
        Me.txtJFL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJFL.Location = New System.Drawing.Point(135, 4)
        Me.txtJFL.Name = "txtJFL"
        Me.txtJFL.Size = New System.Drawing.Size(449, 20)
        Me.txtJFL.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Primary Video Job"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lnkBrowse2)
        Me.GroupBox2.Controls.Add(Me.txtLog2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtStartTime2)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtStream2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(33, 232)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(553, 103)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Camera 2"
        Me.GroupBox2.Visible = False
        '
        'lnkBrowse2
        '
        Me.lnkBrowse2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkBrowse2.AutoSize = True
        Me.lnkBrowse2.Location = New System.Drawing.Point(501, 22)
        Me.lnkBrowse2.Name = "lnkBrowse2"
        Me.lnkBrowse2.Size = New System.Drawing.Size(40, 13)
        Me.lnkBrowse2.TabIndex = 12
        Me.lnkBrowse2.TabStop = True
        Me.lnkBrowse2.Text = "Locate"
        '
        'txtLog2
        '
        Me.txtLog2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog2.Location = New System.Drawing.Point(120, 45)
        Me.txtLog2.Name = "txtLog2"
        Me.txtLog2.Size = New System.Drawing.Size(415, 20)
        Me.txtLog2.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "GPS Log"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(336, 71)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(80, 20)
        Me.TextBox2.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(226, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Camera Focal Point"
        '
        'txtStartTime2
        '
        Me.txtStartTime2.Location = New System.Drawing.Point(121, 69)
        Me.txtStartTime2.Name = "txtStartTime2"
        Me.txtStartTime2.Size = New System.Drawing.Size(80, 20)
        Me.txtStartTime2.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Video Start Time"
        '
        'txtStream2
        '
        Me.txtStream2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStream2.Location = New System.Drawing.Point(120, 19)
        Me.txtStream2.Name = "txtStream2"
        Me.txtStream2.Size = New System.Drawing.Size(375, 20)
        Me.txtStream2.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Image Stream"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'lblWait
        '
        Me.lblWait.AutoSize = True
        Me.lblWait.ForeColor = System.Drawing.Color.DarkRed
        Me.lblWait.Location = New System.Drawing.Point(150, 355)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(208, 13)
        Me.lblWait.TabIndex = 10
        Me.lblWait.Text = "Unpacking Image Stream. Please wait......."
        Me.lblWait.Visible = False
        '
        'txtCL
        '
        Me.txtCL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCL.Location = New System.Drawing.Point(135, 30)
        Me.txtCL.Name = "txtCL"
        Me.txtCL.Size = New System.Drawing.Size(393, 20)
        Me.txtCL.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(117, 31)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Alignment Reference (optional)"
        '
        'lnkLocateCl
        '
        Me.lnkLocateCl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkLocateCl.AutoSize = True
        Me.lnkLocateCl.Location = New System.Drawing.Point(534, 33)
        Me.lnkLocateCl.Name = "lnkLocateCl"
        Me.lnkLocateCl.Size = New System.Drawing.Size(40, 13)
        Me.lnkLocateCl.TabIndex = 13
        Me.lnkLocateCl.TabStop = True
        Me.lnkLocateCl.Text = "Locate"
        '
        'lnkLocateReflectKML
        '
        Me.lnkLocateReflectKML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkLocateReflectKML.AutoSize = True
        Me.lnkLocateReflectKML.Location = New System.Drawing.Point(534, 60)
        Me.lnkLocateReflectKML.Name = "lnkLocateReflectKML"
        Me.lnkLocateReflectKML.Size = New System.Drawing.Size(40, 13)
        Me.lnkLocateReflectKML.TabIndex = 16
        Me.lnkLocateReflectKML.TabStop = True
        Me.lnkLocateReflectKML.Text = "Locate"
        '
        'txtReflectKML
        '
        Me.txtReflectKML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReflectKML.Location = New System.Drawing.Point(135, 57)
        Me.txtReflectKML.Name = "txtReflectKML"
        Me.txtReflectKML.Size = New System.Drawing.Size(393, 20)
        Me.txtReflectKML.TabIndex = 15
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 31)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Reflectivity Survey Results (optional)"
        '
        'txtFPS
        '
        Me.txtFPS.Location = New System.Drawing.Point(459, 98)
        Me.txtFPS.Name = "txtFPS"
        Me.txtFPS.Size = New System.Drawing.Size(39, 20)
        Me.txtFPS.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(342, 101)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(111, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Estimated Frame Rate"
        '
        'frmVideoJobSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 404)
        Me.Controls.Add(Me.txtFPS)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lnkLocateReflectKML)
        Me.Controls.Add(Me.txtReflectKML)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lnkLocateCl)
        Me.Controls.Add(Me.txtCL)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtJFL)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtGMToffset)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lnkAbort)
        Me.Controls.Add(Me.lnkAccept)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboNumVideos)
        Me.Name = "frmVideoJobSetup"
        Me.Text = "Video Job Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboNumVideos As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtStream1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStartTime1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lnkAccept As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAbort As System.Windows.Forms.LinkLabel
    Friend WithEvents txtGMToffset As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLog1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtJFL As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLog2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtStartTime2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStream2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lnkBrowse1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkBrowse2 As System.Windows.Forms.LinkLabel
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents txtCL As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lnkLocateCl As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkLocateReflectKML As System.Windows.Forms.LinkLabel
    Friend WithEvents txtReflectKML As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFPS As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
