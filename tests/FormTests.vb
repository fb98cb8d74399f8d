''' <summary>
''' Checks the main form without an instrument: the interface button switching between USB and LAN
''' and the fields each one shows, a LAN default saved and then read back by the next main form, and
''' the messages from the logo click and from leaving the address box.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub InterfaceSwitchesAndSaveAsDefaultComesBackAtTheNextStart()
        OnUi(Sub()
                 ' Setting 1 makes the form start on USB, and saving the LAN default is expected
                 ' to turn it to 0.
                 Global.PrineNex.My.Settings.interf = 1
                 Dim form = ShowMain()
                 Assert.Equal("Interface: USB", form.InterfaceBtn.Text)
                 form.InterfaceBtn.PerformClick()
                 Assert.True(form.ppaCom.IsLan)
                 Assert.Equal({"Interface: LAN", "IP Address:"}, {form.InterfaceBtn.Text, form.lblPort.Text})
                 Assert.True(form.ipAddress.Visible And Not form.cboPort.Visible)
                 form.ipAddress.Text = "127.000.000.001"
                 form.btnSaveDefault.PerformClick()
                 ' Switching back to USB after saving shows that the next form starts from the
                 ' saved default, not from the interface left selected.
                 form.InterfaceBtn.PerformClick()
                 Assert.True(form.cboPort.Visible And Not form.ipAddress.Visible)

                 form = ShowMain()
                 Assert.True(form.ppaCom.IsLan)
                 Assert.Equal("127.000.000.001", form.ipAddress.Text)
                 Assert.Equal(0, Global.PrineNex.My.Settings.interf)
             End Sub)
    End Sub

    <Fact>
    Public Sub LogoShowsTitleAndABadAddressIsCaughtOnLeaving()
        OnUi(Sub()
                 Dim form = ShowMain()
                 form.GetType.GetMethod("PictureBox1_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form.PictureBox1, EventArgs.Empty})
                 Assert.Equal({form.Text}, Messages)
                 ' Only the first address is well formed, so two error messages are expected.
                 For Each address In {"127.000.000.001", "256.001.001.001", "10.1"}
                     form.ipAddress.Text = address
                     form.GetType.GetMethod("ipAddress_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form.ipAddress, EventArgs.Empty})
                 Next
                 Assert.Equal({form.Text, "Invalid IP address entered", "Invalid IP address entered"}, Messages)
             End Sub)
    End Sub
End Class
