Imports System.Text.RegularExpressions

Public Class StartTests
    <Fact>
    Public Sub LoadRestoresSettingsAndShowsLimitsBehindTheUnlock()
        OnUi(Sub()
                 ' Both settings are written before the form is shown so that its load reads them.
                 ' An interf of 0 selects the LAN interface.
                 Global.PrineNex.My.Settings.interf = 0
                 Global.PrineNex.My.Settings.ip = "127.000.000.001"
                 Dim form = ShowMain()
                 ' The port list gets exactly one entry for each serial port name on the machine.
                 Assert.Equal(Global.PrineNex.My.MyProject.Computer.Ports.SerialPortNames.Count, form.cboPort.Items.Count)
                 Assert.Equal("Interface: LAN", form.InterfaceBtn.Text)
                 Assert.True(form.ipAddress.Visible)
                 Assert.False(form.cboPort.Visible)
                 Assert.Equal("127.000.000.001", form.ipAddress.Text)
                 ' The limits show with five decimals. The button still offers the unlock.
                 Assert.Equal({"0.00000", "2.00000", "1.34000", "1.49000"}, {form.txtNomVLower.Text, form.txtNomVUpper.Text, form.txtNomCrestLower.Text, form.txtNomCrestUpper.Text})
                 Assert.Equal("Unlock...", form.btnConnect.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub UnlockRefusesTheCodeAndStoresNothing()
        OnUi(Sub()
                 Dim form = ShowMain()
                 ' The refusal message quotes this same code, so the click takes its reply from
                 ' InputReply.
                 InputReply = "AB12-CD34"
                 form.btnConnect.PerformClick()
                 Assert.Contains("The code AB12-CD34 is not a valid unlock code", Messages)
                 Assert.Equal("Unlock...", form.btnConnect.Text)
                 ' The rejected code is not written to the UnlockCode setting.
                 Assert.Equal("", Global.PrineNex.My.Settings.UnlockCode)
             End Sub)
    End Sub
End Class
