Imports System.IO
Imports MySql.Data.MySqlClient

' The program's files and key database, shared by every test: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Machine

    Friend ReadOnly PNIni As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"

    ' The blank registration that ships beside the program, where the program looks for it.
    Friend Sub InstallBlankPN()
        Dim folder As String = Path.GetDirectoryName(PNIni)
        Directory.CreateDirectory(folder)
        File.Delete(PNIni)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PN.dat"), folder + "\PN.dat", True)
    End Sub

    Friend Function NewEmail() As String
        Return Guid.NewGuid().ToString("N") + "@example.com"
    End Function

    ' Runs SQL on the key database, values given in order as @p0, @p1, ...; returns the first column of the first row.
    Friend Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using conn As New MySqlConnection(System.Configuration.ConfigurationManager.AppSettings("KeyDatabase")), cmd As New MySqlCommand(text, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Clicks "Register This Client" on a started Form1, giving the email; returns the messages shown.
    Friend Function Register(ByVal f As Form1, ByVal email As String) As List(Of String)
        Return Answer(AddressOf f.Button10.PerformClick, email)
    End Function

    ' Runs the action, answering the InputBoxes it opens in turn; returns the text of each message box shown.
    Friend Function Answer(ByVal action As Action, ByVal ParamArray answers() As String) As List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim messages As New List(Of String)
        Using clock As New Timer With {.Interval = 100}
            AddHandler clock.Tick,
                Sub()
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim box As TextBox = dialog.Controls.OfType(Of TextBox).FirstOrDefault()
                        Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If box IsNot Nothing AndAlso dialog.Modal Then
                            box.Text = pending.Dequeue()
                            CType(dialog.AcceptButton, Button).PerformClick()
                        ElseIf text IsNot Nothing Then
                            messages.Add(text.GetValue(dialog))
                            dialog.Close()
                        End If
                    Next
                End Sub
            clock.Start()
            action()
        End Using
        Return messages
    End Function

End Module
