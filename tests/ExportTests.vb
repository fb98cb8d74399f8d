Imports System.IO

Public Class ExportTests
    ''' <summary>Clicks Export To .xls and gives back what the Excel stand-in wrote of the workbook.</summary>
    Private Shared Function Export(ByVal form As frmMain) As String()
        Dim written As New StringWriter
        Dim console = System.Console.Out
        System.Console.SetOut(written)
        Try
            form.btnExport.PerformClick()
        Finally
            ' Restoring it in Finally keeps a click that throws from leaving later tests writing
            ' into this StringWriter.
            System.Console.SetOut(console)
        End Try
        ' Splitting on both CRLF and LF and dropping empty entries gives an empty array when the
        ' export writes nothing, which ExportWithNoReadingsSaysSo asserts.
        Return written.ToString.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub NonCyclicReportHoldsDetailsConditionsResultsLogAndCharts()
        ' Five readings a minute apart: their mean, (0.5 + 0.501 + 0.502 + 0.503 + 0.504) / 5 =
        ' 0.502, is the expected Report!B46, and five 60 s ticks give the 05:00 of Report!B41.
        Using analyser As New Analyser(MeasureTests.Powers(0.5, 0.501, 0.502, 0.503, 0.504))
            OnUi(Sub()
                     Dim form = MeasureTests.RunManual(Function(f) f.rbtnNonCyclicModes, 5)
                     form.btnTestStop.PerformClick()
                     form.txtDeviceBrand.Text = "Acme"
                     form.txtDeviceSerial.Text = "0042"
                     form.txtTestLab.Text = "Lab 3"
                     form.txtTestDate.Text = "16/12/2026"
                     form.txtTestTime.Text = "10:30"
                     form.tc.SelectedIndex = 0
                     form.btnInstrumentDetails.PerformClick()
                     Pump(Function() form.txtInstFirmware.Text <> "")
                     Dim workbook = Export(form)
                     Assert.Empty(Messages.Where(Function(m) m.Contains("error")))
                     ' The values trace back to Row: 230.1 Vrms, 50.01 Hz, Vthd 1.2 and crest
                     ' 1.414. Sheet4!B3 = 0.5005 is the mean of the first two powers, 0.5 and
                     ' 0.501. Log!A2 to A6 run from 60 to 300 s.
                     For Each cell In {"Report!B5 = Acme", "Report!B7 = 0042", "Report!B14 = Lab 3", "Report!B23 = Example Instruments", "Report!B26 = 1.7.3",
                                       "Report!B28 = 230.1", "Report!B29 = 50.01",
                                       "Report!B31 = 1.2", "Report!C31 = 0", "Report!D31 = 2", "Report!E31 = PASS",
                                       "Report!B32 = 1.414", "Report!C32 = 1.34", "Report!D32 = 1.49", "Report!E32 = PASS",
                                       "Report!B35 = 230.1", "Report!B41 = 05:00",
                                       "Report!B44 = 0.504", "Report!C44 = 0.5", "Report!D44 = 0.504", "Report!E44 = UNSTABLE", "Report!E45 = PASS",
                                       "Report!B46 = 0.502", "Report!B48 = None Cyclic", "Report!A49 = Power Gradient", "Report!E49 = UNSTABLE",
                                       "Log!A1 = Time (s)", "Log!A2 = 60", "Sheet4!B1 = Average Power (W)", "Sheet4!B3 = 0.5005", "  Series Average Power (W): X Sheet4!A2:A6, Y Sheet4!B2:B6", "Log!D2 = 0.5", "Log!E2 = 230.1", "Log!F2 = 0.0178", "Log!A6 = 300", "Log!D6 = 0.504",
                                       "Chart AveragePowerChart: Average Power - 0042 - 16/12/2026 - 10:30", "Chart AccumulatedPowerChart: Accumulated Power - 0042 - 16/12/2026 - 10:30",
                                       "Chart PowerChart: Power - 0042 - 16/12/2026 - 10:30", "Chart VrmsChart: Vrms - 0042 - 16/12/2026 - 10:30", "Chart ArmsChart: Arms - 0042 - 16/12/2026 - 10:30"}
                         Assert.Contains(cell, workbook)
                     Next
                     ' "Report!B49 = " is 13 characters long, so Substring(13) leaves only the
                     ' number, which is compared as a Double to 6 decimal places rather than as
                     ' text.
                     Assert.Equal(0.06, CDbl(workbook.Single(Function(l) l.StartsWith("Report!B49 = ")).Substring(13)), 6)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub VaryingPowerReportGivesTheBlockAverages()
        ' Four readings at 1.0 W then two at 1.1 W, so the lowest and highest block averages
        ' expected in the report are 1 and 1.1.
        Using analyser As New Analyser(MeasureTests.Powers(1.0, 1.0, 1.0, 1.0, 1.1, 1.1))
            OnUi(Sub()
                     Dim form = MeasureTests.RunManual(Function(f) f.rbtnNonCyclicVaryingPowerModes, 6)
                     form.btnTestStop.PerformClick()
                     Dim workbook = Export(form)
                     Assert.Contains("Report!B48 = Varying Power", workbook)
                     Assert.Contains("Report!C49 = 1", workbook)
                     Assert.Contains("Report!D49 = 1.1", workbook)
                     Assert.Contains("Report!E49 = UNSTABLE", workbook)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CyclicReportAfterTwoRunsHoldsBothLogs()
        Using analyser As New Analyser(MeasureTests.Powers(2.0, 2.0, 2.0, 2.0, 1.9))
            OnUi(Sub()
                     Dim form = MeasureTests.RunManual(Function(f) f.rbtnCyclicModes, 4)
                     form.btnTestStop.PerformClick()
                     form.btnTestStart.PerformClick()
                     Tick(form, "testTimer_Tick")
                     Tick(form, "testTimer_Tick")
                     form.btnTestStop.PerformClick()
                     Dim workbook = Export(form)
                     For Each line In {"Worksheet Log 2", "Log 2!A5 = 240", "Log!A3 = 120", "Report!B48 = Cyclic", "Report!A49 = Mid Point Gradient", "Report!E49 = UNSTABLE"}
                         Assert.Contains(line, workbook)
                     Next
                     Assert.Equal(10, workbook.Count(Function(l) l.StartsWith("  Series Log")))
                     Assert.Contains("  Series Log2 Average Power: X Sheet10!A2:A5, Y Sheet10!B2:B5", workbook)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWithNoReadingsSaysSo()
        ' The form connects but no test is run, so nothing is logged and the export is expected to
        ' write no line at all.
        Using analyser As New Analyser(Row(2.4))
            OnUi(Sub()
                     Dim form = ConnectedMain()
                     Assert.Empty(Export(form))
                     Assert.Contains("There is no data to export", Messages)
                 End Sub)
        End Using
    End Sub
End Class
