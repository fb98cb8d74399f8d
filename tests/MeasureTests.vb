Imports System.Reflection

Public Class MeasureTests
    ''' <summary>Connects, reads the nominal conditions and starts a manual test in the given mode.</summary>
    ''' <summary>Connects and reads the nominal conditions, then shows the Test tab.</summary>
    Private Shared Function OnTestTab() As frmMain
        OnTestTab = ConnectedMain()
        ReadNominal(OnTestTab)
        ' Tab 2 is the Test tab, which NominalConditionsPassAndEnableTheTestTab shows is enabled
        ' once the nominal read passes.
        OnTestTab.tc.SelectedIndex = 2
    End Function

    ''' <summary>Starts a manual test in the given mode and takes that many readings, a minute apart.</summary>
    Friend Shared Function RunManual(ByVal mode As Func(Of frmMain, RadioButton), ByVal readings As Integer) As frmMain
        Dim form = OnTestTab()
        mode(form).Checked = True
        ' With a 60 s interval each tick stands for one minute of test time, so five ticks give
        ' the 05:00 asserted later.
        form.txtInterval.Text = "60"
        form.btnTestStart.PerformClick()
        For i = 1 To readings
            ' Tick waits until a row is added to TestResults, so each pass takes exactly one
            ' reading before the next tick.
            Tick(form, "testTimer_Tick")
        Next
        Return form
    End Function

    Friend Shared Function Powers(ByVal ParamArray watts As Double()) As String()
        ' The nominal read uses up the two leading 2.4 W rows, so the test's ticks read the given
        ' watts in order.
        Return {Row(2.4), Row(2.4)}.Concat(watts.Select(Function(w) Row(w))).ToArray
    End Function

    <Fact>
    Public Sub NominalConditionsPassAndEnableTheTestTab()
        Using analyser As New Analyser(Row(2.4, 1.414, 1.2), Row(2.4, 1.414, 1.2))
            OnUi(Sub()
                     Dim form = ConnectedMain()
                     ReadNominal(form)
                     Assert.Equal({"1.20000", "50.0100", "230.100", "1.41400"}, {form.txtNomVMeasured.Text, form.txtNomFrequency.Text, form.txtNomVolt.Text, form.txtNomCrestMeasured.Text})
                     Assert.Equal({"PASS", "PASS"}, {form.txtNomVResult.Text, form.txtNomCrestResult.Text})
                     ' The nominal voltage is also expected to be stored, and here it is read back
                     ' from the TestConditions table.
                     Assert.Equal(230.1, CDbl(form.GestioneDati.SelezionaValore("TestConditions", "NomVolt")("Valore")))
                     Assert.True(form.tc.TabPages(2).Enabled)
                 End Sub)
            Assert.Contains("MULTIL,1,1,74", analyser.Received)
        End Using
    End Sub

    <Fact>
    Public Sub NominalConditionsFailAtTheLimits()
        ' Crest 1.49 equals the upper crest bound the export shows in Report!D32, and Vthd 2.01 is
        ' just above the bound of 2 in Report!D31; both are expected to give FAIL.
        Using analyser As New Analyser(Row(2.4, 1.49, 2.01), Row(2.4, 1.49, 2.01))
            OnUi(Sub()
                     Dim form = ConnectedMain()
                     ReadNominal(form)
                     Assert.Equal({"FAIL", "FAIL"}, {form.txtNomVResult.Text, form.txtNomCrestResult.Text})
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub NonCyclicTestShowsMonitorValuesAndGradient()
        ' The two short lines after the five powers hold only frequency and power. The sixth tick
        ' therefore gets a reply cut short, and its retry gets the second one.
        Using analyser As New Analyser(Powers(0.5, 0.501, 0.502, 0.503, 0.504).Concat({"50.01,0.5", "50.01,0.5"}).ToArray)
            OnUi(Sub()
                     Dim form = RunManual(Function(f) f.rbtnNonCyclicModes, 5)
                     Assert.Equal({"230.100", "0.01780", "50.0100", "50.0000", "4.10000"}, {form.txtTestVrms.Text, form.txtTestArms.Text, form.txtTestFreq.Text, form.txtTestFreqDuty.Text, form.txtTestPowerApp.Text})
                     ' The average, 0.502, is the mean of the five powers. The accumulated 0.04183
                     ' equals 0.502 W over 300 s in watt-hours: 0.502 × 300 / 3600 = 0.041833.
                     Assert.Equal({"0.50200", "0.04183", "0.50400", "0.50000", "0.50400"}, {form.txtTestPowerAvg.Text, form.txtTestPowerAcc.Text, form.txtTestPowerPresent.Text, form.txtTestPowerMin.Text, form.txtTestPowerMax.Text})
                     Assert.Equal({"1.41400", "PASS"}, {form.txtTestCrestPresent.Text, form.txtTestCrestResult.Text})
                     Assert.Equal({"0.06000", "UNSTABLE"}, {form.txtPowerGradient.Text, form.txtTestPowerResult.Text})
                     Assert.Equal("05:00", form.txtTestMins.Text & ":" & form.txtTestSecs.Text)
                     ' A reply cut short is asked for again; a second one stops the test.
                     GetType(frmMain).GetMethod("testTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
                     Pump(Function() Messages.Contains("Communications with the instrument have failed, stopping the test"))
                     Assert.False(CType(GetType(frmMain).GetProperty("testTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Timer).Enabled)
                     form.btnTestStop.PerformClick()
                     ' Stopping after the communication failure gives back the Start button, so
                     ' the empty-interval case below can start a new run.
                     Assert.True(form.btnTestStart.Enabled)
                     ' An interval left empty falls back to 1 s.
                     form.txtInterval.Text = ""
                     form.btnTestStart.PerformClick()
                     Assert.Equal("1", form.txtInterval.Text)
                     form.btnTestStop.PerformClick()
                 End Sub)
            Pump(Function() analyser.Received.Last = "FQLOCK,OFF")
        End Using
    End Sub

    <Fact>
    Public Sub VaryingPowerTestComparesBlockAverages()
        ' Only the second reading has a crest of 1.5; it is the highest, so the maximum crest
        ' fails even though every other reading is 1.414.
        Using analyser As New Analyser({Row(2.4), Row(2.4), Row(1.0), Row(1.0, 1.5), Row(1.0), Row(1.0), Row(1.1), Row(1.1)})
            OnUi(Sub()
                     Dim form = RunManual(Function(f) f.rbtnNonCyclicVaryingPowerModes, 6)
                     Assert.Equal({"1.00000", "1.10000", "UNSTABLE"}, {form.txtMinAvgPower.Text, form.txtMaxAvgPower.Text, form.txtAvgResult.Text})
                     Assert.Equal({"1.50000", "FAIL"}, {form.txtTestCrestMax.Text, form.txtTestCrestResult.Text})
                     ' A reply that never ends during this test is expected to stop the test and
                     ' report a timeout, not to throw.
                     Assert.Null(ReplyNeverEnds(form))
                     Assert.True(form.btnTestStart.Enabled)
                     Assert.Contains("Reading from instrument timed out, Communication with the instrument may have been interupted", Messages)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CyclicTestGivesTheMidPointGradientAfterASecondRun()
        Using analyser As New Analyser(Powers(2.0, 2.0, 2.0, 2.0, 1.9))
            OnUi(Sub()
                     Dim form = RunManual(Function(f) f.rbtnCyclicModes, 4)
                     Assert.True(form.txtTestCount.Visible And form.txtMidPoint.Visible)
                     ' The run count starts at 1, and each Start after a Stop adds one.
                     Assert.Equal("1", form.txtTestCount.Text)
                     form.btnTestStop.PerformClick()
                     form.btnTestStart.PerformClick()
                     Assert.Equal("2", form.txtTestCount.Text)
                     Tick(form, "testTimer_Tick")
                     Tick(form, "testTimer_Tick")
                     Assert.Equal("3.00000", form.txtMidPoint.Text)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LimitedDurationTestComparesWithTheThirtyMinuteReading()
        ' 39 readings of 0.8 W then one of 0.805 W. Forty ticks at 60 s cover 40 minutes, and a
        ' spread from 0.8 to 0.805 is expected to be STABLE.
        Using analyser As New Analyser(Powers(Enumerable.Repeat(0.8, 39).Concat({0.805}).ToArray))
            OnUi(Sub()
                     Dim form = RunManual(Function(f) f.rbtnLimitedDurationModes, 40)
                     Assert.Equal({"0.8", "0.805", "STABLE"}, {form.txtMinAvgPower.Text, form.txtMaxAvgPower.Text, form.txtTestPowerResult.Text})
                     Assert.True(form.btnTestStart.Enabled)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutomaticTestChecksItsTimes()
        Using analyser As New Analyser(Powers(0.8))
            OnUi(Sub()
                     Dim form = OnTestTab()
                     ' 15 minutes is 900 s, which is no whole multiple of 7 s. Each later case is
                     ' below the minimum time for its mode. The case with an interval of x and 10
                     ' minutes is expected to draw the same Non Cyclic message.
                     For Each run In {({"15", "7"}, form.rbtnNonCyclicModes), ({"10", "60"}, form.rbtnNonCyclicModes), ({"10", "x"}, form.rbtnNonCyclicModes), ({"30", "60"}, form.rbtnNonCyclicVaryingPowerModes), ({"5", "60"}, form.rbtnCyclicModes)}
                         run.Item2.Checked = True
                         form.txtCountMins.Text = run.Item1(0)
                         form.txtInterval.Text = run.Item1(1)
                         form.btnCountDown.PerformClick()
                     Next
                     ' Skip(1) leaves out the connection message that ConnectedMain waits for.
                     Assert.Equal({"Interval time doesnt match test time",
                                   "The Test time must be at least 15 minutes while performing a Non Cyclic test",
                                   "The Test time must be at least 15 minutes while performing a Non Cyclic test",
                                   "The Test time must be at least 60 minutes while performing a Varying Power test",
                                   "The Test time must be at least 10 minutes while performing a Cyclic test"}, Messages.Skip(1))
                     ' Each refused start leaves the countdown button enabled, so the next case
                     ' can be tried at once.
                     Assert.True(form.btnCountDown.Enabled)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutomaticTestCountsDownToTheEndOrIsAborted()
        Using analyser As New Analyser(Powers(0.8))
            OnUi(Sub()
                     Dim form = OnTestTab()
                     form.rbtnLimitedDurationModes.Checked = True
                     form.txtCountMins.Text = "02"
                     form.txtInterval.Text = "60"
                     ' The countdown that runs to its end goes last: its last reading comes after it
                     ' ends, and a countdown started then could take that reading as its own.
                     ' A reply that never ends aborts the countdown.
                     form.btnCountDown.PerformClick()
                     ' While a countdown runs, its own button and the manual group are both
                     ' expected to be disabled.
                     Assert.False(form.btnCountDown.Enabled Or form.grpManual.Enabled)
                     Assert.Null(ReplyNeverEnds(form))
                     Assert.True(form.btnCountDown.Enabled And form.grpManual.Enabled)

                     form.btnCountDown.PerformClick()
                     Tick(form, "countTimer_Tick")
                     form.btnStopCount.PerformClick()
                     ' A countdown stopped by hand is expected to give back the same controls as
                     ' one that runs to its end.
                     Assert.True(form.btnCountDown.Enabled And form.grpManual.Enabled And form.btnExport.Enabled And form.txtCountMins.Enabled)

                     ' The countdown before this one was ticked, so the minutes are set back to 02
                     ' so that this run starts from two minutes.
                     form.txtCountMins.Text = "02"
                     form.btnCountDown.PerformClick()
                     Tick(form, "countTimer_Tick")
                     Assert.Equal("01:00", form.txtCountMins.Text & ":" & form.txtCountSecs.Text)
                     GetType(frmMain).GetMethod("countTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
                     Assert.Equal("00:00", form.txtCountMins.Text & ":" & form.txtCountSecs.Text)
                     Assert.True(form.btnCountDown.Enabled And form.grpManual.Enabled And form.btnExport.Enabled And form.txtInterval.Enabled)
                 End Sub)
            ' Three FQLOCK,OFF commands are expected, one for each countdown above: the aborted
            ' one, the stopped one and the one run to its end.
            Pump(Function() analyser.Received.Count(Function(c) c = "FQLOCK,OFF") = 3)
        End Using
    End Sub
End Class
