' Connects to a power analyser over LAN or serial port, asks for an unlock code before the first
' connection, and runs the nominal-condition check. Commands go out through ppaCom. Each reply
' raises DataReceived, which reads one line and routes it by the shared typeReceived field, so
' typeReceived must be set before the query whose reply it names. The connect path runs
' openPPAComms, checkConnection, then IntConfigPPA. The nominal check runs setNominalVthd, then
' setNominalVFreqCrest, whose results are stored through GestioneDati and read back into the text
' boxes, formatted by sixFig.
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Resources
Imports System.IO.Ports
Imports System.Timers
Imports System.Text
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Public 'With Events' Definitions"
#Region " Power Source Definition "

#End Region



    Public Sub openPPAComms()
        Dim comm As String = ""
        Dim resp As Integer

        ' The address comes from the IP box in LAN mode and from the port list otherwise; either
        ' way an empty value stops before Open is called.
        If ppaCom.IsLan Then
            comm = ipAddress.Text
            ' The masked box keeps its dots, so an empty address is one with nothing between them.
            If comm.Replace(".", "").Trim = "" Then
                MessageBox.Show("Please enter an IP Address")
                Exit Sub
            End If
        Else
            comm = cboPort.Text
            If comm = "" Then
                MessageBox.Show("Please select a Com Port")
                Exit Sub
            End If
        End If

        resp = ppaCom.Open(comm)
        Dim Alert As String = ""
        ' Each known error code gets its own message; any other non-success code falls through to
        ' the generic one.
        If resp <> ppacom.ERR_SUCCESS Then
            If resp = ppacom.ERR_INVALID_IPADDRESS Then
                Alert = "Invalid IP address entered"
            ElseIf resp = ppacom.ERR_TIMEOUT Then
                Alert = "Connect to instrument timed out"
            ElseIf resp = ppacom.ERR_PORT_FAILURE Then
                Alert = "Unable to connect to selected comport/ip"
            ElseIf resp = ppacom.ERR_VALIDATION_FAIL Then
                Alert = "Connection verification failed" & vbNewLine & vbNewLine & "Please try connecting again"
            Else
                Alert = "Unable to connect to instrument"
            End If
            MessageBox.Show(Alert)
        Else
            ' Set before "*idn?" is written, so that its reply line is routed to checkConnection.
            typeReceived = clsSTD.Requests.CHECKCONNECTSTA
            ppaCom.WriteLine("BEEP")
            ppaCom.WriteLine("*idn?")
        End If
    End Sub
    ''' <summary>
    ''' ReadLine runs here, on the thread that raises the event. The handling of the line is passed
    ''' to the UI thread through BeginInvoke, and that of a failed read through Invoke.
    ''' </summary>
    Private Sub DataReceived() Handles ppaCom.DataReceived
        Try
            ' Any other typeReceived value calls no ReadLine here and dispatches nothing.
            Select Case typeReceived
                Case clsSTD.Requests.CHECKCONNECTSTA
                    BeginInvoke(New StringSubPointer(AddressOf checkConnection), ppaCom.ReadLine())
                Case clsSTD.Requests.INSTRUMENTIDENTITY
                    BeginInvoke(New StringSubPointer(AddressOf instrumentDetails), ppaCom.ReadLine())
                Case clsSTD.Requests.CONTINUOUSMEASUREMENT
                    BeginInvoke(New StringSubPointer(AddressOf setNominalVthd), ppaCom.ReadLine())
                Case clsSTD.Requests.CONTINUOUSCALCMSUREMENT
                    BeginInvoke(New StringSubPointer(AddressOf setNominalVFreqCrest), ppaCom.ReadLine())
                Case clsSTD.Requests.GETPOWERMEAS
                    ' A timed-out ReadLine stops the test here; other failures reach the outer Catch. An
                    ' exception inside calcTest happens later, on the UI thread, outside both.
                    Try
                        BeginInvoke(New StringSubPointer(AddressOf calcTest), ppaCom.ReadLine())
                    Catch timeoutEx As System.TimeoutException
                        Invoke(New MethodInvoker(AddressOf btnTestStop.PerformClick))
                        Invoke(New MethodInvoker(AddressOf btnStopCount.PerformClick))
                        Invoke(New MethodInvoker(AddressOf countTimer.Stop))
                        Invoke(New MethodInvoker(Sub() MsgBox("Reading from instrument timed out, Communication with the instrument may have been interupted")))
                    End Try
            End Select
        Catch ex As Exception
            Invoke(New MethodInvoker(Sub() MsgBox("Unable to read data")))
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread with the "*idn?" reply. The reply must hold at least two
    ''' comma-separated fields, because the second is passed on as the unit name shown in the
    ''' success message.
    ''' </summary>
    Private Sub checkConnection(ByVal buffer As String)
        Dim responce() As String = buffer.Split(","c)
        ' Hides the port and address inputs and disables Connect, so a second connection cannot be
        ' started from this form.
        lblPort.Visible = False
        cboPort.Visible = False
        btnExport.Visible = True
        btnSaveDefault.Visible = False
        ipAddress.Visible = False
        InterfaceBtn.Enabled = False
        btnConnect.Enabled = False
        btnConnect.Text = "Connected to PPA"
        ppaCom.WriteLine("BEEP")
        Me.Refresh()
        IntConfigPPA(responce(1))

    End Sub
    Private Sub instrumentDetails(ByVal buffer As String)
        Dim responce() As String = buffer.Split(","c)
        txtInstMan.Text = responce(0)
        txtInstMod.Text = responce(1)
        txtInstSerial.Text = responce(2)
        txtInstFirmware.Text = responce(3)

    End Sub
    ''' <summary>
    ''' Runs on the UI thread, so the form does not respond during the pauses between setup
    ''' commands. The fixed order sends recall, wiring, smoothing and then the application mode.
    ''' </summary>
    Private Sub IntConfigPPA(ByVal unit As String)


        ppaCom.WriteLine("PROGRA,RECALL,0")

        Sleep(1000)
        ppaCom.WriteLine("WIRING,PHASE1")

        Sleep(1000)
        ppaCom.WriteLine("SMOOTH,SLOW,AUTO")
        Sleep(1000)
        ppaCom.WriteLine("APPLIC,STANDB")

        tc.Enabled = True
        ' Tab 2 stays disabled until setNominalVFreqCrest has stored a nominal result.
        tc.TabPages(2).Enabled = False
        btnNominal.Enabled = True
        MsgBox("Successfully connected to " & unit)


    End Sub
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        If Unlocked = True Then
            openPPAComms()
        Else
            Dim Unlock_key As String = ""
            Dim dateNow As DateTime
            Dim unlockResult As Integer = -1
            Dim keyStr As String = ""
            Unlock_key = InputBox("Enter an unlock code for Alvatra Standby Power:", "Unlock Code")
            ' Tries the code against each day from tomorrow back to six days ago, eight dates in
            ' all. Setting i to -10 ends the loop after the next step, so unlockResult keeps the 0
            ' of the date that matched.
            For i = 1 To -6 Step -1
                dateNow = Now.AddDays(i)
                unlockResult = check_password_str(Unlock_key, dateNow, keyStr, "", "")
                If unlockResult = 0 Then
                    i = -10
                End If
            Next
            If unlockResult = 0 Then
                btnConnect.Text = "Connect To PPA"
                ' keyStr, not the typed text, is what gets stored as the unlock code.
                My.Settings.UnlockCode = keyStr
                Unlocked = True
                openPPAComms()
                ' The settings are saved even when openPPAComms exits early because no address or
                ' port was given.
                My.Settings.Save()
            Else
                MsgBox("The code " & Unlock_key & " is not a valid unlock code", MsgBoxStyle.OkOnly, "Invalid Code")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the first reading in tempVthd for setNominalVFreqCrest to judge, then sets up a
    ''' three-entry list for testPhase and queries it.
    ''' </summary>
    Private Sub setNominalVthd(ByVal buffer As String)
        tempVthd = System.Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(buffer))
        ppaCom.WriteLine("CONFIG,1,2")
        ' Changed before "MULTIL?" is written, so that the list reply goes to setNominalVFreqCrest
        ' and not back here.
        typeReceived = clsSTD.Requests.CONTINUOUSCALCMSUREMENT
        ppaCom.WriteLine("MULTIL,0")
        ppaCom.WriteLine("MULTIL,1," & testPhase & ",1")
        ppaCom.WriteLine("MULTIL,2," & testPhase & ",50")
        ppaCom.WriteLine("MULTIL,3," & testPhase & ",64")
        ppaCom.WriteLine("MULTIL?")

    End Sub
    Private Sub setNominalVFreqCrest(ByVal buffer As String)
        Dim responce(3) As String
        Dim dataValues(3) As Double
        ' Split replaces the array declared above, so its length is the number of fields in the
        ' reply. Index 0 is stored as frequency, 1 as voltage and 2 as crest factor.
        responce = buffer.Split(","c)
        dataValues(0) = System.Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(responce(0)))
        dataValues(1) = System.Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(responce(1)))
        dataValues(2) = System.Convert.ToDouble(SeparatoriNumeri.ModificaSeparatoreDecimale(responce(2)))

        ' Both bounds are exclusive, so a crest value equal to crestMinAllowed or crestMaxAllowed
        ' fails.
        If dataValues(2) > crestMinAllowed And dataValues(2) < crestMaxAllowed Then
            ' Verdict rows carry -9.9999 as their number; the PASS or FAIL text is in the string
            ' column.
            GestioneDati.AggiungiRiga_TestConditions("NomCrestResult", -9.9999, "PASS")
            txtNomCrestResult.ForeColor = Color.FromArgb(52, 220, 65)
        Else
            GestioneDati.AggiungiRiga_TestConditions("NomCrestResult", -9.9999, "FAIL")
            txtNomCrestResult.ForeColor = Color.Red
        End If

        ' The box is filled from the stored row rather than from the local verdict, so it shows
        ' whatever GestioneDati returns for that key.
        txtNomCrestResult.Text = GestioneDati.SelezionaValore("TestConditions", "NomCrestResult")("ValoreStr").ToString

        ' Two is the inclusive limit here: a tempVthd of exactly 2 passes.
        If tempVthd <= 2 Then
            GestioneDati.AggiungiRiga_TestConditions("NomVResult", -9.9999, "PASS")
            txtNomVResult.ForeColor = Color.FromArgb(52, 220, 65)
        Else
            GestioneDati.AggiungiRiga_TestConditions("NomVResult", -9.9999, "FAIL")
            txtNomVResult.ForeColor = Color.Red
        End If

        txtNomVResult.Text = GestioneDati.SelezionaValore("TestConditions", "NomVResult")("ValoreStr").ToString


        GestioneDati.AggiungiRiga_TestConditions("tempVthd", tempVthd, sixFig(tempVthd))
        GestioneDati.AggiungiRiga_TestConditions("NomFrequency", dataValues(0), sixFig(dataValues(0)))
        GestioneDati.AggiungiRiga_TestConditions("NomVolt", dataValues(1), sixFig(dataValues(1)))
        GestioneDati.AggiungiRiga_TestConditions("NomCrestMeasured", dataValues(2), sixFig(dataValues(2)))

        txtNomVMeasured.Text = GestioneDati.SelezionaValore("TestConditions", "tempVthd")("ValoreStr").ToString
        txtNomFrequency.Text = GestioneDati.SelezionaValore("TestConditions", "NomFrequency")("ValoreStr").ToString
        txtNomVolt.Text = GestioneDati.SelezionaValore("TestConditions", "NomVolt")("ValoreStr").ToString
        txtNomCrestMeasured.Text = GestioneDati.SelezionaValore("TestConditions", "NomCrestMeasured")("ValoreStr").ToString

        btnNominal.Enabled = True

        tc.Enabled = True
        tc.TabPages(2).Enabled = True
        ' Marks that a nominal result has been stored.
        nominal = True


    End Sub

    ''' <summary>
    ''' Aims at six significant digits: the character count of the integer part sets how many
    ''' decimals remain. For 9.99, the integer part rounds to 10, so count is 2 and four decimals
    ''' give "9.9900", which the loop pads to "9.99000".
    ''' </summary>
    Public Function sixFig(ByVal number As Double) As String

        Dim count As Integer

        Dim test As Double = System.Convert.ToDouble(FormatNumber(number, 0))
        ' A minus sign counts as a digit, so -12.3 gets three decimals and becomes "-12.300".
        count = test.ToString.Length

        ' Thousands separators are removed, so that only digits, any sign and the decimal
        ' separator count toward the length.
        sixFig = FormatNumber(number, 6 - count).Replace(SeparatoriNumeri.ValoreSeparatoreMigliaia, "")
        ' Zeros are added only while the string is shorter than seven characters and the integer
        ' part has fewer than six characters.
        If count < 6 And sixFig.Length <= 7 Then
            For i = 1 To 7 - sixFig.Length
                sixFig = sixFig & "0"

            Next
        End If

    End Function

#End Region


End Class
