''' <summary>
''' Drives Form1's register button against rows seeded straight into RegistrationKeys. Each test
''' starts from a blank PN registration and a fresh email, then checks the single message shown, the
''' status label, the QtyUsed counter and where the machine's MAC is recorded.
''' </summary>
Public Class RegistrationTests

    <Fact>
    Public Sub RegisterPaidOrderRegistersThisMachine()
        InstallBlankPN()
        Dim email As String = NewEmail()
        ' Values follow the table's column order (name, email, paid, ordered, used), so 2 ordered
        ' and 0 used leaves a licence to take, and QtyUsed should go from 0 to 1.
        Sql("INSERT INTO RegistrationKeys VALUES ('Ann Buyer', @p0, TRUE, 2, 0)", email)
        Using f As New Form1
            f.Show()
            Dim messages = Register(f, email)

            Assert.StartsWith("Thank you for your purchase!", Assert.Single(messages))
            Assert.Equal("Status: Product Registered.", f.ToolStripStatusLabel1.Text)
            Assert.False(f.Button10.Visible)
            Assert.Equal(1, Sql("SELECT QtyUsed FROM RegistrationKeys WHERE EmailAddress = @p0", email))
            Assert.Equal(f.mac, Sql("SELECT Keyfield FROM KeysUsed WHERE EmailAddress = @p0", email))
            Assert.Equal(f.mac, f.ReadIni(PNIni, "Registration", "MACAddress", ""))
        End Using

        ' A second form reads the saved registration at start-up, which shows the state outlives
        ' the first form.
        Using restarted As New Form1
            restarted.Show()
            Assert.Equal("Status: Product Registered.", restarted.ToolStripStatusLabel1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesWithoutAPaidLicenceLeft()
        InstallBlankPN()
        Dim unpaid As String = NewEmail(), usedUp As String = NewEmail()
        Sql("INSERT INTO RegistrationKeys VALUES ('Ann Buyer', @p0, FALSE, 1, 0)", unpaid)
        Sql("INSERT INTO RegistrationKeys VALUES ('Ann Buyer', @p0, TRUE, 1, 1)", usedUp)
        Using f As New Form1
            f.Show()
            ' An empty email shows no message at all.
            Assert.Empty(Register(f, ""))
            Assert.StartsWith("We have no record of a purchase", Assert.Single(Register(f, NewEmail())))
            Assert.StartsWith("Your purchase has not yet been finalized", Assert.Single(Register(f, unpaid)))
            Assert.StartsWith("You ran out of licenses", Assert.Single(Register(f, usedUp)))

            Assert.Equal("Status: Trial Version.", f.ToolStripStatusLabel1.Text)
            Assert.Equal("", f.ReadIni(PNIni, "Registration", "MACAddress", ""))
            Assert.Equal(1, Sql("SELECT QtyUsed FROM RegistrationKeys WHERE EmailAddress = @p0", usedUp))
        End Using
    End Sub

End Class
