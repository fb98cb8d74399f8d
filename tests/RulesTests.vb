Imports System.Globalization
Imports System.Threading

Public Class RulesTests
    ''' <summary>
    ''' Builds a fresh DataManagement with one TestResults row per value given, at times 60, 120,
    ''' 180 and so on, so each reading comes one minute after the last. The other columns stay
    ''' fixed.
    ''' </summary>
    Private Shared Function Log(ByVal ParamArray powers As Double()) As DataManagement
        Log = New DataManagement
        For i = 0 To powers.Length - 1
            Log.AggiungiRiga_TestResults(60 * (i + 1), 0, 0, powers(i), 230, 0.01)
        Next
    End Function

    <Fact>
    Public Sub LinearRegressionGivesWattsPerHourLeavingOutTheFirstReadings()
        OnUi(Sub()
                 Dim form As New frmMain
                 ' 0.001 W a minute after two outliers that are left out: 0.06 W/h.
                 Dim data = Log(9, 9, 0.5, 0.501, 0.502, 0.503)
                 ' A first argument of 2 leaves out the two readings of 9. The last argument makes
                 ' the check exact to nine decimal places.
                 Assert.Equal(0.06, form.Linear_Regression(2, data).Gradient, 9)
                 ' With nothing left out, the two leading readings of 9 pull the fitted slope
                 ' below zero.
                 Assert.True(form.Linear_Regression(0, data).Gradient < 0)
             End Sub)
    End Sub

    <Fact>
    Public Sub CalculateAllAveragesComparesWholeBlocks()
        OnUi(Sub()
                 Dim form As New frmMain
                 ' Taken in pairs, the whole pairs average 2, 2 and 6. The lone trailing 100 forms
                 ' no whole pair, and the flag decides whether 2 or 6 comes back.
                 Dim data = Log(1, 3, 2, 2, 5, 7, 100)
                 Assert.Equal(2, form.CalculateAllAverages(True, 2, data))
                 Assert.Equal(6, form.CalculateAllAverages(False, 2, data))
                 ' A block size of 0 returns the final reading itself.
                 Assert.Equal(100, form.CalculateAllAverages(False, 0, data))
             End Sub)
    End Sub

    <Fact>
    Public Sub SixFigKeepsSixFiguresAndSeparatorsFollowTheCulture()
        ' The culture is saved so the Finally block can restore it. Otherwise the German culture
        ' set below would stay on this thread for later tests.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Try
            OnUi(Sub()
                     Dim form As New frmMain
                     ' These run before the culture switch, so a dot is expected. Six digits are
                     ' kept with leading zeros counted and the sign not counted, so 0.0418333
                     ' keeps only four significant figures as 0.04183.
                     Assert.Equal({"12.5000", "1000.00", "-5.0000", "0.04183", "230.100"}, {form.sixFig(12.5), form.sixFig(1000), form.sixFig(-5), form.sixFig(0.0418333), form.sixFig(230.1)})
                 End Sub)
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim separators As New InternationalManagement
            Assert.Equal("1,414", separators.ModificaSeparatoreDecimale("1.414"))
            Assert.Equal(1.414, Convert.ToDouble(separators.ModificaSeparatoreDecimale("1.414")))
            Assert.Equal(".", separators.ValoreSeparatoreMigliaia)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub DataManagementReplacesSettingsAndDropsRepeatedTimes()
        Dim data As New DataManagement
        data.AggiungiRiga_TestConditions("TestPowerResult", -9.9999, "STABLE")
        ' A second row with the same setting name replaces the first, so the count stays at 1 and
        ' the newer value wins.
        data.AggiungiRiga_TestConditions("TestPowerResult", -9.9999, "UNSTABLE")
        Assert.Equal(1, data.NumeroRighe("TestConditions"))
        Assert.Equal("UNSTABLE", data.SelezionaValore("TestConditions", "TestPowerResult")("ValoreStr"))
        data.AggiungiRiga_TestResults(60, 1, 1, 1, 230, 0.01)
        ' This row repeats time 60, so it is dropped and the first reading is kept.
        data.AggiungiRiga_TestResults(60, 2, 2, 2, 230, 0.01)
        Assert.Equal({1.0}, data.SelezionaColonna("TestResults", "Power"))
        Assert.Null(data.SelezionaValore("TestConditions", "TestCrestResult"))
        ' A copy takes new rows into its own tables and leaves the original as it was.
        Dim copy As New DataManagement(data)
        copy.AggiungiRiga_TestConditions("TestPowerResult", -9.9999, "STABLE")
        copy.AggiungiRiga_TestResults(120, 2, 2, 2, 230, 0.01)
        Assert.Equal({"STABLE", "UNSTABLE"}, {copy.SelezionaValore("TestConditions", "TestPowerResult")("ValoreStr"), data.SelezionaValore("TestConditions", "TestPowerResult")("ValoreStr")})
        Assert.Equal({1.0, 2.0}, copy.SelezionaColonna("TestResults", "Power"))
        Assert.Equal({1.0}, data.SelezionaColonna("TestResults", "Power"))
    End Sub
End Class
