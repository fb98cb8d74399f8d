Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tc = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lblTestPhase = New System.Windows.Forms.Label
        Me.cboTestPhase = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.rbtnLimitedDurationModes = New System.Windows.Forms.RadioButton
        Me.rbtnCyclicModes = New System.Windows.Forms.RadioButton
        Me.rbtnNonCyclicVaryingPowerModes = New System.Windows.Forms.RadioButton
        Me.rbtnNonCyclicModes = New System.Windows.Forms.RadioButton
        Me.btnInstrumentDetails = New System.Windows.Forms.Button
        Me.btnGetDateTime = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtTestNotes = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtInstFirmware = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtInstSerial = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtInstMod = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtInstMan = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtTestNo = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtTestLab = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtTestHum = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtTestTemp = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtTestTime = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtTestDate = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtTestLoc = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtDUTNotes = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtDeviceFrequency = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDevicePower = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDeviceCurrent = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDeviceVoltage = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDeviceSerial = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDeviceModel = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDeviceBrand = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.expectedFrequencyTxb = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.expectedVoltageTxb = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.btnNominal = New System.Windows.Forms.Button
        Me.txtNomFrequency = New System.Windows.Forms.TextBox
        Me.txtNomCrestResult = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtNomCrestUpper = New System.Windows.Forms.TextBox
        Me.txtNomVolt = New System.Windows.Forms.TextBox
        Me.txtNomCrestLower = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtNomCrestMeasured = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtNomVMeasured = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtNomVResult = New System.Windows.Forms.TextBox
        Me.txtNomVLower = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtNomVUpper = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.txtTestSecs = New System.Windows.Forms.Label
        Me.txtTestMins = New System.Windows.Forms.Label
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtTestVrms = New System.Windows.Forms.TextBox
        Me.txtTestFreq = New System.Windows.Forms.TextBox
        Me.txtTestFreqDuty = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtTestPowerFactor = New System.Windows.Forms.TextBox
        Me.txtTestPowerApp = New System.Windows.Forms.TextBox
        Me.txtTestArms = New System.Windows.Forms.TextBox
        Me.txtInterval = New System.Windows.Forms.TextBox
        Me.grpManual = New System.Windows.Forms.GroupBox
        Me.btnTestStop = New System.Windows.Forms.Button
        Me.btnTestStart = New System.Windows.Forms.Button
        Me.grpAuto = New System.Windows.Forms.GroupBox
        Me.btnStopCount = New System.Windows.Forms.Button
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.txtCountSecs = New System.Windows.Forms.TextBox
        Me.txtCountMins = New System.Windows.Forms.TextBox
        Me.btnCountDown = New System.Windows.Forms.Button
        Me.txtTestPeriod = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.lblMidPoint = New System.Windows.Forms.Label
        Me.txtMidPoint = New System.Windows.Forms.TextBox
        Me.lblTestCount = New System.Windows.Forms.Label
        Me.txtTestCount = New System.Windows.Forms.TextBox
        Me.txtAvgResult = New System.Windows.Forms.TextBox
        Me.txtMaxAvgPower = New System.Windows.Forms.TextBox
        Me.txtMinAvgPower = New System.Windows.Forms.TextBox
        Me.txtPredictedWPH = New System.Windows.Forms.Label
        Me.txtPowerGradient = New System.Windows.Forms.TextBox
        Me.txtTestPowerAvg = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtTestPowerAcc = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtTestCrestResult = New System.Windows.Forms.TextBox
        Me.txtTestCrestMax = New System.Windows.Forms.TextBox
        Me.txtTestCrestMin = New System.Windows.Forms.TextBox
        Me.txtTestCrestPresent = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtTestPowerResult = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtTestPowerMax = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtTestPowerMin = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtTestPowerPresent = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.btnConnect = New System.Windows.Forms.Button
        Me.lblPort = New System.Windows.Forms.Label
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.btnExport = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.btnSaveDefault = New System.Windows.Forms.Button
        Me.InterfaceBtn = New System.Windows.Forms.Button
        Me.ipAddress = New System.Windows.Forms.MaskedTextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tc.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.grpManual.SuspendLayout()
        Me.grpAuto.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tc
        '
        Me.tc.Controls.Add(Me.TabPage1)
        Me.tc.Controls.Add(Me.TabPage2)
        Me.tc.Controls.Add(Me.TabPage3)
        Me.tc.Enabled = False
        Me.tc.Location = New System.Drawing.Point(12, 52)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(688, 368)
        Me.tc.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblTestPhase)
        Me.TabPage1.Controls.Add(Me.cboTestPhase)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.btnInstrumentDetails)
        Me.TabPage1.Controls.Add(Me.btnGetDateTime)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(680, 342)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Test Details"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblTestPhase
        '
        Me.lblTestPhase.AutoSize = True
        Me.lblTestPhase.Location = New System.Drawing.Point(477, 203)
        Me.lblTestPhase.Name = "lblTestPhase"
        Me.lblTestPhase.Size = New System.Drawing.Size(63, 13)
        Me.lblTestPhase.TabIndex = 780
        Me.lblTestPhase.Text = "Test phase:"
        '
        'cboTestPhase
        '
        Me.cboTestPhase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTestPhase.FormattingEnabled = True
        Me.cboTestPhase.Items.AddRange(New Object() {"Phase 1", "Phase 2", "Phase 3"})
        Me.cboTestPhase.Location = New System.Drawing.Point(579, 200)
        Me.cboTestPhase.Name = "cboTestPhase"
        Me.cboTestPhase.Size = New System.Drawing.Size(89, 21)
        Me.cboTestPhase.TabIndex = 778
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.rbtnLimitedDurationModes)
        Me.GroupBox8.Controls.Add(Me.rbtnCyclicModes)
        Me.GroupBox8.Controls.Add(Me.rbtnNonCyclicVaryingPowerModes)
        Me.GroupBox8.Controls.Add(Me.rbtnNonCyclicModes)
        Me.GroupBox8.Location = New System.Drawing.Point(474, 227)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(193, 109)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Test Mode"
        '
        'rbtnLimitedDurationModes
        '
        Me.rbtnLimitedDurationModes.AutoSize = True
        Me.rbtnLimitedDurationModes.Location = New System.Drawing.Point(6, 85)
        Me.rbtnLimitedDurationModes.Name = "rbtnLimitedDurationModes"
        Me.rbtnLimitedDurationModes.Size = New System.Drawing.Size(133, 17)
        Me.rbtnLimitedDurationModes.TabIndex = 3
        Me.rbtnLimitedDurationModes.Text = "Limited duration modes"
        Me.rbtnLimitedDurationModes.UseVisualStyleBackColor = True
        '
        'rbtnCyclicModes
        '
        Me.rbtnCyclicModes.AutoSize = True
        Me.rbtnCyclicModes.Location = New System.Drawing.Point(6, 64)
        Me.rbtnCyclicModes.Name = "rbtnCyclicModes"
        Me.rbtnCyclicModes.Size = New System.Drawing.Size(87, 17)
        Me.rbtnCyclicModes.TabIndex = 2
        Me.rbtnCyclicModes.Text = "Cyclic modes"
        Me.rbtnCyclicModes.UseVisualStyleBackColor = True
        '
        'rbtnNonCyclicVaryingPowerModes
        '
        Me.rbtnNonCyclicVaryingPowerModes.AutoSize = True
        Me.rbtnNonCyclicVaryingPowerModes.Location = New System.Drawing.Point(6, 43)
        Me.rbtnNonCyclicVaryingPowerModes.Name = "rbtnNonCyclicVaryingPowerModes"
        Me.rbtnNonCyclicVaryingPowerModes.Size = New System.Drawing.Size(178, 17)
        Me.rbtnNonCyclicVaryingPowerModes.TabIndex = 1
        Me.rbtnNonCyclicVaryingPowerModes.Text = "Non cyclic varying power modes"
        Me.rbtnNonCyclicVaryingPowerModes.UseVisualStyleBackColor = True
        '
        'rbtnNonCyclicModes
        '
        Me.rbtnNonCyclicModes.AutoSize = True
        Me.rbtnNonCyclicModes.Checked = True
        Me.rbtnNonCyclicModes.Location = New System.Drawing.Point(6, 21)
        Me.rbtnNonCyclicModes.Name = "rbtnNonCyclicModes"
        Me.rbtnNonCyclicModes.Size = New System.Drawing.Size(109, 17)
        Me.rbtnNonCyclicModes.TabIndex = 0
        Me.rbtnNonCyclicModes.TabStop = True
        Me.rbtnNonCyclicModes.Text = "Non cyclic modes"
        Me.rbtnNonCyclicModes.UseVisualStyleBackColor = True
        '
        'btnInstrumentDetails
        '
        Me.btnInstrumentDetails.Location = New System.Drawing.Point(579, 165)
        Me.btnInstrumentDetails.Name = "btnInstrumentDetails"
        Me.btnInstrumentDetails.Size = New System.Drawing.Size(88, 25)
        Me.btnInstrumentDetails.TabIndex = 7
        Me.btnInstrumentDetails.Text = "Read Data"
        Me.btnInstrumentDetails.UseVisualStyleBackColor = True
        '
        'btnGetDateTime
        '
        Me.btnGetDateTime.Location = New System.Drawing.Point(477, 165)
        Me.btnGetDateTime.Name = "btnGetDateTime"
        Me.btnGetDateTime.Size = New System.Drawing.Size(88, 25)
        Me.btnGetDateTime.TabIndex = 6
        Me.btnGetDateTime.Text = "Get Date/Time"
        Me.btnGetDateTime.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtTestNotes)
        Me.GroupBox6.Location = New System.Drawing.Point(237, 227)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(218, 109)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Test Notes"
        '
        'txtTestNotes
        '
        Me.txtTestNotes.Location = New System.Drawing.Point(6, 19)
        Me.txtTestNotes.Multiline = True
        Me.txtTestNotes.Name = "txtTestNotes"
        Me.txtTestNotes.Size = New System.Drawing.Size(206, 84)
        Me.txtTestNotes.TabIndex = 16
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtInstFirmware)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.txtInstSerial)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.txtInstMod)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.txtInstMan)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Location = New System.Drawing.Point(461, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(207, 149)
        Me.GroupBox5.TabIndex = 777
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Measurement Instrument"
        '
        'txtInstFirmware
        '
        Me.txtInstFirmware.Location = New System.Drawing.Point(94, 107)
        Me.txtInstFirmware.Name = "txtInstFirmware"
        Me.txtInstFirmware.ReadOnly = True
        Me.txtInstFirmware.Size = New System.Drawing.Size(100, 20)
        Me.txtInstFirmware.TabIndex = 7
        Me.txtInstFirmware.TabStop = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 110)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(78, 13)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Firmware Level"
        '
        'txtInstSerial
        '
        Me.txtInstSerial.Location = New System.Drawing.Point(94, 82)
        Me.txtInstSerial.Name = "txtInstSerial"
        Me.txtInstSerial.ReadOnly = True
        Me.txtInstSerial.Size = New System.Drawing.Size(100, 20)
        Me.txtInstSerial.TabIndex = 5
        Me.txtInstSerial.TabStop = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(13, 85)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(53, 13)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Serial No."
        '
        'txtInstMod
        '
        Me.txtInstMod.Location = New System.Drawing.Point(94, 56)
        Me.txtInstMod.Name = "txtInstMod"
        Me.txtInstMod.ReadOnly = True
        Me.txtInstMod.Size = New System.Drawing.Size(100, 20)
        Me.txtInstMod.TabIndex = 3
        Me.txtInstMod.TabStop = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(13, 59)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Model"
        '
        'txtInstMan
        '
        Me.txtInstMan.Location = New System.Drawing.Point(94, 30)
        Me.txtInstMan.Name = "txtInstMan"
        Me.txtInstMan.ReadOnly = True
        Me.txtInstMan.Size = New System.Drawing.Size(100, 20)
        Me.txtInstMan.TabIndex = 1
        Me.txtInstMan.TabStop = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 33)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(70, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Manufacturer"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtTestNo)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.txtTestLab)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.txtTestHum)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.txtTestTemp)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.txtTestTime)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.txtTestDate)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.txtTestLoc)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Location = New System.Drawing.Point(237, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(218, 214)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Test Environment"
        '
        'txtTestNo
        '
        Me.txtTestNo.Location = New System.Drawing.Point(106, 185)
        Me.txtTestNo.Name = "txtTestNo"
        Me.txtTestNo.Size = New System.Drawing.Size(100, 20)
        Me.txtTestNo.TabIndex = 15
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(20, 188)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Test No."
        '
        'txtTestLab
        '
        Me.txtTestLab.Location = New System.Drawing.Point(106, 30)
        Me.txtTestLab.Name = "txtTestLab"
        Me.txtTestLab.Size = New System.Drawing.Size(100, 20)
        Me.txtTestLab.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 33)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Lab Name"
        '
        'txtTestHum
        '
        Me.txtTestHum.Location = New System.Drawing.Point(106, 159)
        Me.txtTestHum.Name = "txtTestHum"
        Me.txtTestHum.Size = New System.Drawing.Size(100, 20)
        Me.txtTestHum.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(20, 162)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Humidity"
        '
        'txtTestTemp
        '
        Me.txtTestTemp.Location = New System.Drawing.Point(106, 133)
        Me.txtTestTemp.Name = "txtTestTemp"
        Me.txtTestTemp.Size = New System.Drawing.Size(100, 20)
        Me.txtTestTemp.TabIndex = 13
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(20, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(67, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Temperature"
        '
        'txtTestTime
        '
        Me.txtTestTime.Location = New System.Drawing.Point(106, 107)
        Me.txtTestTime.Name = "txtTestTime"
        Me.txtTestTime.Size = New System.Drawing.Size(100, 20)
        Me.txtTestTime.TabIndex = 12
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(20, 110)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "Time"
        '
        'txtTestDate
        '
        Me.txtTestDate.Location = New System.Drawing.Point(106, 82)
        Me.txtTestDate.Name = "txtTestDate"
        Me.txtTestDate.Size = New System.Drawing.Size(100, 20)
        Me.txtTestDate.TabIndex = 11
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 85)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(30, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Date"
        '
        'txtTestLoc
        '
        Me.txtTestLoc.Location = New System.Drawing.Point(106, 56)
        Me.txtTestLoc.Name = "txtTestLoc"
        Me.txtTestLoc.Size = New System.Drawing.Size(100, 20)
        Me.txtTestLoc.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(20, 59)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Location"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtDUTNotes)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 226)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(225, 110)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "DUT Notes"
        '
        'txtDUTNotes
        '
        Me.txtDUTNotes.Location = New System.Drawing.Point(6, 19)
        Me.txtDUTNotes.Multiline = True
        Me.txtDUTNotes.Name = "txtDUTNotes"
        Me.txtDUTNotes.Size = New System.Drawing.Size(213, 85)
        Me.txtDUTNotes.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDeviceFrequency)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtDevicePower)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtDeviceCurrent)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtDeviceVoltage)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtDeviceSerial)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtDeviceModel)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDeviceBrand)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 214)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Device Under Test"
        '
        'txtDeviceFrequency
        '
        Me.txtDeviceFrequency.Location = New System.Drawing.Point(108, 159)
        Me.txtDeviceFrequency.Name = "txtDeviceFrequency"
        Me.txtDeviceFrequency.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceFrequency.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Rated Frequency"
        '
        'txtDevicePower
        '
        Me.txtDevicePower.Location = New System.Drawing.Point(108, 185)
        Me.txtDevicePower.Name = "txtDevicePower"
        Me.txtDevicePower.Size = New System.Drawing.Size(100, 20)
        Me.txtDevicePower.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Rated Power"
        '
        'txtDeviceCurrent
        '
        Me.txtDeviceCurrent.Location = New System.Drawing.Point(108, 133)
        Me.txtDeviceCurrent.Name = "txtDeviceCurrent"
        Me.txtDeviceCurrent.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceCurrent.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Rated Current"
        '
        'txtDeviceVoltage
        '
        Me.txtDeviceVoltage.Location = New System.Drawing.Point(108, 107)
        Me.txtDeviceVoltage.Name = "txtDeviceVoltage"
        Me.txtDeviceVoltage.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceVoltage.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Rated Voltage"
        '
        'txtDeviceSerial
        '
        Me.txtDeviceSerial.Location = New System.Drawing.Point(108, 82)
        Me.txtDeviceSerial.Name = "txtDeviceSerial"
        Me.txtDeviceSerial.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceSerial.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Serial No."
        '
        'txtDeviceModel
        '
        Me.txtDeviceModel.Location = New System.Drawing.Point(108, 56)
        Me.txtDeviceModel.Name = "txtDeviceModel"
        Me.txtDeviceModel.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceModel.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Model"
        '
        'txtDeviceBrand
        '
        Me.txtDeviceBrand.Location = New System.Drawing.Point(108, 30)
        Me.txtDeviceBrand.Name = "txtDeviceBrand"
        Me.txtDeviceBrand.Size = New System.Drawing.Size(100, 20)
        Me.txtDeviceBrand.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Brand"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(680, 342)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Test Conditions"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.expectedFrequencyTxb)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.expectedVoltageTxb)
        Me.GroupBox3.Controls.Add(Me.Label49)
        Me.GroupBox3.Controls.Add(Me.btnNominal)
        Me.GroupBox3.Controls.Add(Me.txtNomFrequency)
        Me.GroupBox3.Controls.Add(Me.txtNomCrestResult)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txtNomCrestUpper)
        Me.GroupBox3.Controls.Add(Me.txtNomVolt)
        Me.GroupBox3.Controls.Add(Me.txtNomCrestLower)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtNomCrestMeasured)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.txtNomVMeasured)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.txtNomVResult)
        Me.GroupBox3.Controls.Add(Me.txtNomVLower)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtNomVUpper)
        Me.GroupBox3.Location = New System.Drawing.Point(28, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(623, 199)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Nominal Test Conditions"
        '
        'expectedFrequencyTxb
        '
        Me.expectedFrequencyTxb.BackColor = System.Drawing.Color.White
        Me.expectedFrequencyTxb.Location = New System.Drawing.Point(456, 52)
        Me.expectedFrequencyTxb.Name = "expectedFrequencyTxb"
        Me.expectedFrequencyTxb.Size = New System.Drawing.Size(100, 20)
        Me.expectedFrequencyTxb.TabIndex = 16
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(315, 55)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(127, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Expected Frequency (Hz)"
        '
        'expectedVoltageTxb
        '
        Me.expectedVoltageTxb.BackColor = System.Drawing.Color.White
        Me.expectedVoltageTxb.Location = New System.Drawing.Point(456, 26)
        Me.expectedVoltageTxb.Name = "expectedVoltageTxb"
        Me.expectedVoltageTxb.Size = New System.Drawing.Size(100, 20)
        Me.expectedVoltageTxb.TabIndex = 15
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(319, 29)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(123, 13)
        Me.Label49.TabIndex = 18
        Me.Label49.Text = "Expected Voltage (Vrms)"
        '
        'btnNominal
        '
        Me.btnNominal.Enabled = False
        Me.btnNominal.Location = New System.Drawing.Point(456, 161)
        Me.btnNominal.Name = "btnNominal"
        Me.btnNominal.Size = New System.Drawing.Size(100, 25)
        Me.btnNominal.TabIndex = 17
        Me.btnNominal.Text = "Read Data"
        Me.btnNominal.UseVisualStyleBackColor = True
        '
        'txtNomFrequency
        '
        Me.txtNomFrequency.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomFrequency.Location = New System.Drawing.Point(110, 52)
        Me.txtNomFrequency.Name = "txtNomFrequency"
        Me.txtNomFrequency.ReadOnly = True
        Me.txtNomFrequency.Size = New System.Drawing.Size(100, 20)
        Me.txtNomFrequency.TabIndex = 3
        Me.txtNomFrequency.TabStop = False
        '
        'txtNomCrestResult
        '
        Me.txtNomCrestResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomCrestResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomCrestResult.Location = New System.Drawing.Point(456, 131)
        Me.txtNomCrestResult.Name = "txtNomCrestResult"
        Me.txtNomCrestResult.ReadOnly = True
        Me.txtNomCrestResult.Size = New System.Drawing.Size(100, 20)
        Me.txtNomCrestResult.TabIndex = 16
        Me.txtNomCrestResult.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Frequency (Hz)"
        '
        'txtNomCrestUpper
        '
        Me.txtNomCrestUpper.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomCrestUpper.Location = New System.Drawing.Point(346, 131)
        Me.txtNomCrestUpper.Name = "txtNomCrestUpper"
        Me.txtNomCrestUpper.ReadOnly = True
        Me.txtNomCrestUpper.Size = New System.Drawing.Size(100, 20)
        Me.txtNomCrestUpper.TabIndex = 14
        Me.txtNomCrestUpper.TabStop = False
        '
        'txtNomVolt
        '
        Me.txtNomVolt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomVolt.Location = New System.Drawing.Point(110, 26)
        Me.txtNomVolt.Name = "txtNomVolt"
        Me.txtNomVolt.ReadOnly = True
        Me.txtNomVolt.Size = New System.Drawing.Size(100, 20)
        Me.txtNomVolt.TabIndex = 1
        Me.txtNomVolt.TabStop = False
        '
        'txtNomCrestLower
        '
        Me.txtNomCrestLower.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomCrestLower.Location = New System.Drawing.Point(230, 131)
        Me.txtNomCrestLower.Name = "txtNomCrestLower"
        Me.txtNomCrestLower.ReadOnly = True
        Me.txtNomCrestLower.Size = New System.Drawing.Size(100, 20)
        Me.txtNomCrestLower.TabIndex = 12
        Me.txtNomCrestLower.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(75, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Voltage (Vrms)"
        '
        'txtNomCrestMeasured
        '
        Me.txtNomCrestMeasured.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomCrestMeasured.Location = New System.Drawing.Point(110, 131)
        Me.txtNomCrestMeasured.Name = "txtNomCrestMeasured"
        Me.txtNomCrestMeasured.ReadOnly = True
        Me.txtNomCrestMeasured.Size = New System.Drawing.Size(100, 20)
        Me.txtNomCrestMeasured.TabIndex = 10
        Me.txtNomCrestMeasured.TabStop = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(13, 102)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Vthd (%)"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 134)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(64, 13)
        Me.Label35.TabIndex = 9
        Me.Label35.Text = "Crest Factor"
        '
        'txtNomVMeasured
        '
        Me.txtNomVMeasured.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomVMeasured.Location = New System.Drawing.Point(110, 99)
        Me.txtNomVMeasured.Name = "txtNomVMeasured"
        Me.txtNomVMeasured.ReadOnly = True
        Me.txtNomVMeasured.Size = New System.Drawing.Size(100, 20)
        Me.txtNomVMeasured.TabIndex = 1
        Me.txtNomVMeasured.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(471, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Test Result"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(116, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Measured Value"
        '
        'txtNomVResult
        '
        Me.txtNomVResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomVResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomVResult.Location = New System.Drawing.Point(456, 99)
        Me.txtNomVResult.Name = "txtNomVResult"
        Me.txtNomVResult.ReadOnly = True
        Me.txtNomVResult.Size = New System.Drawing.Size(100, 20)
        Me.txtNomVResult.TabIndex = 7
        Me.txtNomVResult.TabStop = False
        '
        'txtNomVLower
        '
        Me.txtNomVLower.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomVLower.Location = New System.Drawing.Point(230, 99)
        Me.txtNomVLower.Name = "txtNomVLower"
        Me.txtNomVLower.ReadOnly = True
        Me.txtNomVLower.Size = New System.Drawing.Size(100, 20)
        Me.txtNomVLower.TabIndex = 3
        Me.txtNomVLower.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(352, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Upper Limit"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(236, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Lower Limit"
        '
        'txtNomVUpper
        '
        Me.txtNomVUpper.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNomVUpper.Location = New System.Drawing.Point(346, 99)
        Me.txtNomVUpper.Name = "txtNomVUpper"
        Me.txtNomVUpper.ReadOnly = True
        Me.txtNomVUpper.Size = New System.Drawing.Size(100, 20)
        Me.txtNomVUpper.TabIndex = 5
        Me.txtNomVUpper.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label47)
        Me.TabPage3.Controls.Add(Me.Label48)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.txtInterval)
        Me.TabPage3.Controls.Add(Me.grpManual)
        Me.TabPage3.Controls.Add(Me.grpAuto)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(680, 342)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Test"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(279, 241)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(42, 13)
        Me.Label47.TabIndex = 22
        Me.Label47.Text = "Interval"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(381, 249)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(28, 9)
        Me.Label48.TabIndex = 24
        Me.Label48.Text = "Sec(s)"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label40)
        Me.GroupBox7.Controls.Add(Me.txtTestSecs)
        Me.GroupBox7.Controls.Add(Me.txtTestMins)
        Me.GroupBox7.Location = New System.Drawing.Point(282, 265)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(127, 63)
        Me.GroupBox7.TabIndex = 33
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Elapsed Time"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(54, 27)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(16, 22)
        Me.Label40.TabIndex = 33
        Me.Label40.Text = ":"
        '
        'txtTestSecs
        '
        Me.txtTestSecs.AutoSize = True
        Me.txtTestSecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestSecs.Location = New System.Drawing.Point(67, 27)
        Me.txtTestSecs.Name = "txtTestSecs"
        Me.txtTestSecs.Size = New System.Drawing.Size(32, 22)
        Me.txtTestSecs.TabIndex = 31
        Me.txtTestSecs.Text = "00"
        '
        'txtTestMins
        '
        Me.txtTestMins.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.txtTestMins.Location = New System.Drawing.Point(6, 27)
        Me.txtTestMins.Name = "txtTestMins"
        Me.txtTestMins.Size = New System.Drawing.Size(51, 22)
        Me.txtTestMins.TabIndex = 32
        Me.txtTestMins.Text = "00"
        Me.txtTestMins.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.Label29)
        Me.GroupBox10.Controls.Add(Me.Label42)
        Me.GroupBox10.Controls.Add(Me.Label39)
        Me.GroupBox10.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(Me.txtTestVrms)
        Me.GroupBox10.Controls.Add(Me.txtTestFreq)
        Me.GroupBox10.Controls.Add(Me.txtTestFreqDuty)
        Me.GroupBox10.Controls.Add(Me.Label41)
        Me.GroupBox10.Controls.Add(Me.txtTestPowerFactor)
        Me.GroupBox10.Controls.Add(Me.txtTestPowerApp)
        Me.GroupBox10.Controls.Add(Me.txtTestArms)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 156)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(668, 76)
        Me.GroupBox10.TabIndex = 8
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Monitor"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(438, 45)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(107, 13)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Load Duty Cycle (Hz)"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(199, 45)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(106, 13)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "Apparent Power (VA)"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(29, 19)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(30, 13)
        Me.Label42.TabIndex = 20
        Me.Label42.Text = "Vrms"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(438, 19)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(114, 13)
        Me.Label39.TabIndex = 26
        Me.Label39.Text = "Supply Frequency (Hz)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(199, 19)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(97, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Total Power Factor"
        '
        'txtTestVrms
        '
        Me.txtTestVrms.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestVrms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestVrms.Location = New System.Drawing.Point(65, 16)
        Me.txtTestVrms.Name = "txtTestVrms"
        Me.txtTestVrms.ReadOnly = True
        Me.txtTestVrms.Size = New System.Drawing.Size(100, 20)
        Me.txtTestVrms.TabIndex = 21
        Me.txtTestVrms.TabStop = False
        '
        'txtTestFreq
        '
        Me.txtTestFreq.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestFreq.Location = New System.Drawing.Point(553, 16)
        Me.txtTestFreq.Name = "txtTestFreq"
        Me.txtTestFreq.ReadOnly = True
        Me.txtTestFreq.Size = New System.Drawing.Size(100, 20)
        Me.txtTestFreq.TabIndex = 27
        Me.txtTestFreq.TabStop = False
        '
        'txtTestFreqDuty
        '
        Me.txtTestFreqDuty.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestFreqDuty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestFreqDuty.Location = New System.Drawing.Point(553, 42)
        Me.txtTestFreqDuty.Name = "txtTestFreqDuty"
        Me.txtTestFreqDuty.ReadOnly = True
        Me.txtTestFreqDuty.Size = New System.Drawing.Size(100, 20)
        Me.txtTestFreqDuty.TabIndex = 25
        Me.txtTestFreqDuty.TabStop = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(29, 45)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(30, 13)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "Arms"
        '
        'txtTestPowerFactor
        '
        Me.txtTestPowerFactor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerFactor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerFactor.Location = New System.Drawing.Point(311, 16)
        Me.txtTestPowerFactor.Name = "txtTestPowerFactor"
        Me.txtTestPowerFactor.ReadOnly = True
        Me.txtTestPowerFactor.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerFactor.TabIndex = 5
        Me.txtTestPowerFactor.TabStop = False
        '
        'txtTestPowerApp
        '
        Me.txtTestPowerApp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerApp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerApp.Location = New System.Drawing.Point(311, 42)
        Me.txtTestPowerApp.Name = "txtTestPowerApp"
        Me.txtTestPowerApp.ReadOnly = True
        Me.txtTestPowerApp.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerApp.TabIndex = 3
        Me.txtTestPowerApp.TabStop = False
        '
        'txtTestArms
        '
        Me.txtTestArms.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestArms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestArms.Location = New System.Drawing.Point(65, 42)
        Me.txtTestArms.Name = "txtTestArms"
        Me.txtTestArms.ReadOnly = True
        Me.txtTestArms.Size = New System.Drawing.Size(100, 20)
        Me.txtTestArms.TabIndex = 23
        Me.txtTestArms.TabStop = False
        '
        'txtInterval
        '
        Me.txtInterval.BackColor = System.Drawing.SystemColors.Window
        Me.txtInterval.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInterval.Location = New System.Drawing.Point(347, 238)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(33, 20)
        Me.txtInterval.TabIndex = 23
        Me.txtInterval.TabStop = False
        Me.txtInterval.Text = "1"
        Me.txtInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpManual
        '
        Me.grpManual.Controls.Add(Me.btnTestStop)
        Me.grpManual.Controls.Add(Me.btnTestStart)
        Me.grpManual.Location = New System.Drawing.Point(441, 238)
        Me.grpManual.Name = "grpManual"
        Me.grpManual.Size = New System.Drawing.Size(233, 96)
        Me.grpManual.TabIndex = 2
        Me.grpManual.TabStop = False
        Me.grpManual.Text = "Test - Manual"
        '
        'btnTestStop
        '
        Me.btnTestStop.Location = New System.Drawing.Point(136, 41)
        Me.btnTestStop.Name = "btnTestStop"
        Me.btnTestStop.Size = New System.Drawing.Size(75, 23)
        Me.btnTestStop.TabIndex = 2
        Me.btnTestStop.Text = "Stop"
        Me.btnTestStop.UseVisualStyleBackColor = True
        '
        'btnTestStart
        '
        Me.btnTestStart.Location = New System.Drawing.Point(28, 41)
        Me.btnTestStart.Name = "btnTestStart"
        Me.btnTestStart.Size = New System.Drawing.Size(75, 23)
        Me.btnTestStart.TabIndex = 1
        Me.btnTestStart.Text = "Start"
        Me.btnTestStart.UseVisualStyleBackColor = True
        '
        'grpAuto
        '
        Me.grpAuto.Controls.Add(Me.btnStopCount)
        Me.grpAuto.Controls.Add(Me.Label43)
        Me.grpAuto.Controls.Add(Me.Label44)
        Me.grpAuto.Controls.Add(Me.txtCountSecs)
        Me.grpAuto.Controls.Add(Me.txtCountMins)
        Me.grpAuto.Controls.Add(Me.btnCountDown)
        Me.grpAuto.Controls.Add(Me.txtTestPeriod)
        Me.grpAuto.Location = New System.Drawing.Point(6, 238)
        Me.grpAuto.Name = "grpAuto"
        Me.grpAuto.Size = New System.Drawing.Size(241, 96)
        Me.grpAuto.TabIndex = 1
        Me.grpAuto.TabStop = False
        Me.grpAuto.Text = "Test - Automatic"
        '
        'btnStopCount
        '
        Me.btnStopCount.Location = New System.Drawing.Point(150, 67)
        Me.btnStopCount.Name = "btnStopCount"
        Me.btnStopCount.Size = New System.Drawing.Size(75, 23)
        Me.btnStopCount.TabIndex = 4
        Me.btnStopCount.Text = "Abort"
        Me.btnStopCount.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(147, 13)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(34, 13)
        Me.Label43.TabIndex = 28
        Me.Label43.Text = "Secs."
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(107, 13)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(32, 13)
        Me.Label44.TabIndex = 27
        Me.Label44.Text = "Mins."
        '
        'txtCountSecs
        '
        Me.txtCountSecs.Location = New System.Drawing.Point(150, 29)
        Me.txtCountSecs.Name = "txtCountSecs"
        Me.txtCountSecs.Size = New System.Drawing.Size(29, 20)
        Me.txtCountSecs.TabIndex = 2
        '
        'txtCountMins
        '
        Me.txtCountMins.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountMins.Location = New System.Drawing.Point(110, 29)
        Me.txtCountMins.Name = "txtCountMins"
        Me.txtCountMins.Size = New System.Drawing.Size(29, 20)
        Me.txtCountMins.TabIndex = 1
        '
        'btnCountDown
        '
        Me.btnCountDown.Location = New System.Drawing.Point(53, 67)
        Me.btnCountDown.Name = "btnCountDown"
        Me.btnCountDown.Size = New System.Drawing.Size(75, 23)
        Me.btnCountDown.TabIndex = 3
        Me.btnCountDown.Text = "Run"
        Me.btnCountDown.UseVisualStyleBackColor = True
        '
        'txtTestPeriod
        '
        Me.txtTestPeriod.AutoSize = True
        Me.txtTestPeriod.Location = New System.Drawing.Point(16, 30)
        Me.txtTestPeriod.Name = "txtTestPeriod"
        Me.txtTestPeriod.Size = New System.Drawing.Size(61, 13)
        Me.txtTestPeriod.TabIndex = 20
        Me.txtTestPeriod.Text = "Test Period"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lblMidPoint)
        Me.GroupBox9.Controls.Add(Me.txtMidPoint)
        Me.GroupBox9.Controls.Add(Me.lblTestCount)
        Me.GroupBox9.Controls.Add(Me.txtTestCount)
        Me.GroupBox9.Controls.Add(Me.txtAvgResult)
        Me.GroupBox9.Controls.Add(Me.txtMaxAvgPower)
        Me.GroupBox9.Controls.Add(Me.txtMinAvgPower)
        Me.GroupBox9.Controls.Add(Me.txtPredictedWPH)
        Me.GroupBox9.Controls.Add(Me.txtPowerGradient)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerAvg)
        Me.GroupBox9.Controls.Add(Me.Label30)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerAcc)
        Me.GroupBox9.Controls.Add(Me.Label12)
        Me.GroupBox9.Controls.Add(Me.txtTestCrestResult)
        Me.GroupBox9.Controls.Add(Me.txtTestCrestMax)
        Me.GroupBox9.Controls.Add(Me.txtTestCrestMin)
        Me.GroupBox9.Controls.Add(Me.txtTestCrestPresent)
        Me.GroupBox9.Controls.Add(Me.Label32)
        Me.GroupBox9.Controls.Add(Me.Label33)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerResult)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerMax)
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerMin)
        Me.GroupBox9.Controls.Add(Me.Label37)
        Me.GroupBox9.Controls.Add(Me.txtTestPowerPresent)
        Me.GroupBox9.Controls.Add(Me.Label38)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 5)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(668, 145)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Standby Power"
        '
        'lblMidPoint
        '
        Me.lblMidPoint.AutoSize = True
        Me.lblMidPoint.Location = New System.Drawing.Point(374, 97)
        Me.lblMidPoint.Name = "lblMidPoint"
        Me.lblMidPoint.Size = New System.Drawing.Size(51, 13)
        Me.lblMidPoint.TabIndex = 28
        Me.lblMidPoint.Text = "Mid Point"
        Me.lblMidPoint.Visible = False
        '
        'txtMidPoint
        '
        Me.txtMidPoint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtMidPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMidPoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMidPoint.Location = New System.Drawing.Point(357, 113)
        Me.txtMidPoint.Name = "txtMidPoint"
        Me.txtMidPoint.ReadOnly = True
        Me.txtMidPoint.Size = New System.Drawing.Size(100, 20)
        Me.txtMidPoint.TabIndex = 27
        Me.txtMidPoint.TabStop = False
        Me.txtMidPoint.Visible = False
        '
        'lblTestCount
        '
        Me.lblTestCount.AutoSize = True
        Me.lblTestCount.Location = New System.Drawing.Point(570, 97)
        Me.lblTestCount.Name = "lblTestCount"
        Me.lblTestCount.Size = New System.Drawing.Size(59, 13)
        Me.lblTestCount.TabIndex = 26
        Me.lblTestCount.Text = "Test Count"
        Me.lblTestCount.Visible = False
        '
        'txtTestCount
        '
        Me.txtTestCount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestCount.Location = New System.Drawing.Point(553, 113)
        Me.txtTestCount.Name = "txtTestCount"
        Me.txtTestCount.ReadOnly = True
        Me.txtTestCount.Size = New System.Drawing.Size(100, 20)
        Me.txtTestCount.TabIndex = 25
        Me.txtTestCount.TabStop = False
        Me.txtTestCount.Visible = False
        '
        'txtAvgResult
        '
        Me.txtAvgResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAvgResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvgResult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvgResult.Location = New System.Drawing.Point(553, 87)
        Me.txtAvgResult.Name = "txtAvgResult"
        Me.txtAvgResult.ReadOnly = True
        Me.txtAvgResult.Size = New System.Drawing.Size(100, 20)
        Me.txtAvgResult.TabIndex = 24
        Me.txtAvgResult.TabStop = False
        '
        'txtMaxAvgPower
        '
        Me.txtMaxAvgPower.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtMaxAvgPower.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxAvgPower.Location = New System.Drawing.Point(419, 87)
        Me.txtMaxAvgPower.Name = "txtMaxAvgPower"
        Me.txtMaxAvgPower.ReadOnly = True
        Me.txtMaxAvgPower.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxAvgPower.TabIndex = 23
        Me.txtMaxAvgPower.TabStop = False
        '
        'txtMinAvgPower
        '
        Me.txtMinAvgPower.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtMinAvgPower.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinAvgPower.Location = New System.Drawing.Point(288, 87)
        Me.txtMinAvgPower.Name = "txtMinAvgPower"
        Me.txtMinAvgPower.ReadOnly = True
        Me.txtMinAvgPower.Size = New System.Drawing.Size(100, 20)
        Me.txtMinAvgPower.TabIndex = 22
        Me.txtMinAvgPower.TabStop = False
        '
        'txtPredictedWPH
        '
        Me.txtPredictedWPH.AutoSize = True
        Me.txtPredictedWPH.Location = New System.Drawing.Point(548, 97)
        Me.txtPredictedWPH.Name = "txtPredictedWPH"
        Me.txtPredictedWPH.Size = New System.Drawing.Size(109, 13)
        Me.txtPredictedWPH.TabIndex = 21
        Me.txtPredictedWPH.Text = "Power Gradient (Whr)"
        '
        'txtPowerGradient
        '
        Me.txtPowerGradient.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPowerGradient.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPowerGradient.Location = New System.Drawing.Point(553, 113)
        Me.txtPowerGradient.Name = "txtPowerGradient"
        Me.txtPowerGradient.ReadOnly = True
        Me.txtPowerGradient.Size = New System.Drawing.Size(100, 20)
        Me.txtPowerGradient.TabIndex = 20
        Me.txtPowerGradient.TabStop = False
        '
        'txtTestPowerAvg
        '
        Me.txtTestPowerAvg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerAvg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestPowerAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerAvg.Location = New System.Drawing.Point(160, 87)
        Me.txtTestPowerAvg.Name = "txtTestPowerAvg"
        Me.txtTestPowerAvg.ReadOnly = True
        Me.txtTestPowerAvg.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerAvg.TabIndex = 1
        Me.txtTestPowerAvg.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(13, 90)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(100, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Average Power (W)"
        '
        'txtTestPowerAcc
        '
        Me.txtTestPowerAcc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestPowerAcc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerAcc.Location = New System.Drawing.Point(160, 113)
        Me.txtTestPowerAcc.Name = "txtTestPowerAcc"
        Me.txtTestPowerAcc.ReadOnly = True
        Me.txtTestPowerAcc.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerAcc.TabIndex = 19
        Me.txtTestPowerAcc.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Accumulated Power (Whr)"
        '
        'txtTestCrestResult
        '
        Me.txtTestCrestResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestCrestResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestCrestResult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestCrestResult.Location = New System.Drawing.Point(553, 61)
        Me.txtTestCrestResult.Name = "txtTestCrestResult"
        Me.txtTestCrestResult.ReadOnly = True
        Me.txtTestCrestResult.Size = New System.Drawing.Size(100, 20)
        Me.txtTestCrestResult.TabIndex = 16
        Me.txtTestCrestResult.TabStop = False
        '
        'txtTestCrestMax
        '
        Me.txtTestCrestMax.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestCrestMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestCrestMax.Location = New System.Drawing.Point(419, 61)
        Me.txtTestCrestMax.Name = "txtTestCrestMax"
        Me.txtTestCrestMax.ReadOnly = True
        Me.txtTestCrestMax.Size = New System.Drawing.Size(100, 20)
        Me.txtTestCrestMax.TabIndex = 14
        Me.txtTestCrestMax.TabStop = False
        '
        'txtTestCrestMin
        '
        Me.txtTestCrestMin.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestCrestMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestCrestMin.Location = New System.Drawing.Point(288, 61)
        Me.txtTestCrestMin.Name = "txtTestCrestMin"
        Me.txtTestCrestMin.ReadOnly = True
        Me.txtTestCrestMin.Size = New System.Drawing.Size(100, 20)
        Me.txtTestCrestMin.TabIndex = 12
        Me.txtTestCrestMin.TabStop = False
        '
        'txtTestCrestPresent
        '
        Me.txtTestCrestPresent.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestCrestPresent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestCrestPresent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestCrestPresent.Location = New System.Drawing.Point(160, 61)
        Me.txtTestCrestPresent.Name = "txtTestCrestPresent"
        Me.txtTestCrestPresent.ReadOnly = True
        Me.txtTestCrestPresent.Size = New System.Drawing.Size(100, 20)
        Me.txtTestCrestPresent.TabIndex = 10
        Me.txtTestCrestPresent.TabStop = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(13, 62)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(64, 13)
        Me.Label32.TabIndex = 9
        Me.Label32.Text = "Crest Factor"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(568, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(61, 13)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "Test Result"
        '
        'txtTestPowerResult
        '
        Me.txtTestPowerResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestPowerResult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerResult.Location = New System.Drawing.Point(553, 35)
        Me.txtTestPowerResult.Name = "txtTestPowerResult"
        Me.txtTestPowerResult.ReadOnly = True
        Me.txtTestPowerResult.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerResult.TabIndex = 7
        Me.txtTestPowerResult.TabStop = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(425, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(70, 13)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Max Reading"
        '
        'txtTestPowerMax
        '
        Me.txtTestPowerMax.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerMax.Location = New System.Drawing.Point(419, 35)
        Me.txtTestPowerMax.Name = "txtTestPowerMax"
        Me.txtTestPowerMax.ReadOnly = True
        Me.txtTestPowerMax.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerMax.TabIndex = 5
        Me.txtTestPowerMax.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(294, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(67, 13)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "Min Reading"
        '
        'txtTestPowerMin
        '
        Me.txtTestPowerMin.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerMin.Location = New System.Drawing.Point(288, 35)
        Me.txtTestPowerMin.Name = "txtTestPowerMin"
        Me.txtTestPowerMin.ReadOnly = True
        Me.txtTestPowerMin.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerMin.TabIndex = 3
        Me.txtTestPowerMin.TabStop = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(166, 16)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(86, 13)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Present Reading"
        '
        'txtTestPowerPresent
        '
        Me.txtTestPowerPresent.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTestPowerPresent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestPowerPresent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestPowerPresent.Location = New System.Drawing.Point(160, 35)
        Me.txtTestPowerPresent.Name = "txtTestPowerPresent"
        Me.txtTestPowerPresent.ReadOnly = True
        Me.txtTestPowerPresent.Size = New System.Drawing.Size(100, 20)
        Me.txtTestPowerPresent.TabIndex = 1
        Me.txtTestPowerPresent.TabStop = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(13, 36)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(57, 13)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Power (W)"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(578, 5)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(118, 22)
        Me.btnConnect.TabIndex = 2
        Me.btnConnect.Text = "Connect To PPA"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(447, 9)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(50, 13)
        Me.lblPort.TabIndex = 8
        Me.lblPort.Text = "Com Port"
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Location = New System.Drawing.Point(447, 25)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(113, 21)
        Me.cboPort.TabIndex = 6
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(578, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(118, 22)
        Me.btnExport.TabIndex = 9
        Me.btnExport.Text = "Export To .xls"
        Me.btnExport.UseVisualStyleBackColor = True
        Me.btnExport.Visible = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(270, 11)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(140, 20)
        Me.Label45.TabIndex = 10
        Me.Label45.Text = "Alvatra Ltd."
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(280, 31)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(116, 17)
        Me.Label46.TabIndex = 11
        Me.Label46.Text = "Standby POWER"
        '
        'btnSaveDefault
        '
        Me.btnSaveDefault.Location = New System.Drawing.Point(447, 48)
        Me.btnSaveDefault.Name = "btnSaveDefault"
        Me.btnSaveDefault.Size = New System.Drawing.Size(113, 22)
        Me.btnSaveDefault.TabIndex = 12
        Me.btnSaveDefault.Text = "Save as default"
        Me.btnSaveDefault.UseVisualStyleBackColor = True
        '
        'InterfaceBtn
        '
        Me.InterfaceBtn.Location = New System.Drawing.Point(578, 26)
        Me.InterfaceBtn.Name = "InterfaceBtn"
        Me.InterfaceBtn.Size = New System.Drawing.Size(118, 22)
        Me.InterfaceBtn.TabIndex = 13
        Me.InterfaceBtn.Text = "Interface: SERIAL"
        Me.InterfaceBtn.UseVisualStyleBackColor = True
        '
        'ipAddress
        '
        Me.ipAddress.AsciiOnly = True
        Me.ipAddress.Location = New System.Drawing.Point(447, 25)
        Me.ipAddress.Mask = "099.099.099.099"
        Me.ipAddress.Name = "ipAddress"
        Me.ipAddress.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.ipAddress.Size = New System.Drawing.Size(113, 20)
        Me.ipAddress.TabIndex = 17
        Me.ipAddress.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(112, 26)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(707, 428)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ipAddress)
        Me.Controls.Add(Me.InterfaceBtn)
        Me.Controls.Add(Me.btnSaveDefault)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.tc)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "BRADETIX Standby POWER - 62301 & 50564 - v1.0.1.7"
        Me.tc.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.grpManual.ResumeLayout(False)
        Me.grpAuto.ResumeLayout(False)
        Me.grpAuto.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
