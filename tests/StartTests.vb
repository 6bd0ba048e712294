Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub StartShowsTrialThenRegisteredForThisMachine()
        InstallBlankPN()
        Using trial As New Form1
            trial.Show()
            Assert.Equal("Status: Trial Version.", trial.ToolStripStatusLabel1.Text)
            Assert.True(trial.Button10.Visible)
            ' After GetSerial, the next form starts as registered, so the registration it writes
            ' persists for this machine.
            trial.GetSerial()
        End Using

        Using registered As New Form1
            registered.Show()
            Assert.Equal("Status: Product Registered.", registered.ToolStripStatusLabel1.Text)
            Assert.False(registered.Button10.Visible Or registered.Label1.Visible Or registered.Label2.Visible Or registered.Label4.Visible Or registered.Label5.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub IniRoundTripsThroughEncryptedPN()
        InstallBlankPN()
        Dim f As New Form1
        f.writeIni(PNIni, "Registration", "Key", "K-1234")
        f.writeIni(PNIni, "Other", "Key", "elsewhere")
        ' The section and key differ only in case, yet this write replaces K-1234, as the read
        ' below shows.
        f.writeIni(PNIni, "registration", "key", "K-5678")

        ' Writes leave no plain PN.ini behind; the data lives only in PN.dat, where the next check
        ' finds the value absent as plain text.
        Assert.False(File.Exists(PNIni))
        Assert.DoesNotContain("K-5678", File.ReadAllText(Path.ChangeExtension(PNIni, ".dat")))
        Assert.Equal("K-5678", f.ReadIni(PNIni, "Registration", "Key", ""))
        Assert.Equal("elsewhere", f.ReadIni(PNIni, "Other", "Key", ""))
        ' The shipped blank file already holds an empty MACAddress, so the default is ignored,
        ' while the absent IsRegistered key and the Missing section fall back to their defaults.
        Assert.Equal("", f.ReadIni(PNIni, "Registration", "MACAddress", "none"))
        Assert.Equal("none", f.ReadIni(PNIni, "Registration", "IsRegistered", "none"))
        Assert.Equal("none", f.ReadIni(PNIni, "Missing", "Key", "none"))
    End Sub

    <Fact>
    Public Sub MacThatIsNotThisMachinesStaysTrial()
        InstallBlankPN()
        Using f As New Form1
            ' Written before Show, so start-up compares a MAC that is not this machine's and stays
            ' in trial.
            f.writeIni(PNIni, "Registration", "MACAddress", "00:00:00:00:00:00")
            f.Show()
            Assert.Equal("Status: Trial Version.", f.ToolStripStatusLabel1.Text)
        End Using
    End Sub

End Class
