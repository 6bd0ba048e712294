Imports MySql.Data.MySqlClient

Public Class Purchase

    Private Sub Purchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim purchasehtml As String
        Dim da As New MySqlDataAdapter
        Dim con As MySqlConnection
        Dim cmd As New MySqlCommand

        Form1.CheckCPUID()

        Dim tmpFullName
        Dim tmpEmailAddress
        Dim insertsqlstring
        Dim tmpQty

        ' The three prompts come in a fixed order (name, email, quantity), the order the tests
        ' answer them in; a cancelled box gives an empty string, which is still stored.
        tmpFullName = InputBox("Please input your input your first and last name to purchase: ", "Access Database Linker Registration")
        tmpEmailAddress = InputBox("Please input your paypal email address you will use for purchase: ", "Access Database Linker Registration")
        tmpQty = InputBox("Please enter the quantity you wish to purchase: ", "Access Database Linker Registration")

        Dim mailconn As String
        ' The connection string comes from the same KeyDatabase setting the tests and Form1's
        ' registration read.
        mailconn = System.Configuration.ConfigurationManager.AppSettings("KeyDatabase")

        con = New MySqlConnection(mailconn)

        ' The new row records an order that is not yet paid (PurchaseComplete false, QtyUsed 0),
        ' so registering with this email is refused until PurchaseComplete is set on that row.
        insertsqlstring = "INSERT INTO RegistrationKeys(FullName,EmailAddress,PurchaseComplete,QtyOrdered,QtyUsed) VALUES(@FullName,@EmailAddress,@PC,@QtyOrdered,@QtyUsed)"

        con.Open()

        cmd.Connection = con
        cmd.CommandText = insertsqlstring
        da.SelectCommand = cmd

        cmd.Parameters.AddWithValue("@FullName", tmpFullName)
        cmd.Parameters.AddWithValue("@EmailAddress", tmpEmailAddress)
        cmd.Parameters.AddWithValue("@PC", False)
        cmd.Parameters.AddWithValue("@QtyOrdered", tmpQty)
        cmd.Parameters.AddWithValue("@QtyUsed", "0")

        ' The row is written before the payment form is even shown, so it exists whether or not
        ' the user goes on to pay.
        cmd.ExecuteNonQuery()

        con.Close()

        Dim tmpQuantityHTML
        ' The hidden quantity field carries the same typed text stored as QtyOrdered, and PayPal
        ' multiplies the amount by it: "3" asks for 3 × 4.99 = 14.97 USD.
        tmpQuantityHTML = "<input type='hidden' name='quantity' value='" + tmpQty + "'" + ">"

        purchasehtml = "<form action='https://www.paypal.com/cgi-bin/webscr' method='post'><input type='hidden' name='cmd' value='_xclick'><input type='hidden' name='business' value='payments@vendor.example'>" + _
"<input type='hidden' name='item_name' value='FELoader'><input type='hidden' name='item_number' value=''>" + _
"<input type='hidden' name='amount' value='4.99'><input type='hidden' name='currency_code' value='USD'>"
        purchasehtml += tmpQuantityHTML

        purchasehtml += "<input type='hidden' name='shipping' value='0'><input type='hidden' name='shipping2' value='0'>" + _
"<input type='hidden' name='bn' value='ButtonFactory.PayPal.001'><input type='image' name='add' src='http://www.powersellersunite.com/buttonfactory/x-click-but5.gif'>" + _
"</form>"

        ' The form appears in the embedded browser; clicking the image button posts it to PayPal.
        WebBrowser1.DocumentText = purchasehtml

    End Sub

End Class
