Public Class LanTests
    <Fact>
    Public Sub ConnectOverLanConfiguresTheInstrument()
        Using analyser As New Analyser(Row(2.4))
            OnUi(Sub()
                     Dim form = ConnectedMain()
                     ' A reply that never ends must not make the handler throw; the handler is
                     ' expected to show "Unable to read data" instead.
                     Assert.Null(ReplyNeverEnds(form))
                     Assert.Contains("Unable to read data", Messages)
                     Assert.False(form.cboPort.Visible Or form.lblPort.Visible Or form.ipAddress.Visible)
                     Assert.True(form.btnExport.Visible)
                     Assert.False(form.InterfaceBtn.Enabled Or form.btnConnect.Enabled)
                     Assert.Equal("Connected to PPA", form.btnConnect.Text)
                     Assert.True(form.tc.Enabled And form.tc.TabPages(0).Enabled And form.tc.TabPages(1).Enabled)
                     Assert.False(form.tc.TabPages(2).Enabled)
                 End Sub)
            Pump(Function() analyser.Received.Contains("APPLIC,STANDB"))
            Assert.Equal({"BEEP", "*idn?", "BEEP", "PROGRA,RECALL,0", "WIRING,PHASE1", "SMOOTH,SLOW,AUTO", "APPLIC,STANDB"}, analyser.Received.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectErrorsAreReported()
        OnUi(Sub()
                 Dim form = ShowMain()
                 If Not form.ppaCom.IsLan Then form.InterfaceBtn.PerformClick()
                 For Each address In {"", "300.001.001.001", "127.000.000.001"}
                     form.ipAddress.Text = address
                     form.openPPAComms()
                 Next
                 ' Open is expected to return the error code for this address without adding a
                 ' message; the five messages below all come from openPPAComms.
                 Assert.Equal(ppacom.ERR_INVALID_IPADDRESS, form.ppaCom.Open("127.0.0.1.1"))
                 ' A port that was listed at the start but is gone by now.
                 form.InterfaceBtn.PerformClick()
                 form.cboPort.Items.Add("/dev/ttyGONE")
                 form.cboPort.SelectedItem = "/dev/ttyGONE"
                 form.openPPAComms()
                 Assert.Equal({"Please enter an IP Address", "Invalid IP address entered", "Unable to connect to selected comport/ip", "An error has occured", "Unable to connect to selected comport/ip"}, Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ReadDataAndGetDateTimeFillTestDetails()
        Using analyser As New Analyser(Row(2.4))
            OnUi(Sub()
                     Dim form = ConnectedMain()
                     form.btnInstrumentDetails.PerformClick()
                     Pump(Function() form.txtInstFirmware.Text <> "")
                     Assert.Equal({"Example Instruments", "PA-1000", "SN10042", "1.7.3"}, {form.txtInstMan.Text, form.txtInstMod.Text, form.txtInstSerial.Text, form.txtInstFirmware.Text})
                     form.btnGetDateTime.PerformClick()
                     Assert.Matches("^\d\d:\d\d$", form.txtTestTime.Text)
                     ' The backslashes make the slashes literal, so the expected date does not use
                     ' the current culture's date separator.
                     Assert.Equal(Today.ToString("dd\/MM\/yyyy"), form.txtTestDate.Text)
                 End Sub)
        End Using
    End Sub
End Class
