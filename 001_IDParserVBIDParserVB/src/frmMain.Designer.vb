<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.label1 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtFirst = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txtMid = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.txtLast = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.txtEXP = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.txtDobMMDD = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.txtDobYear = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.txtEye = New System.Windows.Forms.TextBox()
        Me.label15 = New System.Windows.Forms.Label()
        Me.txtSEX = New System.Windows.Forms.TextBox()
        Me.txtRetMag = New System.Windows.Forms.TextBox()
        Me.label23 = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.txtRetPDF = New System.Windows.Forms.TextBox()
        Me.label25 = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.label19 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.label20 = New System.Windows.Forms.Label()
        Me.txtClass = New System.Windows.Forms.TextBox()
        Me.label21 = New System.Windows.Forms.Label()
        Me.txtRestriction = New System.Windows.Forms.TextBox()
        Me.label22 = New System.Windows.Forms.Label()
        Me.txtEndorseMent = New System.Windows.Forms.TextBox()
        Me.label26 = New System.Windows.Forms.Label()
        Me.txtHair = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.label27 = New System.Windows.Forms.Label()
        Me.txtRace = New System.Windows.Forms.TextBox()
        Me.label28 = New System.Windows.Forms.Label()
        Me.txtDBD = New System.Windows.Forms.TextBox()
        Me.label29 = New System.Windows.Forms.Label()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnMagTest = New System.Windows.Forms.Button()
        Me.btnPdfTest = New System.Windows.Forms.Button()
        Me.txtAddr2 = New System.Windows.Forms.TextBox()
        Me.lavel16 = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.label17 = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label30 = New System.Windows.Forms.Label()
        Me.label31 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnPort = New System.Windows.Forms.Button()
        Me.btnOpenPort = New System.Windows.Forms.Button()
        Me.btnTest2 = New System.Windows.Forms.Button()
        Me.btnProgram = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TxtKeyResp = New System.Windows.Forms.TextBox()
        Me.TxtParsRev = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(57, 51)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(27, 13)
        Me.label1.TabIndex = 48
        Me.label1.Text = "Title"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(91, 50)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(42, 20)
        Me.txtTitle.TabIndex = 49
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(57, 108)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(26, 13)
        Me.label2.TabIndex = 50
        Me.label2.Text = "First"
        '
        'txtFirst
        '
        Me.txtFirst.Location = New System.Drawing.Point(91, 108)
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(100, 20)
        Me.txtFirst.TabIndex = 51
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(217, 108)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(24, 13)
        Me.label3.TabIndex = 52
        Me.label3.Text = "Mid"
        '
        'txtMid
        '
        Me.txtMid.Location = New System.Drawing.Point(247, 108)
        Me.txtMid.Name = "txtMid"
        Me.txtMid.Size = New System.Drawing.Size(100, 20)
        Me.txtMid.TabIndex = 53
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(361, 108)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(27, 13)
        Me.label4.TabIndex = 54
        Me.label4.Text = "Last"
        '
        'txtLast
        '
        Me.txtLast.Location = New System.Drawing.Point(394, 105)
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(154, 20)
        Me.txtLast.TabIndex = 55
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(53, 158)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(45, 13)
        Me.label5.TabIndex = 56
        Me.label5.Text = "Address"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(105, 155)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(191, 20)
        Me.txtAddress.TabIndex = 57
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(334, 162)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(24, 13)
        Me.label6.TabIndex = 58
        Me.label6.Text = "City"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(364, 155)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(184, 20)
        Me.txtCity.TabIndex = 59
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(54, 245)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(32, 13)
        Me.label7.TabIndex = 60
        Me.label7.Text = "State"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(105, 238)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(58, 20)
        Me.txtState.TabIndex = 61
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(211, 241)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(22, 13)
        Me.label8.TabIndex = 62
        Me.label8.Text = "Zip"
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(239, 238)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(57, 20)
        Me.txtZip.TabIndex = 63
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(314, 241)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(44, 13)
        Me.label9.TabIndex = 64
        Me.label9.Text = "ID/DL#"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(364, 238)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(184, 20)
        Me.txtID.TabIndex = 65
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(57, 296)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(28, 13)
        Me.label10.TabIndex = 66
        Me.label10.Text = "EXP"
        '
        'txtEXP
        '
        Me.txtEXP.Location = New System.Drawing.Point(91, 289)
        Me.txtEXP.Name = "txtEXP"
        Me.txtEXP.Size = New System.Drawing.Size(100, 20)
        Me.txtEXP.TabIndex = 67
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(211, 296)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(61, 13)
        Me.label11.TabIndex = 68
        Me.label11.Text = "DobMMDD"
        '
        'txtDobMMDD
        '
        Me.txtDobMMDD.Location = New System.Drawing.Point(278, 293)
        Me.txtDobMMDD.Name = "txtDobMMDD"
        Me.txtDobMMDD.Size = New System.Drawing.Size(83, 20)
        Me.txtDobMMDD.TabIndex = 69
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(381, 296)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(55, 13)
        Me.label12.TabIndex = 70
        Me.label12.Text = "DobYYYY"
        '
        'txtDobYear
        '
        Me.txtDobYear.Location = New System.Drawing.Point(442, 293)
        Me.txtDobYear.Name = "txtDobYear"
        Me.txtDobYear.Size = New System.Drawing.Size(74, 20)
        Me.txtDobYear.TabIndex = 71
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(60, 349)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(38, 13)
        Me.label13.TabIndex = 72
        Me.label13.Text = "Height"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(104, 346)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(38, 20)
        Me.txtHeight.TabIndex = 73
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(189, 349)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(25, 13)
        Me.label14.TabIndex = 74
        Me.label14.Text = "Eye"
        '
        'txtEye
        '
        Me.txtEye.Location = New System.Drawing.Point(220, 346)
        Me.txtEye.Name = "txtEye"
        Me.txtEye.Size = New System.Drawing.Size(45, 20)
        Me.txtEye.TabIndex = 75
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(297, 349)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(25, 13)
        Me.label15.TabIndex = 76
        Me.label15.Text = "Sex"
        '
        'txtSEX
        '
        Me.txtSEX.Location = New System.Drawing.Point(329, 346)
        Me.txtSEX.Name = "txtSEX"
        Me.txtSEX.Size = New System.Drawing.Size(50, 20)
        Me.txtSEX.TabIndex = 77
        '
        'txtRetMag
        '
        Me.txtRetMag.Location = New System.Drawing.Point(78, 462)
        Me.txtRetMag.Name = "txtRetMag"
        Me.txtRetMag.Size = New System.Drawing.Size(45, 20)
        Me.txtRetMag.TabIndex = 94
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(41, 446)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(105, 13)
        Me.label23.TabIndex = 95
        Me.label23.Text = "MagDLL return code"
        '
        'label24
        '
        Me.label24.AutoSize = True
        Me.label24.Location = New System.Drawing.Point(218, 446)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(105, 13)
        Me.label24.TabIndex = 96
        Me.label24.Text = "PDFDLL return code"
        '
        'txtRetPDF
        '
        Me.txtRetPDF.Location = New System.Drawing.Point(247, 462)
        Me.txtRetPDF.Name = "txtRetPDF"
        Me.txtRetPDF.Size = New System.Drawing.Size(47, 20)
        Me.txtRetPDF.TabIndex = 97
        '
        'label25
        '
        Me.label25.AutoSize = True
        Me.label25.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label25.Location = New System.Drawing.Point(616, 148)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(90, 16)
        Me.label25.TabIndex = 99
        Me.label25.Text = "Card RawData"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(619, 174)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(303, 135)
        Me.txtOutput.TabIndex = 102
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(395, 349)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(41, 13)
        Me.label19.TabIndex = 112
        Me.label19.Text = "Weight"
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(442, 346)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(50, 20)
        Me.txtWeight.TabIndex = 113
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Location = New System.Drawing.Point(60, 389)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(32, 13)
        Me.label20.TabIndex = 114
        Me.label20.Text = "Class"
        '
        'txtClass
        '
        Me.txtClass.Location = New System.Drawing.Point(104, 386)
        Me.txtClass.Name = "txtClass"
        Me.txtClass.Size = New System.Drawing.Size(38, 20)
        Me.txtClass.TabIndex = 115
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(182, 393)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(32, 13)
        Me.label21.TabIndex = 116
        Me.label21.Text = "Restr"
        '
        'txtRestriction
        '
        Me.txtRestriction.Location = New System.Drawing.Point(220, 390)
        Me.txtRestriction.Name = "txtRestriction"
        Me.txtRestriction.Size = New System.Drawing.Size(45, 20)
        Me.txtRestriction.TabIndex = 117
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Location = New System.Drawing.Point(283, 393)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(40, 13)
        Me.label22.TabIndex = 118
        Me.label22.Text = "Endors"
        '
        'txtEndorseMent
        '
        Me.txtEndorseMent.Location = New System.Drawing.Point(329, 390)
        Me.txtEndorseMent.Name = "txtEndorseMent"
        Me.txtEndorseMent.Size = New System.Drawing.Size(50, 20)
        Me.txtEndorseMent.TabIndex = 119
        '
        'label26
        '
        Me.label26.AutoSize = True
        Me.label26.Location = New System.Drawing.Point(410, 393)
        Me.label26.Name = "label26"
        Me.label26.Size = New System.Drawing.Size(26, 13)
        Me.label26.TabIndex = 120
        Me.label26.Text = "Hair"
        '
        'txtHair
        '
        Me.txtHair.Location = New System.Drawing.Point(442, 386)
        Me.txtHair.Name = "txtHair"
        Me.txtHair.Size = New System.Drawing.Size(50, 20)
        Me.txtHair.TabIndex = 121
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(247, 49)
        Me.txtCountry.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(76, 20)
        Me.txtCountry.TabIndex = 123
        '
        'label27
        '
        Me.label27.AutoSize = True
        Me.label27.Location = New System.Drawing.Point(196, 48)
        Me.label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(43, 13)
        Me.label27.TabIndex = 124
        Me.label27.Text = "Country"
        '
        'txtRace
        '
        Me.txtRace.Location = New System.Drawing.Point(394, 49)
        Me.txtRace.Margin = New System.Windows.Forms.Padding(2)
        Me.txtRace.Name = "txtRace"
        Me.txtRace.Size = New System.Drawing.Size(76, 20)
        Me.txtRace.TabIndex = 125
        '
        'label28
        '
        Me.label28.AutoSize = True
        Me.label28.Location = New System.Drawing.Point(356, 52)
        Me.label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label28.Name = "label28"
        Me.label28.Size = New System.Drawing.Size(33, 13)
        Me.label28.TabIndex = 126
        Me.label28.Text = "Race"
        '
        'txtDBD
        '
        Me.txtDBD.Location = New System.Drawing.Point(583, 49)
        Me.txtDBD.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDBD.Name = "txtDBD"
        Me.txtDBD.Size = New System.Drawing.Size(76, 20)
        Me.txtDBD.TabIndex = 127
        '
        'label29
        '
        Me.label29.AutoSize = True
        Me.label29.Location = New System.Drawing.Point(506, 51)
        Me.label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(75, 13)
        Me.label29.TabIndex = 128
        Me.label29.Text = "DocIssueDate"
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.InitialImage = Nothing
        Me.pictureBox1.Location = New System.Drawing.Point(762, 108)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(141, 28)
        Me.pictureBox1.TabIndex = 105
        Me.pictureBox1.TabStop = False
        '
        'btnMagTest
        '
        Me.btnMagTest.Location = New System.Drawing.Point(40, 505)
        Me.btnMagTest.Name = "btnMagTest"
        Me.btnMagTest.Size = New System.Drawing.Size(106, 23)
        Me.btnMagTest.TabIndex = 129
        Me.btnMagTest.Text = "MagCardScan"
        Me.btnMagTest.UseVisualStyleBackColor = True
        '
        'btnPdfTest
        '
        Me.btnPdfTest.Location = New System.Drawing.Point(221, 505)
        Me.btnPdfTest.Name = "btnPdfTest"
        Me.btnPdfTest.Size = New System.Drawing.Size(102, 23)
        Me.btnPdfTest.TabIndex = 130
        Me.btnPdfTest.Text = "Barcode Scan"
        Me.btnPdfTest.UseVisualStyleBackColor = True
        '
        'txtAddr2
        '
        Me.txtAddr2.Location = New System.Drawing.Point(105, 199)
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.Size = New System.Drawing.Size(191, 20)
        Me.txtAddr2.TabIndex = 131
        '
        'lavel16
        '
        Me.lavel16.AutoSize = True
        Me.lavel16.Location = New System.Drawing.Point(60, 205)
        Me.lavel16.Name = "lavel16"
        Me.lavel16.Size = New System.Drawing.Size(35, 13)
        Me.lavel16.TabIndex = 132
        Me.lavel16.Text = "Addr2"
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.Location = New System.Drawing.Point(662, 34)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(14, 16)
        Me.label16.TabIndex = 133
        Me.label16.Text = "*"
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label17.Location = New System.Drawing.Point(475, 34)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(14, 16)
        Me.label17.TabIndex = 134
        Me.label17.Text = "*"
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label18.Location = New System.Drawing.Point(326, 34)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(14, 16)
        Me.label18.TabIndex = 135
        Me.label18.Text = "*"
        '
        'label30
        '
        Me.label30.AutoSize = True
        Me.label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label30.Location = New System.Drawing.Point(302, 185)
        Me.label30.Name = "label30"
        Me.label30.Size = New System.Drawing.Size(14, 16)
        Me.label30.TabIndex = 136
        Me.label30.Text = "*"
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label31.Location = New System.Drawing.Point(691, 55)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(212, 15)
        Me.label31.TabIndex = 137
        Me.label31.Text = "* Note - These fields are Barcode only"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(631, 505)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 138
        Me.btnClear.Text = "Clear Fields"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnPort
        '
        Me.btnPort.Location = New System.Drawing.Point(631, 339)
        Me.btnPort.Name = "btnPort"
        Me.btnPort.Size = New System.Drawing.Size(75, 23)
        Me.btnPort.TabIndex = 139
        Me.btnPort.Text = "Select Port"
        Me.btnPort.UseVisualStyleBackColor = True
        '
        'btnOpenPort
        '
        Me.btnOpenPort.Location = New System.Drawing.Point(828, 339)
        Me.btnOpenPort.Name = "btnOpenPort"
        Me.btnOpenPort.Size = New System.Drawing.Size(86, 23)
        Me.btnOpenPort.TabIndex = 140
        Me.btnOpenPort.Text = "&Open Port"
        '
        'btnTest2
        '
        Me.btnTest2.Location = New System.Drawing.Point(828, 389)
        Me.btnTest2.Name = "btnTest2"
        Me.btnTest2.Size = New System.Drawing.Size(86, 23)
        Me.btnTest2.TabIndex = 141
        Me.btnTest2.Text = "Ping Scanner"
        Me.btnTest2.UseVisualStyleBackColor = True
        '
        'btnProgram
        '
        Me.btnProgram.Location = New System.Drawing.Point(631, 393)
        Me.btnProgram.Margin = New System.Windows.Forms.Padding(2)
        Me.btnProgram.Name = "btnProgram"
        Me.btnProgram.Size = New System.Drawing.Size(99, 22)
        Me.btnProgram.TabIndex = 142
        Me.btnProgram.Text = "Program Scanner"
        Me.btnProgram.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(524, 443)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(73, 13)
        Me.Label32.TabIndex = 143
        Me.Label32.Text = "KeyResponse"
        '
        'TxtKeyResp
        '
        Me.TxtKeyResp.Location = New System.Drawing.Point(527, 462)
        Me.TxtKeyResp.Name = "TxtKeyResp"
        Me.TxtKeyResp.Size = New System.Drawing.Size(45, 20)
        Me.TxtKeyResp.TabIndex = 144
        '
        'TxtParsRev
        '
        Me.TxtParsRev.Location = New System.Drawing.Point(407, 462)
        Me.TxtParsRev.Name = "TxtParsRev"
        Me.TxtParsRev.Size = New System.Drawing.Size(47, 20)
        Me.TxtParsRev.TabIndex = 145
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(397, 443)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(55, 13)
        Me.Label33.TabIndex = 146
        Me.Label33.Text = "Parser rev"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(995, 588)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TxtParsRev)
        Me.Controls.Add(Me.TxtKeyResp)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.btnProgram)
        Me.Controls.Add(Me.btnTest2)
        Me.Controls.Add(Me.btnOpenPort)
        Me.Controls.Add(Me.btnPort)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.label31)
        Me.Controls.Add(Me.label30)
        Me.Controls.Add(Me.label18)
        Me.Controls.Add(Me.label17)
        Me.Controls.Add(Me.label16)
        Me.Controls.Add(Me.lavel16)
        Me.Controls.Add(Me.txtAddr2)
        Me.Controls.Add(Me.btnPdfTest)
        Me.Controls.Add(Me.btnMagTest)
        Me.Controls.Add(Me.label29)
        Me.Controls.Add(Me.txtDBD)
        Me.Controls.Add(Me.label28)
        Me.Controls.Add(Me.txtRace)
        Me.Controls.Add(Me.label27)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.txtHair)
        Me.Controls.Add(Me.label26)
        Me.Controls.Add(Me.txtEndorseMent)
        Me.Controls.Add(Me.label22)
        Me.Controls.Add(Me.txtRestriction)
        Me.Controls.Add(Me.label21)
        Me.Controls.Add(Me.txtClass)
        Me.Controls.Add(Me.label20)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.label19)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.label25)
        Me.Controls.Add(Me.txtRetPDF)
        Me.Controls.Add(Me.label24)
        Me.Controls.Add(Me.label23)
        Me.Controls.Add(Me.txtRetMag)
        Me.Controls.Add(Me.txtSEX)
        Me.Controls.Add(Me.label15)
        Me.Controls.Add(Me.txtEye)
        Me.Controls.Add(Me.label14)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.label13)
        Me.Controls.Add(Me.txtDobYear)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.txtDobMMDD)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.txtEXP)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.txtZip)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.txtLast)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.txtMid)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.txtFirst)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.label1)
        Me.Name = "frmMain"
        Me.Text = "VelraTor DLL Test App"
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private txtTitle As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private txtFirst As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private txtMid As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Private txtLast As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private txtAddress As System.Windows.Forms.TextBox
    Private label6 As System.Windows.Forms.Label
    Private txtCity As System.Windows.Forms.TextBox
    Private label7 As System.Windows.Forms.Label
    Private txtState As System.Windows.Forms.TextBox
    Private label8 As System.Windows.Forms.Label
    Private txtZip As System.Windows.Forms.TextBox
    Private label9 As System.Windows.Forms.Label
    Private txtID As System.Windows.Forms.TextBox
    Private label10 As System.Windows.Forms.Label
    Private txtEXP As System.Windows.Forms.TextBox
    Private label11 As System.Windows.Forms.Label
    Private txtDobMMDD As System.Windows.Forms.TextBox
    Private label12 As System.Windows.Forms.Label
    Private txtDobYear As System.Windows.Forms.TextBox
    Private label13 As System.Windows.Forms.Label
    Private txtHeight As System.Windows.Forms.TextBox
    Private label14 As System.Windows.Forms.Label
    Private txtEye As System.Windows.Forms.TextBox
    Private label15 As System.Windows.Forms.Label
    Private txtSEX As System.Windows.Forms.TextBox
    Private txtRetMag As System.Windows.Forms.TextBox
    Private label23 As System.Windows.Forms.Label
    Private label24 As System.Windows.Forms.Label
    Private txtRetPDF As System.Windows.Forms.TextBox
    Private label25 As System.Windows.Forms.Label
    Private txtOutput As System.Windows.Forms.TextBox
    Private pictureBox1 As System.Windows.Forms.PictureBox
    Private label19 As System.Windows.Forms.Label
    Private txtWeight As System.Windows.Forms.TextBox
    Private label20 As System.Windows.Forms.Label
    Private txtClass As System.Windows.Forms.TextBox
    Private label21 As System.Windows.Forms.Label
    Private txtRestriction As System.Windows.Forms.TextBox
    Private label22 As System.Windows.Forms.Label
    Private txtEndorseMent As System.Windows.Forms.TextBox
    Private label26 As System.Windows.Forms.Label
    Private txtHair As System.Windows.Forms.TextBox
    Private txtCountry As System.Windows.Forms.TextBox
    Private label27 As System.Windows.Forms.Label
    Private txtRace As System.Windows.Forms.TextBox
    Private label28 As System.Windows.Forms.Label
    Private txtDBD As System.Windows.Forms.TextBox
    Private label29 As System.Windows.Forms.Label
    Private WithEvents btnMagTest As System.Windows.Forms.Button
    Private WithEvents btnPdfTest As System.Windows.Forms.Button
    Private txtAddr2 As System.Windows.Forms.TextBox
    Private lavel16 As System.Windows.Forms.Label
    Private label16 As System.Windows.Forms.Label
    Private label17 As System.Windows.Forms.Label
    Private label18 As System.Windows.Forms.Label
    Private label30 As System.Windows.Forms.Label
    Private label31 As System.Windows.Forms.Label
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents btnPort As System.Windows.Forms.Button
    Private WithEvents btnOpenPort As System.Windows.Forms.Button
    Private WithEvents btnTest2 As System.Windows.Forms.Button
    Private WithEvents btnProgram As System.Windows.Forms.Button
    Private WithEvents Label32 As System.Windows.Forms.Label
    Private WithEvents TxtKeyResp As System.Windows.Forms.TextBox
    Private WithEvents TxtParsRev As System.Windows.Forms.TextBox
    Private WithEvents Label33 As System.Windows.Forms.Label

End Class
