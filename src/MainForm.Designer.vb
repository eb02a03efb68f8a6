<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.TargetBMPList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PicBMPList = New System.Windows.Forms.ImageList(Me.components)
        Me.Hit0 = New System.Windows.Forms.Label()
        Me.LA1 = New System.Windows.Forms.Label()
        Me.LA2 = New System.Windows.Forms.Label()
        Me.LA3 = New System.Windows.Forms.Label()
        Me.LA4 = New System.Windows.Forms.Label()
        Me.BLog = New System.Windows.Forms.Button()
        Me.BShot = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Red
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(452, 36)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(107, 147)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ListView2
        '
        Me.ListView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ListView2.ForeColor = System.Drawing.Color.ForestGreen
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(377, 206)
        Me.ListView2.Margin = New System.Windows.Forms.Padding(2)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(220, 192)
        Me.ListView2.TabIndex = 6
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'TargetBMPList
        '
        Me.TargetBMPList.ImageStream = CType(resources.GetObject("TargetBMPList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TargetBMPList.TransparentColor = System.Drawing.Color.Transparent
        Me.TargetBMPList.Images.SetKeyName(0, "Hit.bmp")
        Me.TargetBMPList.Images.SetKeyName(1, "A.bmp")
        Me.TargetBMPList.Images.SetKeyName(2, "B.bmp")
        Me.TargetBMPList.Images.SetKeyName(3, "C.bmp")
        Me.TargetBMPList.Images.SetKeyName(4, "D.bmp")
        Me.TargetBMPList.Images.SetKeyName(5, "Miss.bmp")
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(365, 68)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(51, 30)
        Me.ListBox1.TabIndex = 10
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(365, 142)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(145, 168)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'PicBMPList
        '
        Me.PicBMPList.ImageStream = CType(resources.GetObject("PicBMPList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.PicBMPList.TransparentColor = System.Drawing.Color.Transparent
        Me.PicBMPList.Images.SetKeyName(0, "THit.jpg")
        Me.PicBMPList.Images.SetKeyName(1, "TA.jpg")
        Me.PicBMPList.Images.SetKeyName(2, "TB.jpg")
        Me.PicBMPList.Images.SetKeyName(3, "TC.jpg")
        Me.PicBMPList.Images.SetKeyName(4, "TD.jpg")
        Me.PicBMPList.Images.SetKeyName(5, "TMiss.jpg")
        '
        'Hit0
        '
        Me.Hit0.AutoSize = True
        Me.Hit0.Location = New System.Drawing.Point(583, 85)
        Me.Hit0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Hit0.Name = "Hit0"
        Me.Hit0.Size = New System.Drawing.Size(26, 13)
        Me.Hit0.TabIndex = 13
        Me.Hit0.Text = "Hit0"
        '
        'LA1
        '
        Me.LA1.AutoSize = True
        Me.LA1.Location = New System.Drawing.Point(583, 98)
        Me.LA1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LA1.Name = "LA1"
        Me.LA1.Size = New System.Drawing.Size(26, 13)
        Me.LA1.TabIndex = 14
        Me.LA1.Text = "LA1"
        '
        'LA2
        '
        Me.LA2.AutoSize = True
        Me.LA2.Location = New System.Drawing.Point(583, 114)
        Me.LA2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LA2.Name = "LA2"
        Me.LA2.Size = New System.Drawing.Size(26, 13)
        Me.LA2.TabIndex = 15
        Me.LA2.Text = "LA2"
        '
        'LA3
        '
        Me.LA3.AutoSize = True
        Me.LA3.Location = New System.Drawing.Point(583, 127)
        Me.LA3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LA3.Name = "LA3"
        Me.LA3.Size = New System.Drawing.Size(26, 13)
        Me.LA3.TabIndex = 17
        Me.LA3.Text = "LA3"
        '
        'LA4
        '
        Me.LA4.AutoSize = True
        Me.LA4.Location = New System.Drawing.Point(583, 140)
        Me.LA4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LA4.Name = "LA4"
        Me.LA4.Size = New System.Drawing.Size(26, 13)
        Me.LA4.TabIndex = 18
        Me.LA4.Text = "LA4"
        '
        'BLog
        '
        Me.BLog.Location = New System.Drawing.Point(2, 385)
        Me.BLog.Name = "BLog"
        Me.BLog.Size = New System.Drawing.Size(40, 24)
        Me.BLog.TabIndex = 19
        Me.BLog.Text = "Log"
        Me.BLog.UseVisualStyleBackColor = True
        '
        'BShot
        '
        Me.BShot.Location = New System.Drawing.Point(277, 385)
        Me.BShot.Name = "BShot"
        Me.BShot.Size = New System.Drawing.Size(38, 24)
        Me.BShot.TabIndex = 20
        Me.BShot.Text = "Shot"
        Me.BShot.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(638, 409)
        Me.Controls.Add(Me.BShot)
        Me.Controls.Add(Me.BLog)
        Me.Controls.Add(Me.LA4)
        Me.Controls.Add(Me.LA3)
        Me.Controls.Add(Me.LA2)
        Me.Controls.Add(Me.LA1)
        Me.Controls.Add(Me.Hit0)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ListView2)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MK Target System (2023) .:. Not connected..."
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ListView2 As ListView
    Public WithEvents TargetBMPList As ImageList
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PicBMPList As ImageList
    Friend WithEvents Hit0 As Label
    Friend WithEvents LA1 As Label
    Friend WithEvents LA2 As Label
    Friend WithEvents LA3 As Label
    Friend WithEvents LA4 As Label
    Friend WithEvents BLog As Button
    Friend WithEvents BShot As Button
End Class
