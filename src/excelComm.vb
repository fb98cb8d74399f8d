' Builds an Excel workbook from the measurement data held by the main form: a Log sheet with the
' current test's results table, helper data sheets and chart sheets for average power, accumulated
' power, power, Vrms and Arms, and a formatted Report sheet. exportToExcel first takes
' GestioneDati and PreviousData from frmMain and writes the raw TestResults table to Log. It then
' copies column pairs from Log onto the helper sheets and points each chart's series at those
' helpers. Finally it fills the Report from TestConditions values and form text boxes. In cyclic
' mode a second table from PreviousData is laid out on "Log 2" with its own helper sheets, so each
' chart overlays the two runs and the row-49 verdict compares them. At the end Excel is shown,
' every worksheet except Report, Log and Log 2 is hidden, and the COM wrappers held in local
' variables are released.
Imports Microsoft.Office.Interop

Module excelComm

    ''' <summary>
    ''' Overwritten with frmMain.GestioneDati at the start of every export; the instance created
    ''' here is not read before that assignment.
    ''' </summary>
    Dim GestioneDati As New DataManagement()
    ''' <summary>
    ''' Overwritten with frmMain.PreviousData at the start of every export; it is read only on the
    ''' cyclic-mode paths, where it supplies the earlier run's TestResults table.
    ''' </summary>
    Dim PreviousData As New DataManagement()


    ''' <summary>
    ''' Scratch buffer of label/number pairs, rewritten block by block while the Report is filled
    ''' (nominal conditions, monitor values, then average and accumulated power). Only indices 1 to
    ''' 7 are used and index 0 is never touched. A block that writes fewer slots leaves the earlier
    ''' block's values in the rest, but each loop reads only the slots it just set.
    ''' </summary>
    Dim DatiEx(7) As StrutturaDatiEx
    ''' <summary>
    ''' Label/text pairs reused for the device, environment and instrument blocks of the Report. The
    ''' instrument block rewrites only slots 1 to 4 and its loop stops at 4, so slots 5 to 7 keep
    ''' their environment values without being written out again.
    ''' </summary>
    Dim InfoEx(7) As StrutturaInfoEx

    ''' <summary>
    ''' Runs the whole export in one pass. Every exception inside the Try is turned into a message
    ''' box, so the caller gets no failure signal. It needs frmMain's data objects, mode fields and
    ''' text boxes to be populated, and in cyclic mode PreviousData must hold a TestResults table.
    ''' </summary>
    Public Sub exportToExcel()
        Dim appExcel As Excel.Application
        Dim righeTotali As Integer
        Dim previousLastIndex As Integer
        Dim xlWsReport, LogSheet, xlWsAvgPowerChart, xlWsAccPowerChart, xlWsPowerChart, xlWsRmsReportChart, xlWsArmsReportChart As Excel.Worksheet
        Dim LogCopy, xlWsAvgPowerChartPr, xlWsAccPowerChartPr, xlWsPowerChartPr, xlWsRmsReportChartPr, xlWsArmsReportChartPr As Excel.Worksheet
        Dim xlWs As Excel.Worksheet
        Dim xlChtAveragePower, xlChtAccumulatedPower, xlChtPower, xlChtVrms, xlChtArmsChart As Excel.Chart
        ' Both variables are assigned the same chart's Axes collection; xlChtRef is used for the
        ' category (X, seconds) axis and xlChtRef2 for the value (Y) axis. Each is reassigned for
        ' every chart, so after the last chart they refer to the Arms chart's axes.
        Dim xlChtRef, xlChtRef2 As Excel.Axes
        Dim xlWb As Excel.Workbook
        Dim DataArray(,) As Double
        Dim PreviousDataArray(,) As Double
        Dim averagesArray() As Double
        Dim ChartTitleSuffix, NotesText As String
        Dim NotesHeight As Integer
        Dim ColWidth As Double

        Dim xlSeriesAvg, xlSeriesAvgLog1, xlSeriesAvgLog2 As Excel.Series
        Dim xlSeriesCollectionAvg As Excel.SeriesCollection
        Dim xlSeriesAcc, xlSeriesAccLog1, xlSeriesAccLog2 As Excel.Series
        Dim xlSeriesCollectionAcc As Excel.SeriesCollection
        Dim xlSeriesPow, xlSeriesPowLog1, xlSeriesPowLog2 As Excel.Series
        Dim xlSeriesCollectionPow As Excel.SeriesCollection
        Dim xlSeriesR, xlSeriesRLog1, xlSeriesRLog2 As Excel.Series
        Dim xlSeriesCollectionR As Excel.SeriesCollection
        Dim xlSeriesA, xlSeriesALog1, xlSeriesALog2 As Excel.Series
        Dim xlSeriesCollectionA As Excel.SeriesCollection

        Dim i As Short
        Dim gradient As frmMain.LinearRegression
        Dim testPowerMax, testPowerAcc, averagesRef, averagesRef2 As Double
        Dim previousDatasize, currentSecs, rowIndex As Integer
        Dim previousAvg, currentAvg, hoursDiff, midGradient As Double
        Dim previousTable(,) As Double

        Try

            GestioneDati = frmMain.GestioneDati
            PreviousData = frmMain.PreviousData
            ' Returns before Excel is started when the current table is empty, so no Excel
            ' instance is created for an empty export.
            If GestioneDati.NumeroRighe("TestResults") = 0 Then
                MsgBox("There is no data to export")
                Exit Sub
            End If

            ' The new Excel instance starts hidden and is made visible only near the end; the
            ' Catch block checks this visibility to decide whether to quit it.
            appExcel = New Excel.Application
            xlWb = appExcel.Workbooks.Add
            ' Worksheets.Add with no arguments inserts the new sheet before the active one and
            ' activates it, so the tab order ends up as the reverse of creation order. Every later
            ' step reaches a sheet through its variable or name, never through its position.
            xlWsReport = xlWb.Worksheets.Add()
            LogSheet = xlWb.Worksheets.Add()
            xlWsAvgPowerChart = xlWb.Worksheets.Add()
            xlWsAccPowerChart = xlWb.Worksheets.Add()
            xlWsPowerChart = xlWb.Worksheets.Add()
            xlWsRmsReportChart = xlWb.Worksheets.Add()
            xlWsArmsReportChart = xlWb.Worksheets.Add()

            ' Only the two user-facing sheets get names. The helper sheets keep Excel's default
            ' names, and the hiding loop at the end hides them because their names match none of
            ' the kept ones.
            xlWsReport.Name = "Report"
            LogSheet.Name = "Log"

            ' Last zero-based row index, not the row count. With header row 1, the data fills rows
            ' 2 to righeTotali + 2; for example 100 result rows give righeTotali = 99 and the
            ' range A2:F101.
            righeTotali = GestioneDati.NumeroRighe("TestResults") - 1
            ReDim averagesArray(righeTotali)

            With LogSheet.Range("A1", "F1")
                .Font.Bold = True
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(220, 220, 220)
            End With
            ' The border range covers the header row plus every data row, so it must be derived
            ' from the same righeTotali that sizes the data write below.
            With LogSheet.Range("A1", "F" & righeTotali + 2)
                .Borders.Weight = 2
            End With
            ' Each header is autofitted before any data exists; the data write below autofits the
            ' columns again once the values are in place.
            With LogSheet.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With
            With LogSheet.Range("B1")
                .Value = "Average Power (W)"
                .Cells.EntireColumn.AutoFit()
            End With
            With LogSheet.Range("C1")
                .Value = "Accumulated Power (Whr)"
                .Cells.EntireColumn.AutoFit()
            End With
            With LogSheet.Range("D1")
                .Value = "Power (W)"
                .Cells.EntireColumn.AutoFit()
            End With
            With LogSheet.Range("E1")
                .Value = "Vrms"
                .Cells.EntireColumn.AutoFit()
            End With
            With LogSheet.Range("F1")
                .Value = "Arms"
                .Cells.EntireColumn.AutoFit()
            End With

            ' Each helper sheet gets only its time header here. Row 1 of both columns is
            ' overwritten by the Log copies further down, so B1 on each helper ends up with the
            ' Log header of the quantity it carries.
            With xlWsAvgPowerChart.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With
            With xlWsAccPowerChart.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With
            With xlWsPowerChart.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With
            With xlWsRmsReportChart.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With
            With xlWsArmsReportChart.Range("A1")
                .Value = "Time (s)"
                .Cells.EntireColumn.AutoFit()
            End With

            ' The whole 2-D table goes into the sheet in one Range.Value assignment. The column
            ' order must match the headers (time, average power, accumulated power, power, Vrms,
            ' Arms). If the array is smaller than the A2:F(righeTotali + 2) range, Excel fills the
            ' extra cells with #N/A.
            DataArray = GestioneDati.SelezionaTabella("TestResults")
            With LogSheet.Range("A2", "F" & righeTotali + 2)
                .Value = DataArray
                .Cells.EntireColumn.AutoFit()
            End With


            ' measureMode is re-read from frmMain at each branch. LogCopy, the *Pr sheets and
            ' previousLastIndex are only assigned here, so every later use of them assumes the mode
            ' is still cyclic.
            If frmMain.measureMode = frmMain.MODE_CYCLIC Then

                ' Created only in cyclic mode; this sheet holds the earlier run's table laid out
                ' exactly like Log, so the same column letters can be copied onto its helper
                ' sheets.
                LogCopy = xlWb.Worksheets.Add()
                LogCopy.Name = "Log 2"

                ' Helper sheets for the previous run, one per chart, matching the current-run
                ' helpers column for column.
                xlWsAvgPowerChartPr = xlWb.Worksheets.Add()
                xlWsAccPowerChartPr = xlWb.Worksheets.Add()
                xlWsPowerChartPr = xlWb.Worksheets.Add()
                xlWsRmsReportChartPr = xlWb.Worksheets.Add()
                xlWsArmsReportChartPr = xlWb.Worksheets.Add()


                'Imposto una tabella Log 2 uguale
                With LogCopy.Range("A1", "F1")
                    .Font.Bold = True
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                    .Interior.Color = RGB(220, 220, 220)

                End With
                ' Same last-index convention as righeTotali, applied to the previous log. The
                ' previous log's data is in rows 2 to previousLastIndex + 2, and its length may
                ' differ from the current log's.
                previousLastIndex = PreviousData.NumeroRighe("TestResults") - 1
                With LogCopy.Range("A1", "F" & previousLastIndex + 2)
                    .Borders.Weight = 2
                End With

                'Imposto Tabella Log 2
                With LogCopy.Range("A1")
                    .Value = "Time (s)"
                    .Cells.EntireColumn.AutoFit()
                End With
                With LogCopy.Range("B1")
                    .Value = "Average Power (W)"
                    .Cells.EntireColumn.AutoFit()
                End With
                With LogCopy.Range("C1")
                    .Value = "Accumulated Power (Whr)"
                    .Cells.EntireColumn.AutoFit()
                End With
                With LogCopy.Range("D1")
                    .Value = "Power (W)"
                    .Cells.EntireColumn.AutoFit()
                End With
                With LogCopy.Range("E1")
                    .Value = "Vrms"
                    .Cells.EntireColumn.AutoFit()
                End With
                With LogCopy.Range("F1")
                    .Value = "Arms"
                    .Cells.EntireColumn.AutoFit()
                End With


                With LogCopy.Range("A1", "F1")
                    .Font.Bold = True
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                    .Interior.Color = RGB(220, 220, 220)

                End With
                With LogCopy.Range("A1", "F" & previousLastIndex + 2)
                    .Borders.Weight = 2
                End With

                'COPIO DATI LOG 2 IN WS TEST
                PreviousDataArray = PreviousData.SelezionaTabella("TestResults")
                With LogCopy.Range("A2", "F" & previousLastIndex + 2)
                    .Value = PreviousDataArray
                    .Cells.EntireColumn.AutoFit()
                End With

            End If

            ' Copies each quantity into its own two-column helper sheet: column A is always time,
            ' and column B takes Log column B (average), C (accumulated), D (power), E (Vrms) or F
            ' (Arms). The copies include row 1, so every helper has a header row that
            ' SetSourceData can use as the series name.
            xlWsAvgPowerChart.Range("A1", "A" & righeTotali + 2).Value = LogSheet.Range("A1", "A" & righeTotali + 2).Value
            xlWsAvgPowerChart.Range("B1", "B" & righeTotali + 2).Value = LogSheet.Range("B1", "B" & righeTotali + 2).Value
            xlWsAccPowerChart.Range("A1", "A" & righeTotali + 2).Value = LogSheet.Range("A1", "A" & righeTotali + 2).Value
            xlWsAccPowerChart.Range("B1", "B" & righeTotali + 2).Value = LogSheet.Range("C1", "C" & righeTotali + 2).Value
            xlWsPowerChart.Range("A1", "A" & righeTotali + 2).Value = LogSheet.Range("A1", "A" & righeTotali + 2).Value
            xlWsPowerChart.Range("B1", "B" & righeTotali + 2).Value = LogSheet.Range("D1", "D" & righeTotali + 2).Value
            xlWsRmsReportChart.Range("A1", "A" & righeTotali + 2).Value = LogSheet.Range("A1", "A" & righeTotali + 2).Value
            xlWsRmsReportChart.Range("B1", "B" & righeTotali + 2).Value = LogSheet.Range("E1", "E" & righeTotali + 2).Value
            xlWsArmsReportChart.Range("A1", "A" & righeTotali + 2).Value = LogSheet.Range("A1", "A" & righeTotali + 2).Value
            xlWsArmsReportChart.Range("B1", "B" & righeTotali + 2).Value = LogSheet.Range("F1", "F" & righeTotali + 2).Value

            ' The same column mapping for the earlier run, reading from Log 2 and sized by
            ' previousLastIndex.
            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                xlWsAvgPowerChartPr.Range("A1", "A" & previousLastIndex + 2).Value = LogCopy.Range("A1", "A" & previousLastIndex + 2).Value
                xlWsAvgPowerChartPr.Range("B1", "B" & previousLastIndex + 2).Value = LogCopy.Range("B1", "B" & previousLastIndex + 2).Value
                xlWsAccPowerChartPr.Range("A1", "A" & previousLastIndex + 2).Value = LogCopy.Range("A1", "A" & previousLastIndex + 2).Value
                xlWsAccPowerChartPr.Range("B1", "B" & previousLastIndex + 2).Value = LogCopy.Range("C1", "C" & previousLastIndex + 2).Value
                xlWsPowerChartPr.Range("A1", "A" & previousLastIndex + 2).Value = LogCopy.Range("A1", "A" & previousLastIndex + 2).Value
                xlWsPowerChartPr.Range("B1", "B" & previousLastIndex + 2).Value = LogCopy.Range("D1", "D" & previousLastIndex + 2).Value
                xlWsRmsReportChartPr.Range("A1", "A" & previousLastIndex + 2).Value = LogCopy.Range("A1", "A" & previousLastIndex + 2).Value
                xlWsRmsReportChartPr.Range("B1", "B" & previousLastIndex + 2).Value = LogCopy.Range("E1", "E" & previousLastIndex + 2).Value
                xlWsArmsReportChartPr.Range("A1", "A" & previousLastIndex + 2).Value = LogCopy.Range("A1", "A" & previousLastIndex + 2).Value
                xlWsArmsReportChartPr.Range("B1", "B" & previousLastIndex + 2).Value = LogCopy.Range("F1", "F" & previousLastIndex + 2).Value
            End If


            ' Each Charts.Add creates a separate chart sheet. Every chart's source range is set
            ' explicitly below, so whatever Excel plots on creation is replaced.
            xlChtAveragePower = xlWb.Charts.Add
            xlChtAccumulatedPower = xlWb.Charts.Add
            xlChtPower = xlWb.Charts.Add
            xlChtVrms = xlWb.Charts.Add
            xlChtArmsChart = xlWb.Charts.Add

            ' Shared title tail of serial, test date and test time, for example " - SN - date -
            ' time", appended to every chart title.
            ChartTitleSuffix = " - " & frmMain.txtDeviceSerial.Text & " - " & frmMain.txtTestDate.Text & " - " & frmMain.txtTestTime.Text

            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                With xlChtAveragePower
                    .Name = "AveragePowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    ' Range("A1:A" & n, "B1:B" & n) spans A1:B(n). With xlColumns on a scatter
                    ' chart, column A supplies the X values and column B a single Y series named
                    ' from its header cell.
                    .SetSourceData(xlWsAvgPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Average Power" & ChartTitleSuffix
                End With

                xlSeriesCollectionAvg = xlChtAveragePower.SeriesCollection
                For Each xlSeriesAvg In xlSeriesCollectionAvg    'This will delete everything so that there is no need to deleteall series before adding new ones
                    xlSeriesAvg.Delete()
                Next

                ' Two new series replace the deleted ones. Log1 reads the current run's helper
                ' sheet with marker size 5, and Log2 reads the previous run's with marker size 3,
                ' so the current run is drawn with larger markers.
                xlSeriesAvgLog1 = xlSeriesCollectionAvg.NewSeries
                xlSeriesAvgLog2 = xlSeriesCollectionAvg.NewSeries

                With xlSeriesAvgLog1
                    .Name = "Log1 Average Power"
                    ' Series ranges start at row 2 so the header text is not plotted as a point;
                    ' the name is set explicitly instead.
                    .XValues = xlWsAvgPowerChart.Range("A2:A" & righeTotali + 2)
                    .Values = xlWsAvgPowerChart.Range("B2:B" & righeTotali + 2)
                    .MarkerSize = 5
                End With
                With xlSeriesAvgLog2
                    .Name = "Log2 Average Power"
                    ' The previous log uses its own length, previousLastIndex, so the two series can
                    ' have different numbers of points.
                    .XValues = xlWsAvgPowerChartPr.Range("A2:A" & previousLastIndex + 2)
                    .Values = xlWsAvgPowerChartPr.Range("B2:B" & previousLastIndex + 2)
                    .MarkerSize = 3
                End With
            Else
                ' Outside cyclic mode the single series from SetSourceData is kept, and the legend
                ' is deleted because there is only one series.
                With xlChtAveragePower
                    .Name = "AveragePowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    .SetSourceData(xlWsAvgPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Average Power" & ChartTitleSuffix
                    .Legend.Delete()
                End With
            End If
            ' On a scatter chart the category axis is the horizontal time axis. HasTitle must be
            ' set to True before AxisTitle is read, because Excel has no AxisTitle object until
            ' then.
            xlChtRef = xlChtAveragePower.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Seconds (s)"
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            'SECONDO ASSE
            xlChtRef2 = xlChtAveragePower.Axes(, Excel.XlAxisGroup.xlPrimary)
            ' The value axis gets its title only after HasTitle is enabled; the same order is used
            ' for every chart below.
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Average Power (W)"

            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                With xlChtAccumulatedPower
                    .Name = "AccumulatedPowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    ' Same layout as the average-power chart, fed from the accumulated-power
                    ' helper sheet; its Log2 series is again sized by previousLastIndex.
                    .SetSourceData(xlWsAccPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Accumulated Power" & ChartTitleSuffix
                End With


                xlSeriesCollectionAcc = xlChtAccumulatedPower.SeriesCollection
                For Each xlSeriesAcc In xlSeriesCollectionAcc    'This will delete everything so that there is no need to deleteall series before adding new ones
                    xlSeriesAcc.Delete()
                Next

                xlSeriesAccLog1 = xlSeriesCollectionAcc.NewSeries
                xlSeriesAccLog2 = xlSeriesCollectionAcc.NewSeries

                With xlSeriesAccLog1
                    .Name = "Log1 Accumulated Power"
                    .XValues = xlWsAccPowerChart.Range("A2:A" & righeTotali + 2)
                    .Values = xlWsAccPowerChart.Range("B2:B" & righeTotali + 2)
                    .MarkerSize = 5
                End With
                With xlSeriesAccLog2
                    .Name = "Log2 Accumulated Power"
                    .XValues = xlWsAccPowerChartPr.Range("A2:A" & previousLastIndex + 2)
                    .Values = xlWsAccPowerChartPr.Range("B2:B" & previousLastIndex + 2)
                    .MarkerSize = 3
                End With
            Else

                ' Non-cyclic accumulated-power chart: one series from the helper sheet and no
                ' legend.
                With xlChtAccumulatedPower
                    .Name = "AccumulatedPowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    .SetSourceData(xlWsAccPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Accumulated Power" & ChartTitleSuffix
                    .Legend.Delete()
                End With


            End If
            xlChtRef = xlChtAccumulatedPower.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Seconds (s)"
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            'SECONDO ASSE
            xlChtRef2 = xlChtAccumulatedPower.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Accumulated Power (Whr)"

            'grafici singoli
            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                With xlChtPower
                    .Name = "PowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    ' Instantaneous power chart built the same way; its Log2 series below uses the
                    ' previous run's length.
                    .SetSourceData(xlWsPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Power" & ChartTitleSuffix


                End With


                xlSeriesCollectionPow = xlChtPower.SeriesCollection
                For Each xlSeriesPow In xlSeriesCollectionPow    'This will delete everything so that there is no need to deleteall series before adding new ones
                    xlSeriesPow.Delete()
                Next

                xlSeriesPowLog1 = xlSeriesCollectionPow.NewSeries
                xlSeriesPowLog2 = xlSeriesCollectionPow.NewSeries

                With xlSeriesPowLog1
                    .Name = "Log1 Power"
                    .XValues = xlWsPowerChart.Range("A2:A" & righeTotali + 2)
                    .Values = xlWsPowerChart.Range("B2:B" & righeTotali + 2)
                    .MarkerSize = 5
                End With
                With xlSeriesPowLog2
                    .Name = "Log2 Power"
                    .XValues = xlWsPowerChartPr.Range("A2:A" & previousLastIndex + 2)
                    .Values = xlWsPowerChartPr.Range("B2:B" & previousLastIndex + 2)
                    .MarkerSize = 3
                End With

            Else
                With xlChtPower
                    .Name = "PowerChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    .SetSourceData(xlWsPowerChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Power" & ChartTitleSuffix
                    .Legend.Delete()

                End With

            End If
            xlChtRef = xlChtPower.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Seconds (s)"
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            'SECONDO ASSE
            xlChtRef2 = xlChtPower.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Power(W)"

            'grafico Vrms
            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                With xlChtVrms
                    .Name = "VrmsChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    ' Vrms chart fed from the Vrms helper sheet, with the same two-series and
                    ' legend handling as the power charts.
                    .SetSourceData(xlWsRmsReportChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Vrms" & ChartTitleSuffix
                End With


                xlSeriesCollectionR = xlChtVrms.SeriesCollection
                For Each xlSeriesR In xlSeriesCollectionR    'This will delete everything so that there is no need to deleteall series before adding new ones
                    xlSeriesR.Delete()
                Next

                xlSeriesRLog1 = xlSeriesCollectionR.NewSeries
                xlSeriesRLog2 = xlSeriesCollectionR.NewSeries

                With xlSeriesRLog1
                    .Name = "Log1 Vrms"
                    .XValues = xlWsRmsReportChart.Range("A2:A" & righeTotali + 2)
                    .Values = xlWsRmsReportChart.Range("B2:B" & righeTotali + 2)
                    .MarkerSize = 5
                End With
                With xlSeriesRLog2
                    .Name = "Log2 Vrms"
                    .XValues = xlWsRmsReportChartPr.Range("A2:A" & previousLastIndex + 2)
                    .Values = xlWsRmsReportChartPr.Range("B2:B" & previousLastIndex + 2)
                    .MarkerSize = 3
                End With
            Else
                With xlChtVrms
                    .Name = "VrmsChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    .SetSourceData(xlWsRmsReportChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Vrms" & ChartTitleSuffix
                    .Legend.Delete()

                End With

            End If
            xlChtRef = xlChtVrms.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Seconds (s)"
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            'SECONDO ASSE
            xlChtRef2 = xlChtVrms.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Vrms (V)"

            'grafico Arms
            If frmMain.measureMode = frmMain.MODE_CYCLIC Then
                With xlChtArmsChart
                    .Name = "ArmsChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    ' Arms chart, the last one created, so xlChtRef and xlChtRef2 keep pointing at
                    ' its axes after this block.
                    .SetSourceData(xlWsArmsReportChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Arms" & ChartTitleSuffix
                End With

                xlSeriesCollectionA = xlChtArmsChart.SeriesCollection
                For Each xlSeriesA In xlSeriesCollectionA    'This will delete everything so that there is no need to deleteall series before adding new ones
                    xlSeriesA.Delete()
                Next

                xlSeriesALog1 = xlSeriesCollectionA.NewSeries
                xlSeriesALog2 = xlSeriesCollectionA.NewSeries

                With xlSeriesALog1
                    .Name = "Log1 Arms"
                    .XValues = xlWsArmsReportChart.Range("A2:A" & righeTotali + 2)
                    .Values = xlWsArmsReportChart.Range("B2:B" & righeTotali + 2)
                    .MarkerSize = 5
                End With
                With xlSeriesALog2
                    .Name = "Log2 Arms"
                    .XValues = xlWsArmsReportChartPr.Range("A2:A" & previousLastIndex + 2)
                    .Values = xlWsArmsReportChartPr.Range("B2:B" & previousLastIndex + 2)
                    .MarkerSize = 3
                End With
            Else
                With xlChtArmsChart
                    .Name = "ArmsChart"
                    .ChartType = Excel.XlChartType.xlXYScatterLines
                    .Visible = Excel.XlSheetVisibility.xlSheetVisible
                    .SetSourceData(xlWsArmsReportChart.Range("A1:A" & righeTotali + 2, "B1:B" & righeTotali + 2), Excel.XlRowCol.xlColumns)
                    .ChartTitle.Text = "Arms" & ChartTitleSuffix
                    .Legend.Delete()

                End With
            End If
            xlChtRef = xlChtArmsChart.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Seconds (s)"
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef.Item(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            'SECONDO ASSE
            xlChtRef2 = xlChtArmsChart.Axes(, Excel.XlAxisGroup.xlPrimary)
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMajorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasMinorGridlines = True
            xlChtRef2.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "Arms (A)"


            '********************************************************************
            ' EXPORT TITLE AND DETAILS/SETTINGS/ENVIRONMENT/INSTRUMETATION
            '********************************************************************
            With xlWsReport.Range("A1:E1")
                .Merge()
            End With

            ' Row 1 is a merged A:E banner with white bold 15-point text on a dark red fill; the
            ' section headings below use the light grey fill.
            With xlWsReport.Range("A1")
                .Value = "BRADETIX - Standby Power Test Report - 62301 & 50564"
                .Font.Color = RGB(255, 255, 255)
                .Font.Bold = True
                .Font.Size = 15
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(128, 0, 0)
            End With

            With xlWsReport.Range("A2:E2")
                .Merge()
            End With

            'imposta il test details
            With xlWsReport.Range("A2")
                .Value = "BRADETIX Standby Power v1.0.1.7"
                .Font.Size = 13
                .Font.Bold = True
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(220, 220, 220)

            End With

            With xlWsReport.Range("A3:E3")
                .Merge()
            End With

            With xlWsReport.Range("A3")
                .Value = "Test Details"
                .Font.Bold = True
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(220, 220, 220)
            End With

            ' Report rows: 4 to 11 device, 12 DUT notes, 13 to 20 environment, 21 test notes, 22
            ' to 26 instrument, 27 to 32 nominal conditions, 33 to 41 monitor values, 42 to 47
            ' standby power, 48 measurement mode and 49 stability verdict. Rows 12 and 21 are left
            ' empty until the notes are written near the end.
            With xlWsReport.Range("A4:E4")
                .Merge()
                .Font.Bold = True
            End With

            xlWsReport.Range("A4").Value = "Device Under Test"

            InfoEx(1).Nome = "Brand"
            InfoEx(2).Nome = "Model"
            InfoEx(3).Nome = "Serial No."
            InfoEx(4).Nome = "Rated Voltage (Vrms)"
            InfoEx(5).Nome = "Rated Current (Arms)"
            InfoEx(6).Nome = "Rated Frequency (Hz)"
            InfoEx(7).Nome = "Rated Power (W)"

            ' A leading apostrophe makes Excel store the entry as literal text, so values such as
            ' serials with leading zeros or date-like strings are not converted to numbers or
            ' dates.
            InfoEx(1).ValoreStr = "'" & frmMain.txtDeviceBrand.Text
            InfoEx(2).ValoreStr = "'" & frmMain.txtDeviceModel.Text
            InfoEx(3).ValoreStr = "'" & frmMain.txtDeviceSerial.Text
            InfoEx(4).ValoreStr = "'" & frmMain.txtDeviceVoltage.Text
            InfoEx(5).ValoreStr = "'" & frmMain.txtDeviceCurrent.Text
            InfoEx(6).ValoreStr = "'" & frmMain.txtDeviceFrequency.Text
            InfoEx(7).ValoreStr = "'" & frmMain.txtDevicePower.Text

            ' Writes labels in column A of rows 5 to 11 and values in B, merging B:E on each row
            ' so long values have room.
            For i = 1 To 7

                xlWsReport.Range("A" & i + 4).Value = InfoEx(i).Nome
                xlWsReport.Range("B" & i + 4).Value = InfoEx(i).ValoreStr
                With xlWsReport.Range("B" & i + 4 & ":E" & i + 4)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With

            Next

            With xlWsReport.Range("A13:E13")
                .Merge()
                .Font.Bold = True
            End With

            xlWsReport.Range("A13").Value = "Test Environment"

            ' All seven slots are overwritten, so nothing from the device block leaks into the
            ' environment rows.
            InfoEx(1).Nome = "Lab Name"
            InfoEx(2).Nome = "Location"
            InfoEx(3).Nome = "Date"
            InfoEx(4).Nome = "Time"
            InfoEx(5).Nome = "Temperature"
            InfoEx(6).Nome = "Humidity"
            InfoEx(7).Nome = "Test No."

            InfoEx(1).ValoreStr = "'" & frmMain.txtTestLab.Text
            InfoEx(2).ValoreStr = "'" & frmMain.txtTestLoc.Text
            InfoEx(3).ValoreStr = "'" & frmMain.txtTestDate.Text
            InfoEx(4).ValoreStr = "'" & frmMain.txtTestTime.Text
            InfoEx(5).ValoreStr = "'" & frmMain.txtTestTemp.Text
            InfoEx(6).ValoreStr = "'" & frmMain.txtTestHum.Text
            InfoEx(7).ValoreStr = "'" & frmMain.txtTestNo.Text

            ' Rows 14 to 20; row 21 directly below is left for the test notes.
            For i = 1 To 7

                xlWsReport.Range("A" & i + 13).Value = InfoEx(i).Nome
                xlWsReport.Range("B" & i + 13).Value = InfoEx(i).ValoreStr
                With xlWsReport.Range("B" & i + 13 & ":E" & i + 13)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With

            Next

            With xlWsReport.Range("A22:E22")
                .Merge()
                .Font.Bold = True
            End With

            xlWsReport.Range("A22").Value = "Measurement Instrument"

            InfoEx(1).Nome = "Manufacturer"
            InfoEx(2).Nome = "Model"
            InfoEx(3).Nome = "Serial No."
            InfoEx(4).Nome = "Firmware Level"

            InfoEx(1).ValoreStr = "'" & frmMain.txtInstMan.Text
            InfoEx(2).ValoreStr = "'" & frmMain.txtInstMod.Text
            InfoEx(3).ValoreStr = "'" & frmMain.txtInstSerial.Text
            InfoEx(4).ValoreStr = "'" & frmMain.txtInstFirmware.Text

            ' Rows 23 to 26, using only the four instrument slots just set.
            For i = 1 To 4

                xlWsReport.Range("A" & i + 22).Value = InfoEx(i).Nome
                xlWsReport.Range("B" & i + 22).Value = InfoEx(i).ValoreStr
                With xlWsReport.Range("B" & i + 22 & ":E" & i + 22)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With
            Next

            With xlWsReport.Range("A27:E27")
                .Merge()
            End With

            With xlWsReport.Range("A27")
                .Value = "Nominal Test Conditions"
                .Font.Bold = True
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(220, 220, 220)
            End With

            'scrivo la tabella con voltage di riferimento e frequenza di riferimento reperite da gestione dati

            DatiEx(1).Nome = "Voltage (V)"
            DatiEx(2).Nome = "Frequency (Hz)"


            ' CDbl throws when the stored value is DBNull or not numeric. Because Excel is still
            ' hidden at this point, the Catch block then quits it.
            DatiEx(1).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "NomVolt")("Valore"))
            DatiEx(2).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "NomFrequency")("Valore"))

            ' Nominal voltage and frequency go to rows 28 and 29.
            For i = 1 To 2

                xlWsReport.Range("A" & i + 27).Value = DatiEx(i).Nome
                xlWsReport.Range("B" & i + 27).Value = DatiEx(i).Valore
                With xlWsReport.Range("B" & i + 27 & ":E" & i + 27)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With

            Next

            ' Row 30 is a centred header row for the measured value, limits and result columns
            ' used by rows 31 and 32.
            xlWsReport.Range("A30").EntireRow.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter

            xlWsReport.Range("B30").Value = "Measured Value"
            xlWsReport.Range("C30").Value = "Lower Limit"
            xlWsReport.Range("D30").Value = "Upper Limit"
            xlWsReport.Range("E30").Value = "Test Result"

            xlWsReport.Range("A31").Value = "Vthd (%)"
            xlWsReport.Range("B31").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "tempVthd")("Valore"))
            xlWsReport.Range("C31").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "vthdLower")("Valore"))
            xlWsReport.Range("D31").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "vthdUpper")("Valore"))
            ' The result column is text taken from the ValoreStr field, while measured value and
            ' limits come from the numeric Valore field.
            xlWsReport.Range("E31").Value = GestioneDati.SelezionaValore("TestConditions", "NomVResult")("ValoreStr").ToString

            xlWsReport.Range("B31").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C31").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D31").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E31").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            xlWsReport.Range("A32").Value = "Crest Factor"
            xlWsReport.Range("B32").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "NomCrestMeasured")("Valore"))
            xlWsReport.Range("C32").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "crestMinAllowed")("Valore"))
            xlWsReport.Range("D32").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "crestMaxAllowed")("Valore"))
            xlWsReport.Range("E32").Value = GestioneDati.SelezionaValore("TestConditions", "NomCrestResult")("ValoreStr").ToString

            xlWsReport.Range("B32").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C32").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D32").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E32").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            With xlWsReport.Range("A33:E33")
                .Merge()
            End With

            With xlWsReport.Range("A33")
                .Value = "Test Results"
                .Font.Bold = True
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                .Interior.Color = RGB(220, 220, 220)
            End With

            With xlWsReport.Range("A34:E34")
                .Merge()
                .Font.Bold = True
            End With

            xlWsReport.Range("A34").Value = "Monitor"

            ' All seven labels are replaced. Slot 7 provides only the elapsed-time label, because
            ' its value is composed from text boxes and not taken from DatiEx.
            DatiEx(1).Nome = "Vrms"
            DatiEx(2).Nome = "Arms"
            DatiEx(3).Nome = "Total Power Factor"
            DatiEx(4).Nome = "Apparent Power (VA)"
            DatiEx(5).Nome = "Supply Frequency (Hz)"
            DatiEx(6).Nome = "Load Duty Cycle (Hz)"
            DatiEx(7).Nome = "Elapsed Time (mm:ss)"

            DatiEx(1).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestVrms")("Valore"))
            DatiEx(2).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestArms")("Valore"))
            DatiEx(3).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerFactor")("Valore"))
            DatiEx(4).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerApp")("Valore"))
            DatiEx(5).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestFreq")("Valore"))
            ' This numeric value is read from the ValoreStr field, so CDbl parses a string using
            ' the current culture's number format; text that is not a number throws and ends the
            ' export in the Catch.
            DatiEx(6).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestFreqDuty")("ValoreStr"))


            ' Rows 35 to 40 get the six numeric monitor values.
            For i = 1 To 6

                xlWsReport.Range("A" & i + 34).Value = DatiEx(i).Nome
                xlWsReport.Range("B" & i + 34).Value = DatiEx(i).Valore
                With xlWsReport.Range("B" & i + 34 & ":E" & i + 34)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With

            Next

            ' Row 41 is written as text "mm:ss", for example "05" and "30" give '05:30, and the
            ' apostrophe keeps Excel from turning it into a time value.
            xlWsReport.Range("A" & 34 + 7).Value = DatiEx(7).Nome
            xlWsReport.Range("B" & 34 + 7).Value = "'" & frmMain.txtTestMins.Text & ":" & frmMain.txtTestSecs.Text
            With xlWsReport.Range("B" & 34 + 7 & ":E" & 34 + 7)
                .Merge()
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            End With

            With xlWsReport.Range("A42:E42")
                .Merge()
                .Font.Bold = True
            End With

            xlWsReport.Range("A42").Value = "Standby Power"

            ' Row 43 is the centred column header row for the power and crest-factor rows 44 and
            ' 45.
            xlWsReport.Range("A43").EntireRow.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter

            xlWsReport.Range("B43").Value = "Measured Value"
            xlWsReport.Range("C43").Value = "Lower Limit"
            xlWsReport.Range("D43").Value = "Upper Limit"
            xlWsReport.Range("E43").Value = "Test Result"

            xlWsReport.Range("A44").Value = "Power (W)"
            xlWsReport.Range("B44").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerPresent")("Valore"))
            xlWsReport.Range("C44").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerMin")("Valore"))
            xlWsReport.Range("D44").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerMax")("Valore"))
            xlWsReport.Range("E44").Value = GestioneDati.SelezionaValore("TestConditions", "TestPowerResult")("ValoreStr").ToString


            ' The stored result text is compared exactly and case-sensitively with "STABLE" to
            ' decide which cell is bolded.
            If GestioneDati.SelezionaValore("TestConditions", "TestPowerResult")("ValoreStr").ToString = "STABLE" Then
                'This testValue has been passed/failed therefore make it bold
                xlWsReport.Range("B44").Font.Bold = True
            Else
                xlWsReport.Range("B47").Font.Bold = True
            End If

            xlWsReport.Range("B44").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C44").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D44").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E44").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            xlWsReport.Range("A45").Value = "Crest Factor"
            xlWsReport.Range("B45").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestCrestPresent")("Valore"))
            xlWsReport.Range("C45").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestCrestMin")("Valore"))
            xlWsReport.Range("D45").Value = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestCrestMax")("Valore"))
            xlWsReport.Range("E45").Value = GestioneDati.SelezionaValore("TestConditions", "TestCrestResult")("ValoreStr").ToString

            xlWsReport.Range("B45").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C45").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D45").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E45").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            ' Slots 1 and 2 are prepared here but written into rows 46 and 47 only after the
            ' measurement-mode block, by the loop further down.
            DatiEx(1).Nome = "Average Power (W)"
            DatiEx(2).Nome = "Accumulated Power (Whr)"

            ' Average power is parsed from its text field with the current culture, unlike
            ' accumulated power, which uses the numeric field.
            DatiEx(1).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerAvg")("ValoreStr"))
            DatiEx(2).Valore = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerAcc")("Valore"))

            'scrive la measurement mode
            xlWsReport.Range("A48").Value = "Measurement Mode"

            ' Chooses the row-49 stability check by mode: non-cyclic uses a regression gradient,
            ' varying power compares two averages, cyclic compares against the previous run, and
            ' any other mode writes only the label.
            If frmMain.measureMode = frmMain.MODE_NONCYCLIC Then

                xlWsReport.Range("B48").Value = "None Cyclic"

                'scrive la power gradient
                xlWsReport.Range("A49").Value = "Power Gradient"
                ' The / operator produces a Double, so righeTotali = 99 passes 33 and righeTotali
                ' = 100 passes 33.33…; that argument is handed to frmMain.Linear_Regression
                ' together with the current data.
                gradient = frmMain.Linear_Regression(righeTotali / 3, GestioneDati)

                xlWsReport.Range("B49").Value = gradient.Gradient

                ' Above 1 W maximum, the gradient limit is 1% of the accumulated power; otherwise
                ' it is a fixed 0.01. For example, TestPowerAcc = 2.5 gives a limit of 0.025: a
                ' gradient of 0.02 passes, while 0.025 or more is UNSTABLE because the test is
                ' strictly less-than.
                testPowerMax = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerMax")("Valore"))
                If testPowerMax > 1 Then
                    testPowerAcc = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerAcc")("Valore"))
                    If gradient.Gradient < testPowerAcc * 0.01 Then
                        xlWsReport.Range("E49").Value = "PASS"
                    Else

                        xlWsReport.Range("E49").Value = "UNSTABLE"

                    End If
                Else
                    If gradient.Gradient < 0.01 Then
                        xlWsReport.Range("E49").Value = "PASS"
                    Else
                        xlWsReport.Range("E49").Value = "UNSTABLE"
                    End If
                End If

                ' Merging B:D on row 49 leaves column E free for the verdict.
                With xlWsReport.Range("B49:D49")
                    .Merge()
                End With
                With xlWsReport.Range("B49:E49")
                    .EntireRow.AutoFit()
                End With
                With xlWsReport.Range("A49:E49")
                    .VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                    .Cells.EntireColumn.AutoFit()
                    .Borders.Weight = 2
                End With

            ElseIf frmMain.measureMode = frmMain.MODE_VARYINGPOWER Then

                xlWsReport.Range("B48").Value = "Varying Power"

                xlWsReport.Range("A49").Value = "Calculated Average Power"

                ' The two averages come from the same call with the flag set to True and then to
                ' False, over the same length argument; they are shown in C49 and D49, with a dash
                ' in B49.
                averagesRef = frmMain.CalculateAllAverages(True, righeTotali / 3, GestioneDati)
                averagesRef2 = frmMain.CalculateAllAverages(False, righeTotali / 3, GestioneDati)
                xlWsReport.Range("B49").Value = " - "
                xlWsReport.Range("C49").Value = averagesRef
                xlWsReport.Range("D49").Value = averagesRef2
                ' Only a drop is flagged: the first average must stay at or above 99.8% of the
                ' second. With averagesRef2 = 10 the bound is 9.98, so 9.97 is UNSTABLE and 9.99
                ' passes, and any first average above the second always passes.
                If averagesRef < averagesRef2 * 0.998 Then
                    xlWsReport.Range("E49").Value = "UNSTABLE"
                Else
                    xlWsReport.Range("E49").Value = "PASS"
                End If

                With xlWsReport.Range("B49:E49")
                    .EntireRow.AutoFit()
                End With
                With xlWsReport.Range("A49:E49")
                    .VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                    .Cells.EntireColumn.AutoFit()
                    .Borders.Weight = 2
                End With

            ElseIf frmMain.measureMode = frmMain.MODE_CYCLIC Then

                xlWsReport.Range("B48").Value = "Cyclic"

                xlWsReport.Range("A49").Value = "Mid Point Gradient"

                ' previousDatasize starts as the previous run's last row index and is reused below
                ' to hold that run's duration in seconds.
                previousDatasize = previousLastIndex
                ' Duration of the current run, taken as last index times the sample interval; for
                ' example 99 × 1 s = 99 s.
                currentSecs = righeTotali * frmMain.intervalSecs
                previousAvg = 0
                currentAvg = CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerAvg")("ValoreStr"))
                ' Sums zero-based column 1 (average power) over the previous run's rows 0 to
                ' previousLastIndex. The table is fetched again on each pass, and if it is Nothing
                ' the sum stays 0.
                For rowIndex = 0 To previousDatasize
                    previousTable = PreviousData.SelezionaTabella("TestResults")
                    If previousTable IsNot Nothing Then
                        previousAvg += previousTable(rowIndex, 1)
                    End If
                Next
                ' previousDatasize is the last row's index, so the row count is one more. This is
                ' Double division, so a zero row count gives NaN here instead of an exception.
                previousAvg /= previousDatasize + 1
                ' Converts the previous run's last index to seconds in the same way as
                ' currentSecs; for example 119 × 1 s = 119 s.
                previousDatasize = previousDatasize * frmMain.intervalSecs
                ' Equal durations would divide by zero, so hoursDiff is then 1 and the difference
                ' of averages is used as it is. Otherwise, 119 s against 99 s gives 20 / 3600 ≈
                ' 0.00556 h, and an average difference of 0.01 W yields about 1.8 W per hour.
                If previousDatasize - currentSecs = 0 Then
                    hoursDiff = 1
                Else
                    hoursDiff = (previousDatasize - currentSecs) / 3600
                End If
                midGradient = (previousAvg - currentAvg) / hoursDiff

                xlWsReport.Range("B49").Value = midGradient

                ' Above 1 W maximum, the limit is 1% of TestPowerPresent, otherwise 0.01. Only
                ' values above the limit fail, so a zero or negative midGradient always passes.
                If CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerMax")("Valore")) > 1 Then
                    If midGradient > CDbl(GestioneDati.SelezionaValore("TestConditions", "TestPowerPresent")("Valore")) * 0.01 Then
                        xlWsReport.Range("E49").Value = "UNSTABLE"
                    Else
                        xlWsReport.Range("E49").Value = "PASS"
                    End If
                ElseIf midGradient > 0.01 Then
                    xlWsReport.Range("E49").Value = "UNSTABLE"
                Else
                    xlWsReport.Range("E49").Value = "PASS"
                End If

                With xlWsReport.Range("B49:D49")
                    .Merge()
                End With
                With xlWsReport.Range("B49:E49")
                    .EntireRow.AutoFit()
                End With
                With xlWsReport.Range("A49:E49")
                    .VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                    .Cells.EntireColumn.AutoFit()
                    .Borders.Weight = 2
                End With

            Else
                ' The limited-duration mode writes nothing in row 49.
                xlWsReport.Range("B48").Value = "Limited Duration"
            End If

            ' Row 48 is merged B:D and bordered for every mode, including the limited-duration
            ' case.
            With xlWsReport.Range("B48:D48")
                .Merge()

            End With
            With xlWsReport.Range("B48:E48")
                .EntireRow.AutoFit()

            End With
            With xlWsReport.Range("A48:E48")
                .VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                .Cells.EntireColumn.AutoFit()
                .Borders.Weight = 2
            End With

            xlWsReport.Range("B48").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C48").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D48").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E48").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            xlWsReport.Range("B49").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("C49").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("D49").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            xlWsReport.Range("E49").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            ' Writes the average and accumulated power prepared earlier into rows 46 and 47,
            ' merging B:E on each.
            For i = 1 To 2

                xlWsReport.Range("A" & i + 45).Value = DatiEx(i).Nome
                xlWsReport.Range("B" & i + 45).Value = DatiEx(i).Valore

                With xlWsReport.Range("B" & i + 45 & ":E" & i + 45)
                    .Merge()
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With
            Next

            'SETTO LE AUTOFIT LE CELLE
            With xlWsReport.Range("B1:E47")
                .EntireRow.AutoFit()
            End With
            ' The shared borders and autofit cover rows 1 to 47 only; rows 48 and 49 got their own
            ' borders in the mode block above.
            With xlWsReport.Range("A1:E47")
                .VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                .Cells.EntireColumn.AutoFit()
                .Borders.Weight = 2
            End With
            With xlWsReport.Range("C1:E1")
                ' Columns C to E take column B's width, so each merged B:E value cell is four
                ' equal columns wide; the notes sizing below relies on this.
                .Cells.EntireColumn.ColumnWidth = xlWsReport.Range("B1:B50").Cells.EntireColumn.ColumnWidth
            End With

            With xlWsReport.Range("A12")
                .Value = "DUT Notes"
            End With

            NotesText = "'" & frmMain.txtDUTNotes.Text
            ' Excel does not autofit row height for merged cells. The cell is therefore widened to
            ' four times its width, about the span of B:E, and wrapped, and the resulting height
            ' is read. The width is then restored and the height applied to the merged row.
            ' Convert.ToInt16 rounds the point height to the nearest whole number.
            With xlWsReport.Range("B12")
                .Value = NotesText
                ColWidth = Convert.ToDouble(.ColumnWidth) * 4
                .ColumnWidth = ColWidth
                .WrapText = True
                NotesHeight = Convert.ToInt16(.Height)
                .ColumnWidth = ColWidth / 4
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            End With

            ' The merge is done after the measurement, and the measured height is applied to the
            ' whole row.
            With xlWsReport.Range("B12:E12")
                .Merge()
                .EntireRow.RowHeight = NotesHeight
            End With

            With xlWsReport.Range("A21")
                .Value = "Test Notes"
            End With

            NotesText = "'" & frmMain.txtTestNotes.Text
            ' The same width-times-four measurement is used for the test notes in row 21.
            With xlWsReport.Range("B21")
                .Value = NotesText
                ColWidth = Convert.ToDouble(.ColumnWidth) * 4
                .ColumnWidth = ColWidth
                .WrapText = True
                NotesHeight = Convert.ToInt16(.Height)
                .ColumnWidth = ColWidth / 4
                .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            End With

            With xlWsReport.Range("B21:E21")
                .Merge()
                .EntireRow.RowHeight = NotesHeight
            End With


            ' From here on Excel is visible, so an exception after this point leaves the workbook
            ' open, since the Catch block quits only a hidden instance. Alerts are suppressed
            ' while the sheets are hidden.
            appExcel.Visible = True
            appExcel.DisplayAlerts = False
            ' Application.Worksheets lists only the active workbook's worksheets, here the new
            ' one. That covers the helper sheets and any default sheet created by Workbooks.Add,
            ' while chart sheets are not in this collection and stay visible. Report stays
            ' visible, which meets Excel's rule that at least one sheet must remain visible.
            For Each xlWs In appExcel.Worksheets
                If xlWs.Name = "Report" Then
                ElseIf xlWs.Name = "Log" Then
                ElseIf xlWs.Name = "Log 2" Then
                Else
                    xlWs.Visible = Excel.XlSheetVisibility.xlSheetHidden
                End If
            Next
            appExcel.DisplayAlerts = True

            ' The workbook opens with the Report sheet selected.
            xlWb.Activate()
            xlWsReport.Select()

            ' FinalReleaseComObject drops every reference the runtime wrapper holds, so none of
            ' these variables can be used after this block. xlChtRef and xlChtRef2 release the
            ' Arms chart's axes, the last ones assigned.
            If System.Runtime.InteropServices.Marshal.IsComObject(appExcel) Then
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsReport)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(LogSheet)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsAvgPowerChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsAccPowerChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsPowerChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsRmsReportChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWsArmsReportChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlWb)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(appExcel)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtAveragePower)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtAccumulatedPower)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtPower)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtVrms)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtArmsChart)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtRef)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(xlChtRef2)
            End If

        Catch ex As Exception
            ' Excel started for the export but not yet shown to the user is closed again.
            If appExcel IsNot Nothing AndAlso Not appExcel.Visible Then appExcel.Quit()
            ' The exception details are not shown; every failure, whether a data conversion or an
            ' Excel call, produces this same message.
            MsgBox("Export to .xls error.", MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

End Module
