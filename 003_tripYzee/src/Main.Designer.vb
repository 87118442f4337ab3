Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label9 = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuViewScores = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuUndo = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnMenu = New System.Windows.Forms.Button
        Me.btnRoll = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.pbxD5 = New System.Windows.Forms.PictureBox
        Me.pbxD4 = New System.Windows.Forms.PictureBox
        Me.pbxD3 = New System.Windows.Forms.PictureBox
        Me.pbxD2 = New System.Windows.Forms.PictureBox
        Me.pbxD1 = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.pnlTripLabels = New System.Windows.Forms.Panel
        Me.lblTotal = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblSS = New System.Windows.Forms.Label
        Me.lblFH = New System.Windows.Forms.Label
        Me.lbl4K = New System.Windows.Forms.Label
        Me.pbxTitle = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlSTo = New System.Windows.Forms.Panel
        Me.pnlSTi = New System.Windows.Forms.Panel
        Me.lblSTo = New System.Windows.Forms.Label
        Me.pnlSB = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.lblSTT = New System.Windows.Forms.Label
        Me.pnlSBi = New System.Windows.Forms.Panel
        Me.lblSB = New System.Windows.Forms.Label
        Me.txtSTo = New System.Windows.Forms.TextBox
        Me.txtSCH = New System.Windows.Forms.TextBox
        Me.txtSYZ = New System.Windows.Forms.TextBox
        Me.txtSLS = New System.Windows.Forms.TextBox
        Me.txtSSS = New System.Windows.Forms.TextBox
        Me.txtSFH = New System.Windows.Forms.TextBox
        Me.txtS4K = New System.Windows.Forms.TextBox
        Me.txtS3K = New System.Windows.Forms.TextBox
        Me.txtSB = New System.Windows.Forms.TextBox
        Me.txtS6 = New System.Windows.Forms.TextBox
        Me.txtS5 = New System.Windows.Forms.TextBox
        Me.txtS4 = New System.Windows.Forms.TextBox
        Me.txtS3 = New System.Windows.Forms.TextBox
        Me.txtS2 = New System.Windows.Forms.TextBox
        Me.txtS1 = New System.Windows.Forms.TextBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlDti = New System.Windows.Forms.Panel
        Me.lblDTo = New System.Windows.Forms.Label
        Me.pblDBo = New System.Windows.Forms.Panel
        Me.pnlDBi = New System.Windows.Forms.Panel
        Me.lblDB = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.lblDTT = New System.Windows.Forms.Label
        Me.txtDBTo = New System.Windows.Forms.TextBox
        Me.txtDBCH = New System.Windows.Forms.TextBox
        Me.txtDBYZ = New System.Windows.Forms.TextBox
        Me.txtDBLS = New System.Windows.Forms.TextBox
        Me.txtDBSS = New System.Windows.Forms.TextBox
        Me.txtDBFH = New System.Windows.Forms.TextBox
        Me.txtDB4K = New System.Windows.Forms.TextBox
        Me.txtDB3K = New System.Windows.Forms.TextBox
        Me.txtDBB = New System.Windows.Forms.TextBox
        Me.txtDB6 = New System.Windows.Forms.TextBox
        Me.txtDB5 = New System.Windows.Forms.TextBox
        Me.txtdb4 = New System.Windows.Forms.TextBox
        Me.txtDB3 = New System.Windows.Forms.TextBox
        Me.txtDB2 = New System.Windows.Forms.TextBox
        Me.txtDB1 = New System.Windows.Forms.TextBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.pnlTTo = New System.Windows.Forms.Panel
        Me.pnlTTi = New System.Windows.Forms.Panel
        Me.lblTTo = New System.Windows.Forms.Label
        Me.pnlTBO = New System.Windows.Forms.Panel
        Me.pnlTBi = New System.Windows.Forms.Panel
        Me.lblTB = New System.Windows.Forms.Label
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.lblTTT = New System.Windows.Forms.Label
        Me.txtTTo = New System.Windows.Forms.TextBox
        Me.txtTCH = New System.Windows.Forms.TextBox
        Me.txtTYZ = New System.Windows.Forms.TextBox
        Me.txtTLS = New System.Windows.Forms.TextBox
        Me.txtTSS = New System.Windows.Forms.TextBox
        Me.txtTFH = New System.Windows.Forms.TextBox
        Me.txtT4K = New System.Windows.Forms.TextBox
        Me.txtT3K = New System.Windows.Forms.TextBox
        Me.txtTB = New System.Windows.Forms.TextBox
        Me.txtT6 = New System.Windows.Forms.TextBox
        Me.txtT5 = New System.Windows.Forms.TextBox
        Me.txtT4 = New System.Windows.Forms.TextBox
        Me.txtT3 = New System.Windows.Forms.TextBox
        Me.txtT2 = New System.Windows.Forms.TextBox
        Me.txtT1 = New System.Windows.Forms.TextBox
        Me.pnlTripTotals = New System.Windows.Forms.Panel
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.lblTripTotal = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.lblTTotal = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.lblDBTotal = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.lblSTotal = New System.Windows.Forms.Label
        Me.pnlMsg = New System.Windows.Forms.Panel
        Me.pnlMsgTitle = New System.Windows.Forms.Panel
        Me.lblMsgTitle = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnMsgClose = New System.Windows.Forms.Button
        Me.pnlTripLabels.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlSTo.SuspendLayout()
        Me.pnlSTi.SuspendLayout()
        Me.pnlSB.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.pnlSBi.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlDti.SuspendLayout()
        Me.pblDBo.SuspendLayout()
        Me.pnlDBi.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlTTo.SuspendLayout()
        Me.pnlTTi.SuspendLayout()
        Me.pnlTBO.SuspendLayout()
        Me.pnlTBi.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.pnlTripTotals.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.pnlMsg.SuspendLayout()
        Me.pnlMsgTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(8, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.Text = "3 of a Kind"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.mnuNew)
        Me.ContextMenu1.MenuItems.Add(Me.mnuViewScores)
        Me.ContextMenu1.MenuItems.Add(Me.mnuOptions)
        Me.ContextMenu1.MenuItems.Add(Me.mnuUndo)
        Me.ContextMenu1.MenuItems.Add(Me.mnuAbout)
        Me.ContextMenu1.MenuItems.Add(Me.mnuExit)
        '
        'mnuNew
        '
        Me.mnuNew.Text = "New"
        '
        'mnuViewScores
        '
        Me.mnuViewScores.Text = "View Scores"
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "Options"
        '
        'mnuUndo
        '
        Me.mnuUndo.Text = "Undo"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(60, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 16)
        Me.Label12.Text = "x3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(28, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.Text = "x2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnMenu
        '
        Me.btnMenu.BackColor = System.Drawing.Color.DarkRed
        Me.btnMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnMenu.Location = New System.Drawing.Point(0, 0)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(56, 16)
        Me.btnMenu.TabIndex = 47
        Me.btnMenu.Text = "MENU"
        '
        'btnRoll
        '
        Me.btnRoll.BackColor = System.Drawing.Color.Orange
        Me.btnRoll.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold)
        Me.btnRoll.Location = New System.Drawing.Point(188, 264)
        Me.btnRoll.Name = "btnRoll"
        Me.btnRoll.Size = New System.Drawing.Size(44, 32)
        Me.btnRoll.TabIndex = 48
        Me.btnRoll.Text = " ROLL"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(-4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.Text = "x1"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbxD5
        '
        Me.pbxD5.Image = CType(resources.GetObject("pbxD5.Image"), System.Drawing.Image)
        Me.pbxD5.Location = New System.Drawing.Point(194, 208)
        Me.pbxD5.Name = "pbxD5"
        Me.pbxD5.Size = New System.Drawing.Size(32, 32)
        Me.pbxD5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pbxD4
        '
        Me.pbxD4.Image = CType(resources.GetObject("pbxD4.Image"), System.Drawing.Image)
        Me.pbxD4.Location = New System.Drawing.Point(194, 168)
        Me.pbxD4.Name = "pbxD4"
        Me.pbxD4.Size = New System.Drawing.Size(32, 32)
        Me.pbxD4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pbxD3
        '
        Me.pbxD3.Image = CType(resources.GetObject("pbxD3.Image"), System.Drawing.Image)
        Me.pbxD3.Location = New System.Drawing.Point(194, 128)
        Me.pbxD3.Name = "pbxD3"
        Me.pbxD3.Size = New System.Drawing.Size(32, 32)
        Me.pbxD3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pbxD2
        '
        Me.pbxD2.Image = CType(resources.GetObject("pbxD2.Image"), System.Drawing.Image)
        Me.pbxD2.Location = New System.Drawing.Point(194, 88)
        Me.pbxD2.Name = "pbxD2"
        Me.pbxD2.Size = New System.Drawing.Size(32, 32)
        Me.pbxD2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pbxD1
        '
        Me.pbxD1.Image = CType(resources.GetObject("pbxD1.Image"), System.Drawing.Image)
        Me.pbxD1.Location = New System.Drawing.Point(194, 48)
        Me.pbxD1.Name = "pbxD1"
        Me.pbxD1.Size = New System.Drawing.Size(32, 32)
        Me.pbxD1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(200, 56)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(24, 21)
        Me.TextBox1.TabIndex = 54
        Me.TextBox1.Text = "txtFocus"
        Me.TextBox1.Visible = False
        '
        'pnlTripLabels
        '
        Me.pnlTripLabels.BackColor = System.Drawing.Color.Transparent
        Me.pnlTripLabels.Controls.Add(Me.Label12)
        Me.pnlTripLabels.Controls.Add(Me.Label11)
        Me.pnlTripLabels.Controls.Add(Me.Label10)
        Me.pnlTripLabels.Location = New System.Drawing.Point(88, 29)
        Me.pnlTripLabels.Name = "pnlTripLabels"
        Me.pnlTripLabels.Size = New System.Drawing.Size(96, 16)
        Me.pnlTripLabels.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTotal.Location = New System.Drawing.Point(8, 280)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(64, 16)
        Me.lblTotal.Text = "Total"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(8, 264)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 16)
        Me.Label15.Text = "Chance"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(8, 248)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 16)
        Me.Label14.Text = "Yzee!"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(8, 232)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 16)
        Me.Label13.Text = "Lg Straight"
        '
        'lblSS
        '
        Me.lblSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblSS.Location = New System.Drawing.Point(8, 216)
        Me.lblSS.Name = "lblSS"
        Me.lblSS.Size = New System.Drawing.Size(64, 16)
        Me.lblSS.Text = "Sm Straight"
        '
        'lblFH
        '
        Me.lblFH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblFH.Location = New System.Drawing.Point(8, 200)
        Me.lblFH.Name = "lblFH"
        Me.lblFH.Size = New System.Drawing.Size(56, 16)
        Me.lblFH.Text = "Full House"
        '
        'lbl4K
        '
        Me.lbl4K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lbl4K.Location = New System.Drawing.Point(8, 184)
        Me.lbl4K.Name = "lbl4K"
        Me.lbl4K.Size = New System.Drawing.Size(64, 16)
        Me.lbl4K.Text = "4 of a Kind"
        '
        'pbxTitle
        '
        Me.pbxTitle.Location = New System.Drawing.Point(136, 0)
        Me.pbxTitle.Name = "pbxTitle"
        Me.pbxTitle.Size = New System.Drawing.Size(96, 26)
        Me.pbxTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(72, 120)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(72, 104)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(72, 88)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(72, 72)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(72, 56)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(72, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.MappingName = "Single"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Goldenrod
        Me.Panel1.Controls.Add(Me.pnlSTo)
        Me.Panel1.Controls.Add(Me.pnlSB)
        Me.Panel1.Controls.Add(Me.txtSTo)
        Me.Panel1.Controls.Add(Me.txtSCH)
        Me.Panel1.Controls.Add(Me.txtSYZ)
        Me.Panel1.Controls.Add(Me.txtSLS)
        Me.Panel1.Controls.Add(Me.txtSSS)
        Me.Panel1.Controls.Add(Me.txtSFH)
        Me.Panel1.Controls.Add(Me.txtS4K)
        Me.Panel1.Controls.Add(Me.txtS3K)
        Me.Panel1.Controls.Add(Me.txtSB)
        Me.Panel1.Controls.Add(Me.txtS6)
        Me.Panel1.Controls.Add(Me.txtS5)
        Me.Panel1.Controls.Add(Me.txtS4)
        Me.Panel1.Controls.Add(Me.txtS3)
        Me.Panel1.Controls.Add(Me.txtS2)
        Me.Panel1.Controls.Add(Me.txtS1)
        Me.Panel1.Location = New System.Drawing.Point(88, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(32, 256)
        '
        'pnlSTo
        '
        Me.pnlSTo.BackColor = System.Drawing.Color.Black
        Me.pnlSTo.Controls.Add(Me.pnlSTi)
        Me.pnlSTo.Location = New System.Drawing.Point(0, 240)
        Me.pnlSTo.Name = "pnlSTo"
        Me.pnlSTo.Size = New System.Drawing.Size(32, 16)
        '
        'pnlSTi
        '
        Me.pnlSTi.BackColor = System.Drawing.Color.Silver
        Me.pnlSTi.Controls.Add(Me.lblSTo)
        Me.pnlSTi.Location = New System.Drawing.Point(1, 1)
        Me.pnlSTi.Name = "pnlSTi"
        Me.pnlSTi.Size = New System.Drawing.Size(30, 14)
        '
        'lblSTo
        '
        Me.lblSTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblSTo.Location = New System.Drawing.Point(1, 0)
        Me.lblSTo.Name = "lblSTo"
        Me.lblSTo.Size = New System.Drawing.Size(28, 14)
        Me.lblSTo.Text = "0"
        Me.lblSTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlSB
        '
        Me.pnlSB.BackColor = System.Drawing.Color.Black
        Me.pnlSB.Controls.Add(Me.Panel8)
        Me.pnlSB.Controls.Add(Me.pnlSBi)
        Me.pnlSB.Location = New System.Drawing.Point(0, 96)
        Me.pnlSB.Name = "pnlSB"
        Me.pnlSB.Size = New System.Drawing.Size(32, 32)
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Silver
        Me.Panel8.Controls.Add(Me.lblSTT)
        Me.Panel8.Location = New System.Drawing.Point(1, 17)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(30, 14)
        '
        'lblSTT
        '
        Me.lblSTT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblSTT.Location = New System.Drawing.Point(1, 1)
        Me.lblSTT.Name = "lblSTT"
        Me.lblSTT.Size = New System.Drawing.Size(28, 14)
        Me.lblSTT.Text = "0"
        Me.lblSTT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlSBi
        '
        Me.pnlSBi.BackColor = System.Drawing.Color.Silver
        Me.pnlSBi.Controls.Add(Me.lblSB)
        Me.pnlSBi.Location = New System.Drawing.Point(1, 1)
        Me.pnlSBi.Name = "pnlSBi"
        Me.pnlSBi.Size = New System.Drawing.Size(30, 15)
        '
        'lblSB
        '
        Me.lblSB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblSB.Location = New System.Drawing.Point(-1, 0)
        Me.lblSB.Name = "lblSB"
        Me.lblSB.Size = New System.Drawing.Size(32, 20)
        Me.lblSB.Text = "0"
        Me.lblSB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSTo
        '
        Me.txtSTo.BackColor = System.Drawing.Color.Silver
        Me.txtSTo.Enabled = False
        Me.txtSTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSTo.Location = New System.Drawing.Point(0, 248)
        Me.txtSTo.Multiline = True
        Me.txtSTo.Name = "txtSTo"
        Me.txtSTo.Size = New System.Drawing.Size(32, 20)
        Me.txtSTo.TabIndex = 2
        Me.txtSTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSTo.Visible = False
        '
        'txtSCH
        '
        Me.txtSCH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSCH.Location = New System.Drawing.Point(0, 224)
        Me.txtSCH.Multiline = True
        Me.txtSCH.Name = "txtSCH"
        Me.txtSCH.Size = New System.Drawing.Size(32, 20)
        Me.txtSCH.TabIndex = 3
        Me.txtSCH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSYZ
        '
        Me.txtSYZ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSYZ.Location = New System.Drawing.Point(0, 208)
        Me.txtSYZ.Multiline = True
        Me.txtSYZ.Name = "txtSYZ"
        Me.txtSYZ.Size = New System.Drawing.Size(32, 20)
        Me.txtSYZ.TabIndex = 4
        Me.txtSYZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSLS
        '
        Me.txtSLS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSLS.Location = New System.Drawing.Point(0, 192)
        Me.txtSLS.Multiline = True
        Me.txtSLS.Name = "txtSLS"
        Me.txtSLS.Size = New System.Drawing.Size(32, 20)
        Me.txtSLS.TabIndex = 5
        Me.txtSLS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSSS
        '
        Me.txtSSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSSS.Location = New System.Drawing.Point(0, 176)
        Me.txtSSS.Multiline = True
        Me.txtSSS.Name = "txtSSS"
        Me.txtSSS.Size = New System.Drawing.Size(32, 20)
        Me.txtSSS.TabIndex = 6
        Me.txtSSS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSFH
        '
        Me.txtSFH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSFH.Location = New System.Drawing.Point(0, 160)
        Me.txtSFH.Multiline = True
        Me.txtSFH.Name = "txtSFH"
        Me.txtSFH.Size = New System.Drawing.Size(32, 20)
        Me.txtSFH.TabIndex = 7
        Me.txtSFH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS4K
        '
        Me.txtS4K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS4K.Location = New System.Drawing.Point(0, 144)
        Me.txtS4K.Multiline = True
        Me.txtS4K.Name = "txtS4K"
        Me.txtS4K.Size = New System.Drawing.Size(32, 20)
        Me.txtS4K.TabIndex = 8
        Me.txtS4K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS3K
        '
        Me.txtS3K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS3K.Location = New System.Drawing.Point(0, 128)
        Me.txtS3K.Multiline = True
        Me.txtS3K.Name = "txtS3K"
        Me.txtS3K.Size = New System.Drawing.Size(32, 20)
        Me.txtS3K.TabIndex = 9
        Me.txtS3K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSB
        '
        Me.txtSB.BackColor = System.Drawing.Color.Gainsboro
        Me.txtSB.Enabled = False
        Me.txtSB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtSB.Location = New System.Drawing.Point(0, 128)
        Me.txtSB.Multiline = True
        Me.txtSB.Name = "txtSB"
        Me.txtSB.Size = New System.Drawing.Size(32, 20)
        Me.txtSB.TabIndex = 10
        Me.txtSB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSB.Visible = False
        '
        'txtS6
        '
        Me.txtS6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS6.Location = New System.Drawing.Point(0, 80)
        Me.txtS6.Multiline = True
        Me.txtS6.Name = "txtS6"
        Me.txtS6.Size = New System.Drawing.Size(32, 20)
        Me.txtS6.TabIndex = 11
        Me.txtS6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS5
        '
        Me.txtS5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS5.Location = New System.Drawing.Point(0, 64)
        Me.txtS5.Multiline = True
        Me.txtS5.Name = "txtS5"
        Me.txtS5.Size = New System.Drawing.Size(32, 20)
        Me.txtS5.TabIndex = 12
        Me.txtS5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS4
        '
        Me.txtS4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS4.Location = New System.Drawing.Point(0, 48)
        Me.txtS4.Multiline = True
        Me.txtS4.Name = "txtS4"
        Me.txtS4.Size = New System.Drawing.Size(32, 20)
        Me.txtS4.TabIndex = 13
        Me.txtS4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS3
        '
        Me.txtS3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS3.Location = New System.Drawing.Point(0, 32)
        Me.txtS3.Multiline = True
        Me.txtS3.Name = "txtS3"
        Me.txtS3.Size = New System.Drawing.Size(32, 20)
        Me.txtS3.TabIndex = 14
        Me.txtS3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS2
        '
        Me.txtS2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS2.Location = New System.Drawing.Point(0, 16)
        Me.txtS2.Multiline = True
        Me.txtS2.Name = "txtS2"
        Me.txtS2.Size = New System.Drawing.Size(32, 20)
        Me.txtS2.TabIndex = 15
        Me.txtS2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtS1
        '
        Me.txtS1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtS1.Location = New System.Drawing.Point(0, 0)
        Me.txtS1.Multiline = True
        Me.txtS1.Name = "txtS1"
        Me.txtS1.Size = New System.Drawing.Size(32, 20)
        Me.txtS1.TabIndex = 16
        Me.txtS1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.DarkOrange
        Me.Panel5.Controls.Add(Me.Panel2)
        Me.Panel5.Controls.Add(Me.pblDBo)
        Me.Panel5.Controls.Add(Me.Panel12)
        Me.Panel5.Controls.Add(Me.txtDBTo)
        Me.Panel5.Controls.Add(Me.txtDBCH)
        Me.Panel5.Controls.Add(Me.txtDBYZ)
        Me.Panel5.Controls.Add(Me.txtDBLS)
        Me.Panel5.Controls.Add(Me.txtDBSS)
        Me.Panel5.Controls.Add(Me.txtDBFH)
        Me.Panel5.Controls.Add(Me.txtDB4K)
        Me.Panel5.Controls.Add(Me.txtDB3K)
        Me.Panel5.Controls.Add(Me.txtDBB)
        Me.Panel5.Controls.Add(Me.txtDB6)
        Me.Panel5.Controls.Add(Me.txtDB5)
        Me.Panel5.Controls.Add(Me.txtdb4)
        Me.Panel5.Controls.Add(Me.txtDB3)
        Me.Panel5.Controls.Add(Me.txtDB2)
        Me.Panel5.Controls.Add(Me.txtDB1)
        Me.Panel5.Location = New System.Drawing.Point(120, 40)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(32, 256)
        Me.Panel5.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.pnlDti)
        Me.Panel2.Location = New System.Drawing.Point(0, 240)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(32, 16)
        '
        'pnlDti
        '
        Me.pnlDti.BackColor = System.Drawing.Color.Silver
        Me.pnlDti.Controls.Add(Me.lblDTo)
        Me.pnlDti.Location = New System.Drawing.Point(1, 1)
        Me.pnlDti.Name = "pnlDti"
        Me.pnlDti.Size = New System.Drawing.Size(30, 14)
        '
        'lblDTo
        '
        Me.lblDTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblDTo.Location = New System.Drawing.Point(1, 0)
        Me.lblDTo.Name = "lblDTo"
        Me.lblDTo.Size = New System.Drawing.Size(28, 14)
        Me.lblDTo.Text = "0"
        Me.lblDTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pblDBo
        '
        Me.pblDBo.BackColor = System.Drawing.Color.Black
        Me.pblDBo.Controls.Add(Me.pnlDBi)
        Me.pblDBo.Location = New System.Drawing.Point(0, 96)
        Me.pblDBo.Name = "pblDBo"
        Me.pblDBo.Size = New System.Drawing.Size(32, 16)
        '
        'pnlDBi
        '
        Me.pnlDBi.BackColor = System.Drawing.Color.Silver
        Me.pnlDBi.Controls.Add(Me.lblDB)
        Me.pnlDBi.Location = New System.Drawing.Point(1, 1)
        Me.pnlDBi.Name = "pnlDBi"
        Me.pnlDBi.Size = New System.Drawing.Size(30, 15)
        '
        'lblDB
        '
        Me.lblDB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblDB.Location = New System.Drawing.Point(-1, 0)
        Me.lblDB.Name = "lblDB"
        Me.lblDB.Size = New System.Drawing.Size(32, 20)
        Me.lblDB.Text = "0"
        Me.lblDB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.Black
        Me.Panel12.Controls.Add(Me.Panel13)
        Me.Panel12.Location = New System.Drawing.Point(0, 112)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(32, 16)
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.Silver
        Me.Panel13.Controls.Add(Me.lblDTT)
        Me.Panel13.Location = New System.Drawing.Point(1, 1)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(30, 14)
        '
        'lblDTT
        '
        Me.lblDTT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblDTT.Location = New System.Drawing.Point(1, 1)
        Me.lblDTT.Name = "lblDTT"
        Me.lblDTT.Size = New System.Drawing.Size(28, 14)
        Me.lblDTT.Text = "0"
        Me.lblDTT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtDBTo
        '
        Me.txtDBTo.BackColor = System.Drawing.Color.Silver
        Me.txtDBTo.Enabled = False
        Me.txtDBTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBTo.Location = New System.Drawing.Point(0, 248)
        Me.txtDBTo.Multiline = True
        Me.txtDBTo.Name = "txtDBTo"
        Me.txtDBTo.Size = New System.Drawing.Size(32, 20)
        Me.txtDBTo.TabIndex = 3
        Me.txtDBTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtDBTo.Visible = False
        '
        'txtDBCH
        '
        Me.txtDBCH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBCH.Location = New System.Drawing.Point(0, 224)
        Me.txtDBCH.Multiline = True
        Me.txtDBCH.Name = "txtDBCH"
        Me.txtDBCH.Size = New System.Drawing.Size(32, 20)
        Me.txtDBCH.TabIndex = 4
        Me.txtDBCH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDBYZ
        '
        Me.txtDBYZ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBYZ.Location = New System.Drawing.Point(0, 208)
        Me.txtDBYZ.Multiline = True
        Me.txtDBYZ.Name = "txtDBYZ"
        Me.txtDBYZ.Size = New System.Drawing.Size(32, 20)
        Me.txtDBYZ.TabIndex = 5
        Me.txtDBYZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDBLS
        '
        Me.txtDBLS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBLS.Location = New System.Drawing.Point(0, 192)
        Me.txtDBLS.Multiline = True
        Me.txtDBLS.Name = "txtDBLS"
        Me.txtDBLS.Size = New System.Drawing.Size(32, 20)
        Me.txtDBLS.TabIndex = 6
        Me.txtDBLS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDBSS
        '
        Me.txtDBSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBSS.Location = New System.Drawing.Point(0, 176)
        Me.txtDBSS.Multiline = True
        Me.txtDBSS.Name = "txtDBSS"
        Me.txtDBSS.Size = New System.Drawing.Size(32, 20)
        Me.txtDBSS.TabIndex = 7
        Me.txtDBSS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDBFH
        '
        Me.txtDBFH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBFH.Location = New System.Drawing.Point(0, 160)
        Me.txtDBFH.Multiline = True
        Me.txtDBFH.Name = "txtDBFH"
        Me.txtDBFH.Size = New System.Drawing.Size(32, 20)
        Me.txtDBFH.TabIndex = 8
        Me.txtDBFH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB4K
        '
        Me.txtDB4K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB4K.Location = New System.Drawing.Point(0, 144)
        Me.txtDB4K.Multiline = True
        Me.txtDB4K.Name = "txtDB4K"
        Me.txtDB4K.Size = New System.Drawing.Size(32, 20)
        Me.txtDB4K.TabIndex = 9
        Me.txtDB4K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB3K
        '
        Me.txtDB3K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB3K.Location = New System.Drawing.Point(0, 128)
        Me.txtDB3K.Multiline = True
        Me.txtDB3K.Name = "txtDB3K"
        Me.txtDB3K.Size = New System.Drawing.Size(32, 20)
        Me.txtDB3K.TabIndex = 10
        Me.txtDB3K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDBB
        '
        Me.txtDBB.BackColor = System.Drawing.Color.Gainsboro
        Me.txtDBB.Enabled = False
        Me.txtDBB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDBB.Location = New System.Drawing.Point(0, 112)
        Me.txtDBB.Multiline = True
        Me.txtDBB.Name = "txtDBB"
        Me.txtDBB.Size = New System.Drawing.Size(32, 20)
        Me.txtDBB.TabIndex = 11
        Me.txtDBB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtDBB.Visible = False
        '
        'txtDB6
        '
        Me.txtDB6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB6.Location = New System.Drawing.Point(0, 80)
        Me.txtDB6.Multiline = True
        Me.txtDB6.Name = "txtDB6"
        Me.txtDB6.Size = New System.Drawing.Size(32, 20)
        Me.txtDB6.TabIndex = 12
        Me.txtDB6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB5
        '
        Me.txtDB5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB5.Location = New System.Drawing.Point(0, 64)
        Me.txtDB5.Multiline = True
        Me.txtDB5.Name = "txtDB5"
        Me.txtDB5.Size = New System.Drawing.Size(32, 20)
        Me.txtDB5.TabIndex = 13
        Me.txtDB5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtdb4
        '
        Me.txtdb4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtdb4.Location = New System.Drawing.Point(0, 48)
        Me.txtdb4.Multiline = True
        Me.txtdb4.Name = "txtdb4"
        Me.txtdb4.Size = New System.Drawing.Size(32, 20)
        Me.txtdb4.TabIndex = 14
        Me.txtdb4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB3
        '
        Me.txtDB3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB3.Location = New System.Drawing.Point(0, 32)
        Me.txtDB3.Multiline = True
        Me.txtDB3.Name = "txtDB3"
        Me.txtDB3.Size = New System.Drawing.Size(32, 20)
        Me.txtDB3.TabIndex = 15
        Me.txtDB3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB2
        '
        Me.txtDB2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB2.Location = New System.Drawing.Point(0, 16)
        Me.txtDB2.Multiline = True
        Me.txtDB2.Name = "txtDB2"
        Me.txtDB2.Size = New System.Drawing.Size(32, 20)
        Me.txtDB2.TabIndex = 16
        Me.txtDB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDB1
        '
        Me.txtDB1.BackColor = System.Drawing.Color.DarkOrange
        Me.txtDB1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDB1.Location = New System.Drawing.Point(0, 0)
        Me.txtDB1.Multiline = True
        Me.txtDB1.Name = "txtDB1"
        Me.txtDB1.Size = New System.Drawing.Size(32, 20)
        Me.txtDB1.TabIndex = 17
        Me.txtDB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.DarkRed
        Me.Panel6.Controls.Add(Me.pnlTTo)
        Me.Panel6.Controls.Add(Me.pnlTBO)
        Me.Panel6.Controls.Add(Me.Panel14)
        Me.Panel6.Controls.Add(Me.txtTTo)
        Me.Panel6.Controls.Add(Me.txtTCH)
        Me.Panel6.Controls.Add(Me.txtTYZ)
        Me.Panel6.Controls.Add(Me.txtTLS)
        Me.Panel6.Controls.Add(Me.txtTSS)
        Me.Panel6.Controls.Add(Me.txtTFH)
        Me.Panel6.Controls.Add(Me.txtT4K)
        Me.Panel6.Controls.Add(Me.txtT3K)
        Me.Panel6.Controls.Add(Me.txtTB)
        Me.Panel6.Controls.Add(Me.txtT6)
        Me.Panel6.Controls.Add(Me.txtT5)
        Me.Panel6.Controls.Add(Me.txtT4)
        Me.Panel6.Controls.Add(Me.txtT3)
        Me.Panel6.Controls.Add(Me.txtT2)
        Me.Panel6.Controls.Add(Me.txtT1)
        Me.Panel6.Location = New System.Drawing.Point(152, 40)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(32, 256)
        Me.Panel6.Visible = False
        '
        'pnlTTo
        '
        Me.pnlTTo.BackColor = System.Drawing.Color.Black
        Me.pnlTTo.Controls.Add(Me.pnlTTi)
        Me.pnlTTo.Location = New System.Drawing.Point(0, 240)
        Me.pnlTTo.Name = "pnlTTo"
        Me.pnlTTo.Size = New System.Drawing.Size(32, 16)
        '
        'pnlTTi
        '
        Me.pnlTTi.BackColor = System.Drawing.Color.Silver
        Me.pnlTTi.Controls.Add(Me.lblTTo)
        Me.pnlTTi.Location = New System.Drawing.Point(1, 1)
        Me.pnlTTi.Name = "pnlTTi"
        Me.pnlTTi.Size = New System.Drawing.Size(30, 14)
        '
        'lblTTo
        '
        Me.lblTTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblTTo.Location = New System.Drawing.Point(1, 0)
        Me.lblTTo.Name = "lblTTo"
        Me.lblTTo.Size = New System.Drawing.Size(28, 14)
        Me.lblTTo.Text = "0"
        Me.lblTTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlTBO
        '
        Me.pnlTBO.BackColor = System.Drawing.Color.Black
        Me.pnlTBO.Controls.Add(Me.pnlTBi)
        Me.pnlTBO.Location = New System.Drawing.Point(0, 96)
        Me.pnlTBO.Name = "pnlTBO"
        Me.pnlTBO.Size = New System.Drawing.Size(32, 16)
        '
        'pnlTBi
        '
        Me.pnlTBi.BackColor = System.Drawing.Color.Silver
        Me.pnlTBi.Controls.Add(Me.lblTB)
        Me.pnlTBi.Location = New System.Drawing.Point(1, 1)
        Me.pnlTBi.Name = "pnlTBi"
        Me.pnlTBi.Size = New System.Drawing.Size(30, 15)
        '
        'lblTB
        '
        Me.lblTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblTB.Location = New System.Drawing.Point(-1, 0)
        Me.lblTB.Name = "lblTB"
        Me.lblTB.Size = New System.Drawing.Size(32, 20)
        Me.lblTB.Text = "0"
        Me.lblTB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Black
        Me.Panel14.Controls.Add(Me.Panel15)
        Me.Panel14.Location = New System.Drawing.Point(0, 112)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(32, 16)
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.Silver
        Me.Panel15.Controls.Add(Me.lblTTT)
        Me.Panel15.Location = New System.Drawing.Point(1, 1)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(30, 14)
        '
        'lblTTT
        '
        Me.lblTTT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblTTT.Location = New System.Drawing.Point(1, 1)
        Me.lblTTT.Name = "lblTTT"
        Me.lblTTT.Size = New System.Drawing.Size(28, 14)
        Me.lblTTT.Text = "0"
        Me.lblTTT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtTTo
        '
        Me.txtTTo.BackColor = System.Drawing.Color.Silver
        Me.txtTTo.Enabled = False
        Me.txtTTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTTo.Location = New System.Drawing.Point(0, 248)
        Me.txtTTo.Multiline = True
        Me.txtTTo.Name = "txtTTo"
        Me.txtTTo.Size = New System.Drawing.Size(32, 20)
        Me.txtTTo.TabIndex = 3
        Me.txtTTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTTo.Visible = False
        '
        'txtTCH
        '
        Me.txtTCH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTCH.Location = New System.Drawing.Point(0, 224)
        Me.txtTCH.Multiline = True
        Me.txtTCH.Name = "txtTCH"
        Me.txtTCH.Size = New System.Drawing.Size(32, 20)
        Me.txtTCH.TabIndex = 4
        Me.txtTCH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTYZ
        '
        Me.txtTYZ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTYZ.Location = New System.Drawing.Point(0, 208)
        Me.txtTYZ.Multiline = True
        Me.txtTYZ.Name = "txtTYZ"
        Me.txtTYZ.Size = New System.Drawing.Size(32, 20)
        Me.txtTYZ.TabIndex = 5
        Me.txtTYZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTLS
        '
        Me.txtTLS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTLS.Location = New System.Drawing.Point(0, 192)
        Me.txtTLS.Multiline = True
        Me.txtTLS.Name = "txtTLS"
        Me.txtTLS.Size = New System.Drawing.Size(32, 20)
        Me.txtTLS.TabIndex = 6
        Me.txtTLS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTSS
        '
        Me.txtTSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTSS.Location = New System.Drawing.Point(0, 176)
        Me.txtTSS.Multiline = True
        Me.txtTSS.Name = "txtTSS"
        Me.txtTSS.Size = New System.Drawing.Size(32, 20)
        Me.txtTSS.TabIndex = 7
        Me.txtTSS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTFH
        '
        Me.txtTFH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTFH.Location = New System.Drawing.Point(0, 160)
        Me.txtTFH.Multiline = True
        Me.txtTFH.Name = "txtTFH"
        Me.txtTFH.Size = New System.Drawing.Size(32, 20)
        Me.txtTFH.TabIndex = 8
        Me.txtTFH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT4K
        '
        Me.txtT4K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT4K.Location = New System.Drawing.Point(0, 144)
        Me.txtT4K.Multiline = True
        Me.txtT4K.Name = "txtT4K"
        Me.txtT4K.Size = New System.Drawing.Size(32, 20)
        Me.txtT4K.TabIndex = 9
        Me.txtT4K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT3K
        '
        Me.txtT3K.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT3K.Location = New System.Drawing.Point(0, 128)
        Me.txtT3K.Multiline = True
        Me.txtT3K.Name = "txtT3K"
        Me.txtT3K.Size = New System.Drawing.Size(32, 20)
        Me.txtT3K.TabIndex = 10
        Me.txtT3K.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTB
        '
        Me.txtTB.BackColor = System.Drawing.Color.Gainsboro
        Me.txtTB.Enabled = False
        Me.txtTB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTB.Location = New System.Drawing.Point(0, 112)
        Me.txtTB.Multiline = True
        Me.txtTB.Name = "txtTB"
        Me.txtTB.Size = New System.Drawing.Size(32, 20)
        Me.txtTB.TabIndex = 11
        Me.txtTB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTB.Visible = False
        '
        'txtT6
        '
        Me.txtT6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT6.Location = New System.Drawing.Point(0, 80)
        Me.txtT6.Multiline = True
        Me.txtT6.Name = "txtT6"
        Me.txtT6.Size = New System.Drawing.Size(32, 20)
        Me.txtT6.TabIndex = 12
        Me.txtT6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT5
        '
        Me.txtT5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT5.Location = New System.Drawing.Point(0, 64)
        Me.txtT5.Multiline = True
        Me.txtT5.Name = "txtT5"
        Me.txtT5.Size = New System.Drawing.Size(32, 20)
        Me.txtT5.TabIndex = 13
        Me.txtT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT4
        '
        Me.txtT4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT4.Location = New System.Drawing.Point(0, 48)
        Me.txtT4.Multiline = True
        Me.txtT4.Name = "txtT4"
        Me.txtT4.Size = New System.Drawing.Size(32, 20)
        Me.txtT4.TabIndex = 14
        Me.txtT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT3
        '
        Me.txtT3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT3.Location = New System.Drawing.Point(0, 32)
        Me.txtT3.Multiline = True
        Me.txtT3.Name = "txtT3"
        Me.txtT3.Size = New System.Drawing.Size(32, 20)
        Me.txtT3.TabIndex = 15
        Me.txtT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT2
        '
        Me.txtT2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT2.Location = New System.Drawing.Point(0, 16)
        Me.txtT2.Multiline = True
        Me.txtT2.Name = "txtT2"
        Me.txtT2.Size = New System.Drawing.Size(32, 20)
        Me.txtT2.TabIndex = 16
        Me.txtT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtT1
        '
        Me.txtT1.BackColor = System.Drawing.Color.DarkRed
        Me.txtT1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtT1.Location = New System.Drawing.Point(0, 0)
        Me.txtT1.Multiline = True
        Me.txtT1.Name = "txtT1"
        Me.txtT1.Size = New System.Drawing.Size(32, 20)
        Me.txtT1.TabIndex = 17
        Me.txtT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlTripTotals
        '
        Me.pnlTripTotals.BackColor = System.Drawing.Color.Transparent
        Me.pnlTripTotals.Controls.Add(Me.Panel18)
        Me.pnlTripTotals.Controls.Add(Me.Panel16)
        Me.pnlTripTotals.Controls.Add(Me.Panel21)
        Me.pnlTripTotals.Controls.Add(Me.Panel11)
        Me.pnlTripTotals.Controls.Add(Me.Panel9)
        Me.pnlTripTotals.Location = New System.Drawing.Point(4, 296)
        Me.pnlTripTotals.Name = "pnlTripTotals"
        Me.pnlTripTotals.Size = New System.Drawing.Size(228, 24)
        Me.pnlTripTotals.Visible = False
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.Color.Black
        Me.Panel18.Controls.Add(Me.Panel23)
        Me.Panel18.Location = New System.Drawing.Point(180, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(48, 16)
        '
        'Panel23
        '
        Me.Panel23.BackColor = System.Drawing.Color.Black
        Me.Panel23.Controls.Add(Me.lblTripTotal)
        Me.Panel23.Location = New System.Drawing.Point(1, 1)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(47, 14)
        '
        'lblTripTotal
        '
        Me.lblTripTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTripTotal.ForeColor = System.Drawing.Color.White
        Me.lblTripTotal.Location = New System.Drawing.Point(1, 1)
        Me.lblTripTotal.Name = "lblTripTotal"
        Me.lblTripTotal.Size = New System.Drawing.Size(46, 14)
        Me.lblTripTotal.Text = "= 0"
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.Color.Black
        Me.Panel16.Controls.Add(Me.Panel17)
        Me.Panel16.Location = New System.Drawing.Point(1, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(83, 16)
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.Silver
        Me.Panel17.Controls.Add(Me.Label8)
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(83, 14)
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(5, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 14)
        Me.Label8.Text = "Trip Totals"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.Black
        Me.Panel21.Controls.Add(Me.Panel22)
        Me.Panel21.Location = New System.Drawing.Point(148, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(32, 16)
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.Color.Silver
        Me.Panel22.Controls.Add(Me.lblTTotal)
        Me.Panel22.Location = New System.Drawing.Point(1, 1)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(30, 14)
        '
        'lblTTotal
        '
        Me.lblTTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblTTotal.Location = New System.Drawing.Point(1, 1)
        Me.lblTTotal.Name = "lblTTotal"
        Me.lblTTotal.Size = New System.Drawing.Size(28, 14)
        Me.lblTTotal.Text = "0"
        Me.lblTTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Black
        Me.Panel11.Controls.Add(Me.Panel20)
        Me.Panel11.Location = New System.Drawing.Point(116, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(32, 16)
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.Color.Silver
        Me.Panel20.Controls.Add(Me.lblDBTotal)
        Me.Panel20.Location = New System.Drawing.Point(1, 1)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(30, 14)
        '
        'lblDBTotal
        '
        Me.lblDBTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblDBTotal.Location = New System.Drawing.Point(1, 1)
        Me.lblDBTotal.Name = "lblDBTotal"
        Me.lblDBTotal.Size = New System.Drawing.Size(28, 14)
        Me.lblDBTotal.Text = "0"
        Me.lblDBTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Black
        Me.Panel9.Controls.Add(Me.Panel10)
        Me.Panel9.Location = New System.Drawing.Point(84, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(32, 16)
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Silver
        Me.Panel10.Controls.Add(Me.lblSTotal)
        Me.Panel10.Location = New System.Drawing.Point(1, 1)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(30, 14)
        '
        'lblSTotal
        '
        Me.lblSTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblSTotal.Location = New System.Drawing.Point(1, 1)
        Me.lblSTotal.Name = "lblSTotal"
        Me.lblSTotal.Size = New System.Drawing.Size(28, 14)
        Me.lblSTotal.Text = "0"
        Me.lblSTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlMsg
        '
        Me.pnlMsg.BackColor = System.Drawing.Color.OrangeRed
        Me.pnlMsg.Controls.Add(Me.btnMsgClose)
        Me.pnlMsg.Controls.Add(Me.lblMsg)
        Me.pnlMsg.Controls.Add(Me.pnlMsgTitle)
        Me.pnlMsg.Location = New System.Drawing.Point(8, 78)
        Me.pnlMsg.Name = "pnlMsg"
        Me.pnlMsg.Size = New System.Drawing.Size(224, 151)
        Me.pnlMsg.Visible = False
        '
        'pnlMsgTitle
        '
        Me.pnlMsgTitle.BackColor = System.Drawing.Color.Yellow
        Me.pnlMsgTitle.Controls.Add(Me.lblMsgTitle)
        Me.pnlMsgTitle.Location = New System.Drawing.Point(2, 3)
        Me.pnlMsgTitle.Name = "pnlMsgTitle"
        Me.pnlMsgTitle.Size = New System.Drawing.Size(219, 27)
        '
        'lblMsgTitle
        '
        Me.lblMsgTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblMsgTitle.Location = New System.Drawing.Point(4, 4)
        Me.lblMsgTitle.Name = "lblMsgTitle"
        Me.lblMsgTitle.Size = New System.Drawing.Size(214, 20)
        Me.lblMsgTitle.Text = "lblMsgTitle"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 34)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(214, 93)
        Me.lblMsg.Text = "lblMsg"
        '
        'btnMsgClose
        '
        Me.btnMsgClose.BackColor = System.Drawing.Color.SandyBrown
        Me.btnMsgClose.Location = New System.Drawing.Point(78, 130)
        Me.btnMsgClose.Name = "btnMsgClose"
        Me.btnMsgClose.Size = New System.Drawing.Size(72, 20)
        Me.btnMsgClose.TabIndex = 2
        Me.btnMsgClose.Text = "Close"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMsg)
        Me.Controls.Add(Me.pnlTripTotals)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.btnRoll)
        Me.Controls.Add(Me.pbxD5)
        Me.Controls.Add(Me.pbxD4)
        Me.Controls.Add(Me.pbxD3)
        Me.Controls.Add(Me.pbxD2)
        Me.Controls.Add(Me.pbxD1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.pnlTripLabels)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblSS)
        Me.Controls.Add(Me.lblFH)
        Me.Controls.Add(Me.lbl4K)
        Me.Controls.Add(Me.pbxTitle)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Main"
        Me.Text = "Main"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTripLabels.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlSTo.ResumeLayout(False)
        Me.pnlSTi.ResumeLayout(False)
        Me.pnlSB.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.pnlSBi.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlDti.ResumeLayout(False)
        Me.pblDBo.ResumeLayout(False)
        Me.pnlDBi.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.pnlTTo.ResumeLayout(False)
        Me.pnlTTi.ResumeLayout(False)
        Me.pnlTBO.ResumeLayout(False)
        Me.pnlTBi.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.pnlTripTotals.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel22.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.pnlMsg.ResumeLayout(False)
        Me.pnlMsgTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
