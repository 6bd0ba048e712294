''' <summary>
''' Checks that the Purchase form's three prompts store an unpaid order, and that registering with
''' that order's email from a blank registration file is then refused as not yet finalized.
''' </summary>
Public Class PurchaseTests

    <Fact>
    Public Sub PurchaseRecordsAnUnpaidOrder()
        Dim email As String = NewEmail()
        Using form As New Purchase
            Answer(AddressOf form.Show, "Ann Buyer", email, "3")
        End Using

        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM RegistrationKeys WHERE FullName = 'Ann Buyer' AND EmailAddress = @p0 AND PurchaseComplete = FALSE AND QtyOrdered = 3 AND QtyUsed = 0", email))
        InstallBlankPN()
        Using f As New Form1
            f.Show()
            Assert.StartsWith("Your purchase has not yet been finalized", Assert.Single(Register(f, email)))
        End Using
    End Sub

End Class
