' Runs timed power-stability measurements against an instrument from this form: it chooses a USB
' or LAN link, sends setup commands, then polls with a timer and turns each reply into readings
' and verdicts. A run is open-ended through testTimer (Start/Stop buttons) or a countdown through
' countTimer. Both tick handlers send "MULTIL?" and advance runMins/runSecs, while calcTest parses
' a reply, logs it to GestioneDati and judges stability by measureMode using Linear_Regression or
' CalculateAllAverages over the logged TestResults table. Accumulators shared through form fields
' (numTest, avgPower, accPower, the power and crest extremes, run time, validTest, powerFail,
' crestFail) are reset by btnTestStart_Click or btnCountDown_Click before their timer starts. In
' cyclic mode, CyclicTestStatus and PreviousData carry one run's data into the next.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registered in frmMain_Load for currentDomain.UnhandledException; it writes only the stack
    ''' trace to the console. ExceptionObject is typed Object, so the assignment relies on implicit
    ''' conversion to Exception.
    ''' </summary>
    Private Sub MYExHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim Ex As Exception
        Ex = e.ExceptionObject
        Console.WriteLine(Ex.StackTrace)
    End Sub
    ''' <summary>
    ''' Writes the stack trace of a thread exception to the console, in the same way as MYExHandler.
    ''' </summary>
    Private Sub MYThreadHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Console.WriteLine(e.Exception.StackTrace)
    End Sub


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The IP address control is given a fixed en-GB culture, independent of the machine's
        ' regional settings.
        ipAddress.Culture = New System.Globalization.CultureInfo("en-GB")
        ' Unlocked starts False, so the check at the end of this method decides unlocking from the
        ' code read here.
        Unlocked = False
        AddHandler currentDomain.UnhandledException, AddressOf MYExHandler
        ' This value is what gets checked if reading My.Settings fails before UnlockCode is
        ' reached.
        Dim PassWord As String = "9#0"

        ' The ports are listed before the saved port is selected, so that SelectedItem can match
        ' an existing entry.
        For Each Port As String In My.Computer.Ports.SerialPortNames
            cboPort.Items.Add(Port)
        Next

        ' Any exception while reading settings is swallowed and the statements after the failing
        ' one are skipped, for example ShowInterface and the unlock code. Loading then continues
        ' with the defaults.
        Try
            cboPort.SelectedItem = My.Settings.comPort
            ipAddress.Text = My.Settings.ip
            ' Only the USB value selects USB; any other stored value selects LAN.
            If My.Settings.interf = ppacom.IF_USB Then
                ppaCom.SetInterfaceUSB()
            Else
                ppaCom.SetInterfaceLan()
            End If

            ShowInterface()

            PassWord = My.Settings.UnlockCode
        Catch

        End Try

        ' Setting index 0 raises cboTestPhase_SelectedIndexChanged, so testPhase becomes 1 before
        ' any command uses it.
        cboTestPhase.SelectedIndex = 0

        ' Nominal Test Conditions setup
        GestioneDati.AggiungiRiga_TestConditions("vthdLower", vthdLower, SixFig(vthdLower))
        GestioneDati.AggiungiRiga_TestConditions("vthdUpper", vthdUpper, SixFig(vthdUpper))
        ' Each value is stored as both a number and its SixFig text, and the box then shows the
        ' stored ValoreStr. This keeps the display identical to what GestioneDati holds, a pattern
        ' repeated throughout this form.
        txtNomVLower.Text = GestioneDati.SelezionaValore("TestConditions", "vthdLower").Item("ValoreStr").ToString
        txtNomVUpper.Text = GestioneDati.SelezionaValore("TestConditions", "vthdUpper").Item("ValoreStr").ToString

        GestioneDati.AggiungiRiga_TestConditions("crestMinAllowed", crestMinAllowed, SixFig(crestMinAllowed))
        GestioneDati.AggiungiRiga_TestConditions("crestMaxAllowed", crestMaxAllowed, SixFig(crestMaxAllowed))
        txtNomCrestLower.Text = GestioneDati.SelezionaValore("TestConditions", "crestMinAllowed").Item("ValoreStr").ToString
        txtNomCrestUpper.Text = GestioneDati.SelezionaValore("TestConditions", "crestMaxAllowed").Item("ValoreStr").ToString

        txtCountMins.Text = "00"
        txtCountSecs.Text = "00"
        txtTestMins.Text = "00"
        txtTestSecs.Text = "00"
        measureMode = MODE_NONCYCLIC

        ' A return of 0 from check_unlock_str counts as a match. The connect button doubles as the
        ' unlock prompt while locked.
        If Unlocked = True Or check_unlock_str(PassWord) = 0 Then
            Unlocked = True

            btnConnect.Text = "Connect To PPA"

        Else
            Unlocked = False

            btnConnect.Text = "Unlock..."

        End If


    End Sub


    ''' <summary>
    ''' Swaps the label, the button caption and which input is visible (ipAddress for LAN, cboPort
    ''' for USB). Callers must run it after any interface change so the form matches ppaCom.
    ''' </summary>
    Private Sub ShowInterface()
        If ppaCom.IsLan = True Then
            lblPort.Text = "IP Address:"
            InterfaceBtn.Text = "Interface: LAN"
            ipAddress.Visible = True
            cboPort.Visible = False
        Else
            lblPort.Text = "Com Port:"
            InterfaceBtn.Text = "Interface: USB"
            ipAddress.Visible = False
            cboPort.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the two interfaces on each click.
    ''' </summary>
    Private Sub InterfaceBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterfaceBtn.Click
        If ppaCom.IsLan = True Then
            ppaCom.SetInterfaceUSB()
        Else
            ppaCom.SetInterfaceLan()
        End If
        ShowInterface()
    End Sub

    ''' <summary>
    ''' Both the port and the IP are saved whatever the interface, so switching interface later
    ''' still finds the other value.
    ''' </summary>
    Private Sub btnSaveDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDefault.Click
        My.Settings.comPort = cboPort.Text
        My.Settings.ip = ipAddress.Text
        If ppaCom.IsLan = True Then
            My.Settings.interf = ppacom.IF_LAN
        Else
            My.Settings.interf = ppacom.IF_USB
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' The address is checked only when focus leaves. A bad address produces a warning, but the
    ''' text is kept and focus is not held.
    ''' </summary>
    Private Sub ipAddress_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ipAddress.Leave
        Dim words() As String = ipAddress.Text.Split("."c)
        Dim value As Integer
        ' Nothing typed yet: there is nothing to check.
        If ipAddress.Text.Replace(".", "").Trim = "" Then Exit Sub
        Dim valid As Boolean = (words.Length = 4)
        For Each word In words
            If Not Integer.TryParse(word, value) OrElse value < 0 OrElse value > 255 Then valid = False
        Next
        If Not valid Then MessageBox.Show("Invalid IP address entered")
    End Sub

    ''' <summary>
    ''' Clicking the picture shows the form's title text in an information box.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        MsgBox(Me.Text, MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons, and it runs for the button being unchecked as
    ''' well as the one being checked. Whichever is Checked at the end sets measureMode, and the
    ''' count and mid-point fields appear only for cyclic tests.
    ''' </summary>
    Private Sub TestMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnNonCyclicModes.CheckedChanged, rbtnNonCyclicVaryingPowerModes.CheckedChanged, rbtnCyclicModes.CheckedChanged, rbtnLimitedDurationModes.CheckedChanged
        If rbtnNonCyclicModes.Checked Then measureMode = MODE_NONCYCLIC
        If rbtnNonCyclicVaryingPowerModes.Checked Then measureMode = MODE_VARYINGPOWER
        If rbtnCyclicModes.Checked Then measureMode = MODE_CYCLIC
        If rbtnLimitedDurationModes.Checked Then measureMode = MODE_LIMITED
        lblTestCount.Visible = rbtnCyclicModes.Checked
        txtTestCount.Visible = rbtnCyclicModes.Checked
        lblMidPoint.Visible = rbtnCyclicModes.Checked
        txtMidPoint.Visible = rbtnCyclicModes.Checked
    End Sub

    Private Sub cboTestPhase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTestPhase.SelectedIndexChanged
        ' Phases are 1-based in the MULTIL commands, so list index 0 maps to phase 1.
        testPhase = cboTestPhase.SelectedIndex + 1
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        exportToExcel()
    End Sub

    Private Sub btnGetDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDateTime.Click

        ' In these custom formats ":" and "/" become the current culture's time and date
        ' separators.
        txtTestTime.Text = String.Format("{0:HH:mm}", Now())
        txtTestDate.Text = String.Format("{0:dd/MM/yyyy}", Today())

    End Sub


    Private Sub btnInstrumentDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstrumentDetails.Click

        ' typeReceived records which request is outstanding, and it is set before the command is
        ' written.
        typeReceived = clsSTD.Requests.INSTRUMENTIDENTITY
        ppaCom.WriteLine("*IDN?")

    End Sub

    ''' <summary>
    ''' Marks the nominal fields as pending and disables this button and tc. It then configures a
    ''' single MULTIL entry for the selected phase and requests it.
    ''' </summary>
    Private Sub btnNominal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNominal.Click

        txtNomVMeasured.Text = "Testing..."
        txtNomFrequency.Text = "Testing..."
        txtNomVolt.Text = "Testing..."
        txtNomCrestMeasured.Text = "Testing..."
        btnNominal.Enabled = False
        tc.Enabled = False
        typeReceived = clsSTD.Requests.CONTINUOUSMEASUREMENT

        ppaCom.WriteLine("RESOLU,HIGH")
        ppaCom.WriteLine("HARMON,THDS,3,13")
        ppaCom.WriteLine("MULTIL,0")
        ppaCom.WriteLine("MULTIL,1," & testPhase & ",74")
        ppaCom.WriteLine("MULTIL?")


    End Sub

    ''' <summary>
    ''' Processes one comma-separated reply to "MULTIL?" while a test is running. It updates the
    ''' running power and crest statistics, appends a TestResults row, applies the stability rule
    ''' for measureMode, and colours the verdict fields.
    ''' </summary>
    Private Sub calcTest(ByVal buffer As String)

        Dim strings(7) As String
        Dim data(7) As Double
        ' grpAuto is disabled only while a Start/Stop test runs, so a reply is processed during
        ' that test or while the countdown runs, and ignored otherwise.
        If grpAuto.Enabled = True And countTimer.Enabled = False Then Exit Sub

        ' Split replaces the preallocated array. Fields after the seventh are ignored.
        strings = buffer.Split(","c)
        ' A reply with fewer than seven fields is re-requested once. A second short reply in a row
        ' stops the test or the countdown and reports a failure. The flag askedAgain is cleared as
        ' soon as a full reply arrives, or when the test is stopped.
        If strings.GetLength(0) < 7 Then
            If askedAgain = False Then
                askedAgain = True
                ppaCom.WriteLine("MULTIL?")
                Exit Sub
            End If
            askedAgain = False
            testTimer.Stop()
            countTimer.Stop()
            MsgBox("Communications with the instrument have failed, stopping the test")

            Exit Sub
        End If

        ' A full reply ends any pending retry.
        askedAgain = False

        data(1) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(0))) ' Frequency 
        data(2) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(1))) ' Applied Power
        data(3) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(2))) ' Apparent Power
        data(4) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(3)))  ' Vrms
        data(5) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(4)))  ' Arms
        data(6) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(5)))  ' Crest Factor
        data(7) = Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(strings(6)))  ' V THD

        ' Test Power Update
        numTest = numTest + 1
        ' avgPower is a running sum, and the mean is avgPower / numTest. Readings of 2.0, 2.2 and
        ' 2.4 give a sum of 6.6 over 3 readings, so the mean is 2.2.
        avgPower = avgPower + data(2)
        GestioneDati.AggiungiRiga_TestConditions("TestPowerAvg", avgPower / numTest, SixFig(avgPower / numTest))
        txtTestPowerAvg.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerAvg").Item("ValoreStr").ToString

        ' Each reading adds power × interval in hours. At 5 W with a 2 s interval that is 5 ×
        ' 2/3600 ≈ 0.00278.
        accPower = accPower + data(2) * (intervalSecs / 3600)
        GestioneDati.AggiungiRiga_TestConditions("TestPowerAcc", accPower, SixFig(accPower))
        txtTestPowerAcc.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerAcc").Item("ValoreStr").ToString


        ' The start buttons set powerMin to 10000 and powerMax to 0, so the first reading sets
        ' both.
        If data(2) < powerMin Then powerMin = data(2)
        If data(2) > powerMax Then powerMax = data(2)
        GestioneDati.AggiungiRiga_TestConditions("TestPowerPresent", data(2), SixFig(data(2)))
        txtTestPowerPresent.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerPresent").Item("ValoreStr").ToString

        GestioneDati.AggiungiRiga_TestConditions("TestPowerMin", powerMin, SixFig(powerMin))
        txtTestPowerMin.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerMin").Item("ValoreStr").ToString

        GestioneDati.AggiungiRiga_TestConditions("TestPowerMax", powerMax, SixFig(powerMax))
        txtTestPowerMax.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerMax").Item("ValoreStr").ToString
        'Salva i dati di tutte le misure in una nuova riga
        GestioneDati.AggiungiRiga_TestResults(accSecs, avgPower / numTest, accPower, data(2), data(4), data(5))

        'Check Power Draw
        Dim slope As Double = 0

        ' Non-cyclic mode: the run is valid from 15 minutes. powerFail is recomputed on every
        ' reading from the regression slope over all but the first third of readings. With numTest
        ' = 10, CInt(3.33) skips 3 rows.
        If measureMode = MODE_NONCYCLIC Then
            If runMins >= 15 Then validTest = True
            powerFail = False

            If powerMax > 1 Then
                If numTest > 3 Then
                    'Calculate Linear regression
                    Dim lr As LinearRegression
                    lr = Linear_Regression(CInt(numTest / 3), GestioneDati)
                    slope = lr.Gradient
                    txtPowerGradient.Text = slope.ToString("F5")

                    ' The slope per hour is compared with 1% of the accumulated energy. With
                    ' accPower = 3, a slope of 0.03 or more fails.
                    If slope >= (accPower * 0.01) Then
                        powerFail = True
                    End If
                End If
            Else
                ' At or below 1 W peak, a fixed limit of 0.01 per hour replaces the relative one.
                If numTest > 3 Then
                    'Calculate Linear regression
                    Dim lr As LinearRegression
                    lr = Linear_Regression(CInt(numTest / 3), GestioneDati)
                    slope = lr.Gradient
                    txtPowerGradient.Text = slope.ToString("F5")

                    If slope >= 0.01 Then
                        powerFail = True
                    End If
                End If
            End If
        ElseIf measureMode = MODE_VARYINGPOWER Then
            ' Varying-power mode: the run is valid from 60 minutes. Block averages of about a
            ' third of the readings are compared. With numTest = 9 there are three blocks of 3,
            ' and a largest average of 10.0 makes anything below 9.98 UNSTABLE.
            If runMins >= 60 Then validTest = True
            If numTest > 3 Then
                Dim minAvg As Double
                Dim maxAvg As Double
                minAvg = CalculateAllAverages(True, CInt(numTest / 3), GestioneDati)
                maxAvg = CalculateAllAverages(False, CInt(numTest / 3), GestioneDati)

                txtMinAvgPower.Text = minAvg.ToString("F5")
                txtMaxAvgPower.Text = maxAvg.ToString("F5")
                If minAvg < maxAvg * 0.998 Then
                    txtAvgResult.ForeColor = Color.Blue
                    txtAvgResult.Text = "UNSTABLE"
                Else
                    txtAvgResult.ForeColor = Color.FromArgb(52, 220, 65)
                    txtAvgResult.Text = "STABLE"
                End If
            End If
        ElseIf measureMode = MODE_CYCLIC Then

            ' This is if its a Cyclic Standby test work out average and notificaiton is > 1% of max. power

            Static currAvg As Double = 0
            ' The static locals keep their values between calls, so currAvg set during the first
            ' cyclic run is still available in the next.
            Static prevAvg As Double = 0

            ' Cyclic mode: the run is valid from 10 minutes.
            If runMins >= 10 Then validTest = True

            If CyclicTestStatus = CYCLIC_TWOTEST Then 'if we have already set the current average i.e. we have loaded a second file

                ' These total seconds are calculated to get the gradient of the plot
                Dim totalSecsPrev As Integer = PreviousData.NumeroRighe("TestResults") * intervalSecs
                Dim totalSecsCurr As Integer = numTest * intervalSecs

                ' prevAvg holds this run's running average here, while currAvg still holds the
                ' value kept from the earlier run.
                prevAvg = avgPower / numTest 'Get the average of the current data (only calculated for prev but just used again)

                Dim Test_time As Double
                ' Equal lengths would divide by zero, so 1 hour is used instead. With 600 s
                ' previously and 300 s now, Test_time = 300/3600 ≈ 0.0833 h.
                If totalSecsPrev - totalSecsCurr = 0 Then Test_time = 1 Else Test_time = (totalSecsPrev - totalSecsCurr) / 3600 'Test_Time in Hours

                'Calculate the gradient between the averages of the two tests
                Dim G_calc As Double
                ' The difference between the two averages is divided by the hours. Averages of 5.0
                ' and 4.9 over 0.5 h give 0.2.
                G_calc = (currAvg - prevAvg) / Test_time

                txtMidPoint.Text = G_calc.ToString("F5") 'Set result to resulting power over test

                ' Above 1 W peak the limit is 1% of the present reading; otherwise it is a fixed
                ' 0.01.
                If powerMax > 1 Then
                    If G_calc > (data(2) * 0.01) Then
                        txtMidPoint.ForeColor = Color.Blue
                    Else
                        txtMidPoint.ForeColor = Color.FromArgb(52, 220, 65)
                    End If
                Else
                    If G_calc > 0.01 Then
                        txtMidPoint.ForeColor = Color.Blue
                    Else
                        txtMidPoint.ForeColor = Color.FromArgb(52, 220, 65)
                    End If
                End If
            ElseIf CyclicTestStatus = CYCLIC_ONETEST Then
                ' During the first run, currAvg follows the running average, so the value from its
                ' last reading is kept.
                currAvg = avgPower / numTest
            End If

        Else
            ' Limited-duration mode and any other mode land here. The baseline is taken at exactly
            ' 30:00 and compared at every later whole ten minutes (40:00, 50:00, and so on). Each
            ' check needs a reading whose runSecs is exactly 0, so the interval has to divide 60.
            If runMins >= 30 Then validTest = True
            Static lastPower As Double
            If runMins = 30 And runSecs = 0 Then
                lastPower = data(2)
                txtMinAvgPower.Text = lastPower.ToString
            ElseIf runMins > 30 And runSecs = 0 And runMins Mod 10 = 0 Then
                powerFail = False
                Dim power As Double = data(2)
                txtMinAvgPower.Text = lastPower.ToString
                txtMaxAvgPower.Text = power.ToString
                If powerMax > 1 Then
                    ' The drift since the last checkpoint is compared with 1% of the accumulated
                    ' energy, and the checkpoint then moves to this reading.
                    If Math.Abs(power - lastPower) >= accPower * 0.01 Then
                        powerFail = True
                    End If
                Else
                    If Math.Abs(power - lastPower) >= 0.01 Then
                        powerFail = True
                    End If
                End If

                lastPower = power
            End If
        End If

        ' The elapsed-time fields turn green once the mode's minimum duration is reached, and
        ' btnTestStop_Click turns blue ones red.
        If validTest = True Then
            txtTestMins.ForeColor = Color.FromArgb(52, 220, 65)
            txtTestSecs.ForeColor = Color.FromArgb(52, 220, 65)
        Else
            txtTestMins.ForeColor = Color.Blue
            txtTestSecs.ForeColor = Color.Blue
        End If

        If powerFail = True Then
            ' Verdict rows store a placeholder number, and only their text is displayed.
            GestioneDati.AggiungiRiga_TestConditions("TestPowerResult", -9.9999, "UNSTABLE")
            txtTestPowerResult.ForeColor = Color.Blue
            txtTestPowerPresent.ForeColor = Color.Black
            txtTestPowerAvg.ForeColor = Color.Blue
            ' A non-cyclic test still unstable during minute 180 (3 hours) is stopped.
            If measureMode = MODE_NONCYCLIC And runMins = 180 Then
                btnTestStop.PerformClick()
                MsgBox("The DUT was unable to stabalize after 3 hours of testing." & vbNewLine & "As defined in the standard the test has been stopped, Export to .xls to see the log data")

            End If
        Else
            GestioneDati.AggiungiRiga_TestConditions("TestPowerResult", -9.9999, "STABLE")
            txtTestPowerResult.ForeColor = Color.FromArgb(52, 220, 65)
            txtTestPowerPresent.ForeColor = Color.FromArgb(52, 220, 65)

            txtTestPowerAvg.ForeColor = Color.Black
            ' In limited-duration mode, powerFail is reset and set only at the 10-minute comparisons. So a stable
            ' result at 40 minutes means the first comparison passed.
            If (measureMode = MODE_NONCYCLIC And runMins >= 15) Or (measureMode = MODE_LIMITED And runMins >= 40) Then
                ' A stable non-cyclic test ends on its first stable reading from 15 minutes on.
                btnTestStop.PerformClick()
            End If
        End If
        txtTestPowerResult.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerResult").Item("ValoreStr").ToString

        ' Crest extremes are tracked in the same way as power, from the 10000 and 0 starting
        ' values.
        If data(6) < crestMin Then crestMin = data(6)
        If data(6) > CrestMax Then CrestMax = data(6)
        GestioneDati.AggiungiRiga_TestConditions("TestCrestPresent", data(6), SixFig(data(6)))

        txtTestCrestPresent.Text = GestioneDati.SelezionaValore("TestConditions", "TestCrestPresent").Item("ValoreStr").ToString

        GestioneDati.AggiungiRiga_TestConditions("TestCrestMin", crestMin, SixFig(crestMin))
        txtTestCrestMin.Text = GestioneDati.SelezionaValore("TestConditions", "TestCrestMin").Item("ValoreStr").ToString

        GestioneDati.AggiungiRiga_TestConditions("TestCrestMax", CrestMax, SixFig(CrestMax))
        txtTestCrestMax.Text = GestioneDati.SelezionaValore("TestConditions", "TestCrestMax").Item("ValoreStr").ToString

        ' crestFail latches: once a limit is crossed it stays set until a start button clears it.
        If crestMin < crestMinAllowed Then crestFail = True
        If CrestMax > crestMaxAllowed Then crestFail = True

        ' The result text is PASS or FAIL, and the present-value box is coloured to match.
        If crestFail = True Then
            GestioneDati.AggiungiRiga_TestConditions("TestCrestResult", -9.9999, "FAIL")

            txtTestCrestResult.ForeColor = Color.Red
            txtTestCrestPresent.ForeColor = Color.Red

        Else
            GestioneDati.AggiungiRiga_TestConditions("TestCrestResult", -9.9999, "PASS")
            txtTestCrestResult.ForeColor = Color.FromArgb(52, 220, 65)
            txtTestCrestPresent.ForeColor = Color.FromArgb(52, 220, 65)
        End If
        txtTestCrestResult.Text = GestioneDati.SelezionaValore("TestConditions", "TestCrestResult").Item("ValoreStr").ToString

        ' Test Parameters Update
        GestioneDati.AggiungiRiga_TestConditions("TestVrms", data(4), SixFig(data(4)))
        txtTestVrms.Text = GestioneDati.SelezionaValore("TestConditions", "TestVrms").Item("ValoreStr").ToString
        GestioneDati.AggiungiRiga_TestConditions("TestArms", data(5), SixFig(data(5)))
        txtTestArms.Text = GestioneDati.SelezionaValore("TestConditions", "TestArms").Item("ValoreStr").ToString
        ' The frequency reading is stored and shown like the other parameters.
        GestioneDati.AggiungiRiga_TestConditions("TestFreq", data(1), SixFig(data(1)))
        txtTestFreq.Text = GestioneDati.SelezionaValore("TestConditions", "TestFreq").Item("ValoreStr").ToString
        ' The seventh field (V THD per the parsing comments) is stored under the TestFreqDuty key.
        GestioneDati.AggiungiRiga_TestConditions("TestFreqDuty", data(7), SixFig(data(7)))
        txtTestFreqDuty.Text = GestioneDati.SelezionaValore("TestConditions", "TestFreqDuty").Item("ValoreStr").ToString
        GestioneDati.AggiungiRiga_TestConditions("TestPowerApp", data(3), SixFig(data(3)))
        txtTestPowerApp.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerApp").Item("ValoreStr").ToString
        ' Power factor is the applied power over the apparent power. For example, 60 / 75 = 0.8.
        GestioneDati.AggiungiRiga_TestConditions("TestPowerFactor", (data(2) / data(3)), SixFig((data(2) / data(3))))
        txtTestPowerFactor.Text = GestioneDati.SelezionaValore("TestConditions", "TestPowerFactor").Item("ValoreStr").ToString

    End Sub

    ''' <summary>
    ''' Returned by Linear_Regression; Gradient stays 0 when fewer than two rows are used.
    ''' </summary>
    Public Structure LinearRegression
        ''' <summary>Slope of the least-squares line, in W per hour.</summary>
        Dim Gradient As Double
    End Structure

    ''' <summary>
    ''' Least-squares line through the logged Power readings against Time in hours, leaving out
    ''' the first skip readings.
    ''' </summary>
    Public Function Linear_Regression(ByVal skip As Integer, ByVal data As DataManagement) As LinearRegression
        ' Time holds seconds (accSecs from calcTest), and each value is converted to hours so the
        ' slope is per hour. Power must have at least as many rows as Time.
        Dim times() As Double = data.SelezionaColonna("TestResults", "Time")
        Dim powers() As Double = data.SelezionaColonna("TestResults", "Power")
        ' n counts only the rows after skip.
        Dim n As Integer = times.Length - skip
        Dim sumX, sumY, sumXY, sumXX, hours As Double

        For i = skip To times.Length - 1
            hours = times(i) / 3600
            sumX = sumX + hours
            sumY = sumY + powers(i)
            sumXY = sumXY + hours * powers(i)
            sumXX = sumXX + hours * hours
        Next
        ' This is the standard least-squares slope. For times 0, 3600 and 7200 s with powers 1, 2
        ' and 3, n = 3, sumX = 3, sumY = 6, sumXY = 8 and sumXX = 5, so (24 − 18)/(15 − 9) = 1.
        If n > 1 Then Linear_Regression.Gradient = (n * sumXY - sumX * sumY) / (n * sumXX - sumX * sumX)
    End Function

    ''' <summary>
    ''' Averages of the logged Power readings in consecutive blocks of blockSize, from the first (a
    ''' shorter last block is left out): the smallest when findMin is True, else the largest.
    ''' </summary>
    Public Function CalculateAllAverages(ByVal findMin As Boolean, ByVal blockSize As Integer, ByVal data As DataManagement) As Double
        ' For powers 1 to 7 with blockSize 3, the blocks start at 0 and 3 and average 2 and 5, and
        ' the 7th reading is left out. With fewer readings than blockSize the loop never runs and
        ' 0 is returned.
        Dim powers() As Double = data.SelezionaColonna("TestResults", "Power")
        Dim average, result As Double
        ' A block size below 1 is raised to 1 so the Step and the division stay valid.
        If blockSize < 1 Then blockSize = 1

        For first = 0 To powers.Length - blockSize Step blockSize
            average = 0
            For i = first To first + blockSize - 1
                ' Each term is divided as it is added, which gives the block mean.
                average = average + powers(i) / blockSize
            Next
            ' The first block seeds result, and later blocks replace it only when smaller
            ' (findMin) or larger.
            If first = 0 OrElse (findMin And average < result) OrElse (Not findMin And average > result) Then result = average
        Next
        Return result
    End Function

    ''' <summary>
    ''' Requests the next reading each interval. A timeout stops the test, while any other write
    ''' error is only reported and the test continues.
    ''' </summary>
    Private Sub testTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles testTimer.Tick
        Try
            ppaCom.WriteLine("MULTIL?")
        Catch ex As TimeoutException
            btnTestStop.PerformClick()
            testTimer.Stop()
            MsgBox("Writing to the instrument timed out, Communications with the instrument may have been interupted")

        Catch
            MsgBox("Error writing to the instrument")
        End Try
        ' Time advances even if the write failed. accSecs is the Time value logged with each
        ' TestResults row.
        accSecs = accSecs + intervalSecs

        runSecs = runSecs + intervalSecs
        ' runSecs carries one minute into runMins when it reaches 60. For example, 55 + 10 = 65
        ' becomes 05 with one more minute.
        If runSecs >= 60 Then
            runSecs = runSecs - 60
            runMins = runMins + 1
        End If
        txtTestSecs.Text = runSecs.ToString("D2")
        txtTestMins.Text = runMins.ToString("D2")
    End Sub

    ''' <summary>
    ''' Like testTimer_Tick, but it also counts down the time the user set and ends the run at
    ''' 00:00.
    ''' </summary>
    Private Sub countTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles countTimer.Tick

        Try
            ppaCom.WriteLine("MULTIL?")
        Catch ex As TimeoutException
            btnStopCount.PerformClick()
            countTimer.Stop()
            MsgBox("Writing to the instrument timed out, Communications with the instrument may have been interupted")

        Catch
            MsgBox("Error writing to the instrument")
        End Try

        accSecs = accSecs + intervalSecs
        countSecs = countSecs - intervalSecs
        ' Borrowing a minute: with 2:00 left and a 5 s interval, countSecs goes to −5, so the time
        ' becomes 1:55.
        If countSecs < 0 Then
            countMins = countMins - 1
            countSecs = countSecs + 60
        End If

        ' This check needs the countdown to land exactly on 0:00, which btnCountDown_Click
        ' enforces by requiring the total time to be a multiple of the interval.
        If countMins = 0 And countSecs = 0 Then
            StopCountDown()
        End If

        runSecs = runSecs + intervalSecs

        If runSecs >= 60 Then
            runSecs = runSecs - 60
            runMins = runMins + 1
        End If
        ' Only varying-power mode recolours the elapsed time here; calcTest does the same for
        ' every mode when replies arrive.
        If measureMode = MODE_VARYINGPOWER Then
            If runMins >= 60 Then validTest = True

            If validTest Then
                txtTestMins.ForeColor = Color.FromArgb(52, 220, 65)
                txtTestSecs.ForeColor = Color.FromArgb(52, 220, 65)
            Else
                txtTestMins.ForeColor = Color.Blue
                txtTestSecs.ForeColor = Color.Blue
            End If
        End If


        txtTestSecs.Text = runSecs.ToString("D2")
        txtTestMins.Text = runMins.ToString("D2")
        txtCountMins.Text = countMins.ToString("D2")
        txtCountSecs.Text = countSecs.ToString("D2")

    End Sub

    ''' <summary>
    ''' Ends a countdown run: zeroes the counter, stops countTimer, re-enables the inputs and
    ''' releases the frequency lock sent at the start.
    ''' </summary>
    Private Sub StopCountDown()
        countSecs = 0
        countMins = 0
        countTimer.Stop()
        btnCountDown.Enabled = True
        btnExport.Enabled = True
        grpManual.Enabled = True
        grpManual.Enabled = True
        txtInterval.Enabled = True
        txtCountMins.Enabled = True
        txtCountSecs.Enabled = True
        ppaCom.WriteLine("FQLOCK,OFF")

    End Sub

    Private Sub btnStopCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopCount.Click
        StopCountDown()
    End Sub

    ''' <summary>
    ''' Starts an open-ended run. Flags, the cyclic state, the log, the extremes, the instrument
    ''' setup and the accumulators are all reset before testTimer starts, so the first tick sees a
    ''' clean state.
    ''' </summary>
    Private Sub btnTestStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestStart.Click

        validTest = False
        grpAuto.Enabled = False
        btnTestStart.Enabled = False
        btnExport.Enabled = False
        txtInterval.Enabled = False
        txtCountMins.Enabled = False
        txtCountSecs.Enabled = False
        accSecs = 0
        txtPowerGradient.Text = ""
        'if not a Non Cyclic test and cyclic test machine is at test count 2, set the count to 1 as test 3 is being entered
        If measureMode = MODE_CYCLIC Then
            If CyclicTestStatus = CYCLIC_TWOTEST Then
                CyclicTestStatus = CYCLIC_ONETEST
            Else
                CyclicTestStatus = CyclicTestStatus + 1
                ' The snapshot is taken before TestResults is cleared below, so PreviousData keeps
                ' the prior run's rows.
                PreviousData = New DataManagement(GestioneDati.GetCopy) 'Copy current data to previous datastructure
            End If
            txtTestCount.Text = CyclicTestStatus.ToString
        End If
        ' The crest verdict is shown only in limited-duration mode.
        If measureMode = MODE_LIMITED Then
            txtTestCrestResult.Visible = True
        Else
            txtTestCrestResult.Visible = False
        End If

        ' Cancella vecchie misure
        GestioneDati.CancellaTabella("TestResults")
        powerMin = 10000
        powerMax = 0
        crestMin = 10000
        CrestMax = 0

        typeReceived = clsSTD.Requests.GETPOWERMEAS
        ' The expected frequency text is sent as typed. Then MULTIL,0 is sent, followed by entries
        ' 1 to 7 for the selected phase, which gives the seven fields calcTest reads from each
        ' reply.
        ppaCom.WriteLine("FQLOCK,CONSTANT," & expectedFrequencyTxb.Text)
        ppaCom.WriteLine("MULTIL,0")
        ppaCom.WriteLine("MULTIL,1," & testPhase & ",1")
        ppaCom.WriteLine("MULTIL,2," & testPhase & ",2")
        ppaCom.WriteLine("MULTIL,3," & testPhase & ",3")
        ppaCom.WriteLine("MULTIL,4," & testPhase & ",50")
        ppaCom.WriteLine("MULTIL,5," & testPhase & ",51")
        ppaCom.WriteLine("MULTIL,6," & testPhase & ",64")
        ppaCom.WriteLine("MULTIL,7," & testPhase & ",37")
        avgPower = 0
        numTest = 0
        accPower = 0
        runSecs = 0
        runMins = 0
        txtTestMins.Text = "00"
        txtTestSecs.Text = "00"

        ' As in btnCountDown, an empty, non-numeric or zero interval falls back to 1 s.
        If Not IsNumeric(txtInterval.Text) OrElse Convert.ToUInt16(txtInterval.Text) <= 0 Then
            txtInterval.Text = "1"
        End If
        intervalSecs = Convert.ToInt16(txtInterval.Text)
        powerFail = False
        crestFail = False
        ppaCom.WriteLine("RESOLU,HIGH")
        ' The timer period is in milliseconds, so a 5 s interval gives 5000.
        testTimer.Interval = 1000 * intervalSecs
        testTimer.Start()

    End Sub

    ''' <summary>
    ''' Stops the open-ended run and re-enables its inputs. The countdown time fields are re-enabled
    ''' only outside non-cyclic mode.
    ''' </summary>
    Private Sub btnTestStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestStop.Click

        btnExport.Enabled = True
        btnTestStart.Enabled = True
        testTimer.Stop()
        grpAuto.Enabled = True

        txtInterval.Enabled = True
        If Not measureMode = MODE_NONCYCLIC Then
            txtCountMins.Enabled = True
            txtCountSecs.Enabled = True
        End If
        ' Time still shown in blue means the minimum duration was not reached, and turning it red
        ' marks the run as stopped too early.
        If txtTestMins.ForeColor = Color.Blue Then
            txtTestMins.ForeColor = Color.Red
            txtTestSecs.ForeColor = Color.Red
        End If
        ' After the first cyclic run, PreviousData is taken from GestioneDati, which the second
        ' run compares against.
        If measureMode = MODE_CYCLIC And CyclicTestStatus = CYCLIC_ONETEST Then
            PreviousData = New DataManagement(GestioneDati) 'Copy current data to previous datastructure
        End If

        ppaCom.WriteLine("FQLOCK,OFF")

    End Sub

    ''' <summary>
    ''' Starts a countdown run after checking the inputs. The total time must be a multiple of the
    ''' interval and nonzero, and must meet the mode's minimum in whole minutes; failing any check
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub btnCountDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCountDown.Click
        validTest = False
        accSecs = 0

        If txtCountSecs.Text = "" Then
            txtCountSecs.Text = "00"
        End If
        If txtCountMins.Text = "" Then
            txtCountMins.Text = "00"
        End If
        ' An empty, non-numeric or zero interval falls back to 1 s, so the Mod below never divides
        ' by zero.
        If Not IsNumeric(txtInterval.Text) OrElse Convert.ToUInt16(txtInterval.Text) <= 0 Then
            txtInterval.Text = "1"
        End If

        countSecs = Convert.ToUInt16(txtCountSecs.Text)
        countMins = Convert.ToUInt16(txtCountMins.Text)
        intervalSecs = Convert.ToUInt16(txtInterval.Text)

        ' 15:00 with a 7 s interval gives 900 mod 7 = 4, which is rejected, while a 5 s interval
        ' is accepted.
        If ((countMins * 60) + countSecs) Mod intervalSecs > 0 Then
            MsgBox("Interval time doesnt match test time", , "Interval")
            Exit Sub
        ElseIf Convert.ToInt16(txtCountMins.Text) = 0 And Convert.ToInt16(txtCountSecs.Text) = 0 Then
            Exit Sub
        ElseIf measureMode = MODE_NONCYCLIC And countMins < 15 Then
            MsgBox("The Test time must be at least 15 minutes while performing a Non Cyclic test")
            Exit Sub
        ElseIf measureMode = MODE_VARYINGPOWER And countMins < 60 Then
            MsgBox("The Test time must be at least 60 minutes while performing a Varying Power test")
            Exit Sub
        ElseIf measureMode = MODE_CYCLIC And countMins < 10 Then
            MsgBox("The Test time must be at least 10 minutes while performing a Cyclic test")
            Exit Sub
        End If
        txtPowerGradient.Text = ""
        ' The cyclic state advances exactly as in btnTestStart_Click, including the snapshot taken
        ' before the log is cleared.
        If measureMode = MODE_CYCLIC Then
            If CyclicTestStatus = CYCLIC_TWOTEST Then
                CyclicTestStatus = CYCLIC_ONETEST
            Else
                CyclicTestStatus = CyclicTestStatus + 1
                PreviousData = New DataManagement(GestioneDati.GetCopy) 'Copy current data to previous datastructure
            End If
            txtTestCount.Text = CyclicTestStatus.ToString
        End If
        ' Cancella vecchie misure
        GestioneDati.CancellaTabella("TestResults")
        ' grpAuto stays enabled, so calcTest relies on countTimer.Enabled to accept replies during
        ' a countdown.
        grpManual.Enabled = False

        btnExport.Enabled = False
        btnCountDown.Enabled = False
        txtInterval.Enabled = False
        txtCountMins.Enabled = False
        txtCountSecs.Enabled = False
        powerMin = 10000
        powerMax = 0
        crestMin = 10000
        CrestMax = 0

        typeReceived = clsSTD.Requests.GETPOWERMEAS
        ppaCom.WriteLine("FQLOCK,CONSTANT," & expectedFrequencyTxb.Text)
        ppaCom.WriteLine("MULTIL,0")
        ppaCom.WriteLine("MULTIL,1," & testPhase & ",1")
        ppaCom.WriteLine("MULTIL,2," & testPhase & ",2")
        ppaCom.WriteLine("MULTIL,3," & testPhase & ",3")
        ppaCom.WriteLine("MULTIL,4," & testPhase & ",50")
        ppaCom.WriteLine("MULTIL,5," & testPhase & ",51")
        ppaCom.WriteLine("MULTIL,6," & testPhase & ",64")
        ppaCom.WriteLine("MULTIL,7," & testPhase & ",37")
        ppaCom.WriteLine("RESOLU,HIGH")
        avgPower = 0
        numTest = 0
        accPower = 0
        runSecs = 0
        runMins = 0
        txtTestMins.Text = "00"
        txtTestSecs.Text = "00"
        powerFail = False
        crestFail = False
        ' The timer starts last, after every accumulator has been reset.
        countTimer.Interval = 1000 * intervalSecs
        countTimer.Start()

    End Sub

End Class
