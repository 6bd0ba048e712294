Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Management
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient

Imports System.Runtime.InteropServices

''' <summary>
''' A registration and trial-status form that keeps its settings in two INI files, which are stored
''' on disk only in DES-encrypted .dat form. ReadIni and writeIni decrypt both .dat files to plain
''' .ini files, use the Windows profile API on the plain copy, then encrypt them back and remove the
''' plain copies. TheKey, set by CreateKey, and Vector are the shared key and IV for that round
''' trip. At load the form compares the adapter address saved in PN.ini with the machine's adapters.
''' On success the registration button saves the current adapter address, so the next load matches.
''' </summary>
Public Class Form1

    Dim strFileToEncrypt As String
    Dim strFileToDecrypt As String
    Dim strOutputEncrypt As String
    Dim strOutputDecrypt As String
    Dim fsInput, fsOutput As FileStream
    ''' <summary>
    ''' Scratch path shared by EncryptFile, DencryptFile and DeleteINIFile; each sets it just before
    ''' use, so its value between calls carries no meaning.
    ''' </summary>
    Dim FileToDelete As String
    Public Trial As Boolean = False
    ''' <summary>
    ''' Set True by the registration handlers when the processor id from CheckCPUID is found in a
    ''' KeysUsed row; nothing here sets it back to False, so once set it stays True for the life of
    ''' the form.
    ''' </summary>
    Public CPUIDFound As Boolean = False
    Public ADLConfigFile As String
    Public ADLConfigFileDAT As String
    Public WDValue
    Public tmpKey
    Public tmpTrialInstallDate
    Public JustPurchased As Boolean = False

    'Declare necessary API Function calls
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Unicode Declare with a ByVal String buffer: the API writes the value into the string passed
    ''' as lpReturnedString and returns the count of characters copied, not counting the terminating
    ''' null; ReadIni uses that count to trim the buffer.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public tmpvalue
    Public tmpMfont As String
    Public tmpL1font As String
    ''' <summary>
    ''' Holds the ProcessorId value read by CheckCPUID; it is empty until that has run, which the
    ''' registration handlers do before comparing or storing it.
    ''' </summary>
    Public tmpCPUID
    ''' <summary>
    ''' Address of the first IP-enabled adapter, filled by GetSerial and later inserted into
    ''' KeysUsed as the Keyfield value.
    ''' </summary>
    Public mac As String = ""
    Public tmpL2font As String
    Public tmpSMTPAnswer As String
    Public tmpSMTPPortAnswer As String
    Public tmpSMTPUserNameAnswer As String
    Public tmpSMTPPasswordAnswer As String
    Public tmpFromEmailAddressAnswer As String
    Public tmpToEmailAddressAnswer As String

    ''' <summary>
    ''' Eight-byte DES key (indices 0 to 7) filled by CreateKey from the first eight bytes of a
    ''' SHA-1 hash. ReadIni and writeIni call CreateKey first, so the crypto routines see the same
    ''' key on encrypt and decrypt.
    ''' </summary>
    Public TheKey(7) As Byte
    ''' <summary>
    ''' Fixed eight-byte initialization vector, matching the 64-bit DES block size. Encrypt and
    ''' decrypt must use the same bytes, or the first block of the plain file comes back garbled.
    ''' </summary>
    Private Vector() As Byte = {18, 68, 22, 238, 136, 21, 221, 65}
    Public MACAddress As String
    ''' <summary>
    ''' Starts False and is set True only by GetSerialRead on a match; Form1_Load reads it to choose
    ''' between the trial and registered display.
    ''' </summary>
    Public MatchingMACAddress As Boolean = False
    Public DaysUsed
    Public bytKey() As Byte
    Public bytIV() As Byte
    Dim FileName As String


    Private Sub Mkc_ColorCombobox1_SelectedColorChanged(ByVal SelectedColor As System.Drawing.Color)


    End Sub


    ''' <summary>
    ''' Ends the whole application, not just this form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Application.Exit()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Chooses the registered or trial display at startup. PN.dat must exist first. Three
    ''' Registration values are then read through ReadIni, and each call does its own decrypt,
    ''' profile read and re-encrypt. Only MACAddress affects the outcome, through GetSerialRead.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without PN.dat there is no PN.ini to decrypt, and the ReadIni lookups below would only
        ' return their empty defaults.
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat") = False Then

            MsgBox("PN.dat file is missing, this is a required file.  Please contact DraroDex Systems for assistance.", MsgBoxStyle.OkOnly, "Front-End Updater")
            Application.Exit()

        End If

        Dim tmpKey As String = ReadIni((Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"), "Registration", "Key", "")
        Dim tmpIsRegistered As String
        tmpIsRegistered = "False"
        tmpIsRegistered = ReadIni((Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"), "Registration", "IsRegistered", "")
        MACAddress = ReadIni((Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"), "Registration", "MACAddress", "")

        ' A missing MACAddress key reads back as the empty default; GetSerialRead then compares
        ' that empty string against the adapters' addresses.
        GetSerialRead(MACAddress.ToString)

        ' The registered branch hides the register button and four labels. The trial branch only
        ' changes the status text and leaves those controls as the designer set them.
        If MatchingMACAddress = False Then
            ToolStripStatusLabel1.Text = "Status: Trial Version."
        Else
            Button10.Visible = False
            ToolStripStatusLabel1.Text = "Status: Product Registered."
            Label1.Visible = False
            Label2.Visible = False
            Label4.Visible = False
            Label5.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Queries WMI for Win32_NetworkAdapterConfiguration instances and compares each IP-enabled
    ''' adapter's MacAddress text with macaddr. The result goes into MatchingMACAddress, not the
    ''' return value. The loop stops at the first match, and a non-match leaves the flag as it was.
    ''' </summary>
    Public Function GetSerialRead(ByVal macaddr As String)

        Dim Network As New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim MACtmp As String = ""
        Dim moc As ManagementObjectCollection = Network.GetInstances()
        Dim mo As ManagementObject


        For Each mo In moc

            ' Adapters whose IPEnabled is false are skipped, so the saved address only matches if
            ' that adapter is IP-enabled when the form loads.
            If CBool(mo("IPEnabled")) = True Then
                MACtmp = mo("MacAddress").ToString
                If macaddr = MACtmp Then
                    MatchingMACAddress = True
                    Exit For
                End If
            End If
        Next


    End Function

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Writes one value into a plain INI file between a decrypt and an encrypt of both stored
    ''' files. Both .dat files are decrypted first so the write lands in the current contents.
    ''' PN.ini is then encrypted before ADLConfig.ini, because EncryptFile deletes PN.ini after any
    ''' encryption. Reversing the two would delete PN.ini before it is saved back, and the change
    ''' would be lost.
    ''' </summary>
    Public Sub writeIni(ByVal iniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)

        ' Rebuilds TheKey before any crypto call, so this method does not rely on another caller
        ' having set it.
        CreateKey("thunderj")
        Dim lngRetVal As Integer

        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat") = True Then
            DencryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini")
        End If
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat") = True Then
            DencryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini")
        End If

        ' iniFileName should be PN.ini or ADLConfig.ini in this folder; a write to any other file
        ' is not encrypted or removed by the steps below.
        lngRetVal = WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini") = True Then
            EncryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat")
        End If
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini") = True Then
            EncryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat")
        End If

    End Sub
    ''' <summary>
    ''' Returns one value from an INI file, or ParamDefault when the section or key is absent. It
    ''' uses the same decrypt, act, re-encrypt sequence as writeIni, and the re-encryption also
    ''' deletes the plain copies.
    ''' </summary>
    Public Function ReadIni(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String

        CreateKey("thunderj")
        Dim lngSize As Long
        Dim strTemp As String
        Dim strData As String

        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat") = True Then
            DencryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini")
        End If
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat") = True Then
            DencryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini")
        End If


        ' 1024-character buffer: the API copies at most 1023 characters plus a null, so longer
        ' values come back cut short. For example, a stored value of ABC123 makes the call return
        ' 6, and Left keeps those 6 characters and drops the trailing spaces. A missing key copies
        ' the empty default and returns 0, giving an empty string.
        strTemp = Space(1024)
        lngSize = GetPrivateProfileString(Section, ParamName, ParamDefault, strTemp, Len(strTemp), IniFileName)
        strData = Microsoft.VisualBasic.Left(strTemp, lngSize)

        ' PN.ini is encrypted before ADLConfig.ini for the same reason as in writeIni: EncryptFile
        ' removes PN.ini whichever file it was given.
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini") = True Then
            EncryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat")
        End If
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini") = True Then
            EncryptFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat")
        End If

        Return strData

    End Function

    ''' <summary>
    ''' Registration routine with no Handles clause; Button10 clicks go to Button10_Click_1. Unlike
    ''' that handler, it pings a fixed host and uses an inline connection string. It treats the
    ''' purchase flag as the text Yes, and it stores the processor id both as the saved Key and as
    ''' the KeysUsed entry.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim tmpEmailAddress = InputBox("Please enter your email address: ", "Access Database Linker Registration")

        Dim da As New MySqlDataAdapter
        Dim cmd As MySqlCommand
        cmd = New MySqlCommand()

        Dim tmpQtyUsed = 0

        Dim sqlStr
        Label20.Visible = True
        ProgressBar1.Visible = True

        Try

            If My.Computer.Network.Ping("72.14.204.104") Then

                ProgressBar1.Value = 10
                Refresh()

                CheckCPUID()

                ProgressBar1.Value = 20
                Refresh()

                Dim tmpserver As String
                tmpserver = "Server=db.vendor.example;Database=vendor_fekeys;Uid=<db-user>;Pwd=<db-password>;Connect Timeout=30;"

                Dim newconn As New MySqlConnection(tmpserver)
                Dim sqlstring
                sqlstring = "SELECT * FROM RegistrationKeys WHERE EmailAddress = @EmailAddress"

                sqlStr = "SELECT * FROM KeysUsed"

                newconn.Open()

                ProgressBar1.Value = 30
                Refresh()

                cmd.Connection = newconn
                cmd.CommandText = sqlstring
                cmd.Parameters.AddWithValue("@EmailAddress", tmpEmailAddress)
                da.SelectCommand = cmd
                Dim reader As MySqlDataReader
                reader = cmd.ExecuteReader


                ProgressBar1.Value = 40
                reader.Read()

                ProgressBar1.Value = 50
                If reader.HasRows = True Then
                    If reader(2) = "Yes" Then
                        If reader(4) < reader(3) Then
                            newconn.Close()
                            newconn.Open()
                            cmd.Connection = newconn
                            cmd.CommandText = sqlStr
                            da.SelectCommand = cmd
                            Dim usedreader As MySqlDataReader
                            usedreader = cmd.ExecuteReader
                            usedreader.Read()

                            Do While usedreader.Read() = True
                                If usedreader(1) = tmpCPUID Then
                                    CPUIDFound = True
                                End If
                            Loop

                            ' Only a processor id absent from KeysUsed uses up a licence. A known
                            ' id takes the Else branch, which rewrites the Key value and reports
                            ' the machine as already registered without changing any database
                            ' rows.
                            If CPUIDFound = False Then


                                newconn.Close()

                                newconn.Open()
                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                cmd.Connection = newconn
                                cmd.CommandText = sqlstring
                                da.SelectCommand = cmd
                                reader = cmd.ExecuteReader
                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                reader.Read()

                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                writeIni(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini", "Registration", "Key", tmpCPUID)
                                JustPurchased = True

                                MessageBox.Show("Thank you for your purchase!" + Chr(13) + Chr(10) + "Registration Complete.  Your license number is: " + tmpCPUID, "Access Database Linker")
                                tmpvalue = tmpCPUID

                                tmpQtyUsed = reader(4) + 1

                                newconn.Close()

                                Dim sqlupdatestr
                                sqlupdatestr = "UPDATE RegistrationKeys SET QtyUsed = @QtyUsed WHERE EmailAddress = @EmailAddress"

                                newconn.Open()

                                cmd.Connection = newconn
                                cmd.CommandText = sqlupdatestr
                                da.SelectCommand = cmd

                                cmd.Parameters.AddWithValue("@QtyUsed", tmpQtyUsed)
                                cmd.ExecuteNonQuery()

                                newconn.Close()

                                Dim usedinsertsqlstr

                                usedinsertsqlstr = "INSERT INTO KeysUsed(EmailAddress,Keyfield) VALUES(@EmailAddress,@Key)"

                                newconn.Open()

                                cmd.Connection = newconn
                                cmd.CommandText = usedinsertsqlstr
                                da.SelectCommand = cmd

                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@EmailAddress", tmpEmailAddress)
                                cmd.Parameters.AddWithValue("@Key", tmpCPUID)
                                cmd.ExecuteNonQuery()

                                newconn.Close()

                                ProgressBar1.Value = 100
                                Refresh()
                                Trial = False
                                PictureBox4.Visible = False
                                Label20.Visible = False

                                PictureBox4.Visible = False
                                Button10.Visible = False
                                ToolStripStatusLabel2.Text = "Product Registered." + Chr(34)
                                tmpvalue = tmpCPUID
                                Refresh()
                            Else
                                ProgressBar1.Value = 100
                                Refresh()
                                writeIni(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini", "Registration", "Key", tmpCPUID)
                                Trial = False
                                PictureBox4.Visible = False
                                Label20.Visible = False
                                ProgressBar1.Visible = False
                                PictureBox4.Visible = False
                                Button10.Visible = False
                                tmpvalue = tmpCPUID
                                Refresh()
                                MessageBox.Show("This machine has already been registered.", "Access Database Linker")
                            End If
                        Else
                            ProgressBar1.Value = 100
                            Refresh()
                            MessageBox.Show("You ran out of licenses, please purchase more to register this machine.", "Access Database Linker")
                        End If
                    Else
                        ProgressBar1.Value = 100
                        Refresh()
                        MessageBox.Show("Your purchase has not yet been finalized on our end, you will receive an email when the purchase is complete." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "This should not take more than a couple of hours." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "If you need assitance please contact support@vendor.example", "Front-End Loader")


                    End If
                Else
                    ProgressBar1.Value = 100
                    Refresh()
                    MessageBox.Show("We have no record of a purchase under this email address." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Please click the Paypal purchase button or contact support@vendor.example for more information", "Front-End Loader")

                End If

                newconn.Close()
            Else
                MessageBox.Show("An internet connection is required to register your copy, please try again when you have an active internet connection.", "Front-End Loader")
                ProgressBar1.Visible = False
                Label20.Visible = False
            End If
            ProgressBar1.Value = 100
            Refresh()
            ProgressBar1.Visible = False
            Label20.Visible = False
        Catch ex As MySql.Data.MySqlClient.MySqlException
            MessageBox.Show("Error Connecting to Database, please email support@vendor.example with this error message: " + ex.Message)
        End Try
        Label20.Visible = False
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' DES-encrypts inName into outName in 4096-byte chunks through a CryptoStream using TheKey and
    ''' Vector, so CreateKey must have run first. Errors are shown in a message box and swallowed.
    ''' In that case the clean-up deletions below are skipped.
    ''' </summary>
    Public Sub EncryptFile(ByVal inName As String, ByVal outName As String)

        Dim cspRijndael As DESCryptoServiceProvider
        Dim csEncrypt As CryptoStream
        Dim fsin, fsout As FileStream

        Dim data(4096) As Byte
        Dim bytesRead As Integer
        Dim totalBytesRead, totalBytes As Long

        Try
            '##### Open the file to be encrypted.
            '##### The following line of code opens the file for read access
            '##### (meaning the existing file is not locked and other can
            '##### also read the same file simultaneously if they wish).
            fsin = New FileStream(inName, FileMode.Open, FileAccess.Read)

            '##### Opens the output encrypted file for writing
            fsout = New FileStream(outName, FileMode.OpenOrCreate, FileAccess.Write)
            ' Truncates the output, because OpenOrCreate keeps an existing file's bytes, and a
            ' shorter new result would otherwise leave stale data at the end.
            fsout.SetLength(0)

            'Initialize counters
            totalBytesRead = CDbl(8)
            totalBytes = fsin.Length

            '##### initialize encryption provider
            cspRijndael = New DESCryptoServiceProvider
            ' In write mode the CryptoStream encrypts data as it is written and passes the
            ' ciphertext on to fsout. The provider's default CBC mode with PKCS7 padding rounds
            ' output up to a multiple of 8 bytes; for example, 100 plain bytes become 104.
            csEncrypt = New CryptoStream(fsout, cspRijndael.CreateEncryptor(TheKey, Vector), CryptoStreamMode.Write)


            ' The counter starts at 8 and grows by bytesRead on each pass, since dividing and then
            ' multiplying by BlockSize cancels out. The loop ends once the counter passes the file
            ' length. For example, a 100-byte file reads 100 bytes, the counter becomes 108, which
            ' exceeds 100, and the loop stops after one pass.
            Do While totalBytesRead <= totalBytes
                '##### Reads the unencrypted file
                bytesRead = fsin.Read(data, 0, 4096)
                '##### sends the unencrypted file to the encryption change
                csEncrypt.Write(data, 0, bytesRead)

                'Increment total number of bytes read so far
                totalBytesRead = Convert.ToInt32(totalBytesRead + (CDbl(bytesRead) / CDbl(cspRijndael.BlockSize) * cspRijndael.BlockSize))
            Loop

            ' Closing the CryptoStream first writes the final padded block and also closes fsout;
            ' it must come before the file streams close, or that last block is lost.
            csEncrypt.Close()
            fsin.Close()
            fsout.Close()

            ' An input name ending in ig.ini (ADLConfig.ini) has its plain copy removed. The
            ' PN.ini removal that follows runs whatever inName was, which is why callers encrypt
            ' PN.ini first.
            If Microsoft.VisualBasic.Right(inName, 6) = "ig.ini" Then
                FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini"
                Application.DoEvents()

                If System.IO.File.Exists(FileToDelete) = True Then
                    System.IO.File.Delete(FileToDelete)
                End If
            End If

            FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"

            Application.DoEvents()
            If System.IO.File.Exists(FileToDelete) = True Then
                System.IO.File.Delete(FileToDelete)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of EncryptFile: streams the .dat file through a DES decryptor with the same TheKey
    ''' and Vector into outName. A wrong key or damaged input usually fails the padding check when
    ''' the final block is flushed at Close. That lands in the Catch and shows the message, and the
    ''' partly written output file is not removed.
    ''' </summary>
    Public Sub DencryptFile(ByVal inName As String, ByVal outName As String)

        Dim cspRijndael As DESCryptoServiceProvider
        Dim csEncrypt As CryptoStream
        Dim fsin, fsout As FileStream

        Dim data(4096) As Byte
        Dim bytesRead As Integer
        Dim totalBytesRead, totalBytes As Long

        Try
            '##### Open the file to be decrypted.
            '##### The following line of code opens the file for read access
            '##### (meaning the existing file is not locked and other can
            '##### also read the same file simultaneously if they wish).
            fsin = New FileStream(inName, FileMode.Open, FileAccess.Read)

            '##### Opens the output decrypted file for writing
            fsout = New FileStream(outName, FileMode.OpenOrCreate, FileAccess.Write)
            fsout.SetLength(0)

            'Initialize counters
            totalBytesRead = CDbl(8)
            totalBytes = fsin.Length

            '##### initialize decryption provider
            cspRijndael = New DESCryptoServiceProvider
            csEncrypt = New CryptoStream(fsout, cspRijndael.CreateDecryptor(TheKey, Vector), CryptoStreamMode.Write)


            Do While totalBytesRead <= totalBytes
                '##### Reads the encrypted file
                bytesRead = fsin.Read(data, 0, 4096)
                '##### sends the encrypted file to the decryption change
                csEncrypt.Write(data, 0, bytesRead)

                'Increment total number of bytes read so far
                totalBytesRead = Convert.ToInt32(totalBytesRead + (CDbl(bytesRead) / CDbl(cspRijndael.BlockSize) * cspRijndael.BlockSize))
                Console.WriteLine("Processed {0} bytes, {1} bytes total", bytesRead, totalBytesRead)
            Loop

            csEncrypt.Close()
            fsin.Close()
            fsout.Close()


            ' After a successful decrypt of a name ending in ig.dat, the source ADLConfig.dat is
            ' deleted. The plain .ini is then the only copy until EncryptFile writes the .dat
            ' again.
            If Microsoft.VisualBasic.Right(inName, 6) = "ig.dat" Then
                FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.dat"

                Application.DoEvents()

                If System.IO.File.Exists(FileToDelete) = True Then
                    System.IO.File.Delete(FileToDelete)
                End If
            End If

            If Microsoft.VisualBasic.Right(inName, 6) = "pn.dat" Then
                FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.dat"

                Application.DoEvents()

                If System.IO.File.Exists(FileToDelete) = True Then
                    System.IO.File.Delete(FileToDelete)
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message + "Please ensure that you are using the correct password")

        End Try


    End Sub

    ''' <summary>
    ''' Reads ProcessorId through WMI into tmpCPUID. On a machine that reports several processors,
    ''' the loop keeps the last instance returned. The value is stored as the Object the indexer
    ''' gives, and callers compare or store it as text.
    ''' </summary>
    Public Sub CheckCPUID()
        'Code to get cpu serial number
        Dim mib As System.Management.ManagementObject
        Dim mics As System.Management.ManagementObjectCollection
        Dim mc As New System.Management.ManagementObjectSearcher("Select ProcessorId From Win32_Processor")
        mics = mc.Get()

        For Each mib In mics
            tmpCPUID = mib("ProcessorID")

        Next

        mc.Dispose()
        mc = Nothing
        mib.Dispose()
        mib = Nothing

    End Sub

    ''' <summary>
    ''' Removes the plain ADLConfig.ini and PN.ini copies if present. Unlike EncryptFile, it does
    ''' not write the .dat files first, so plain changes not yet encrypted are lost.
    ''' </summary>
    Private Sub DeleteINIFile()

        FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\ADLConfig.ini"

        If System.IO.File.Exists(FileToDelete) = True Then
            System.IO.File.Delete(FileToDelete)
        End If

        FileToDelete = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini"

        If System.IO.File.Exists(FileToDelete) = True Then
            System.IO.File.Delete(FileToDelete)
        End If

    End Sub

    ''' <summary>
    ''' Records today's date under the current user's registry as TrialInstallDate, formatted as
    ''' two-digit month, two-digit day and four-digit year joined by hyphens. The parent key under
    ''' SOFTWARE must already exist, because OpenSubKey returns Nothing for a missing key.
    ''' CreateSubKey adds the child key if needed, and the key is then reopened writable by its full
    ''' path.
    ''' </summary>
    Private Sub CreateRegistryInstall()
        Dim tmpInstallDate = Format(Today, "MM-dd-yyyy")

        Dim regKey As RegistryKey

        regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\DraroDex Systems", True)
        regKey.CreateSubKey("FELoader")
        regKey = Registry.CurrentUser.OpenSubKey("Software\DraroDex Systems\FELoader", True)
        regKey.SetValue("TrialInstallDate", tmpInstallDate)
        regKey.Close()

    End Sub

    ''' <summary>
    ''' Derives the 8-byte DES key. The ASCII bytes of strKey go into a zero-filled 8-byte buffer,
    ''' SHA-1 hashes those 8 bytes, and the first 8 of the 20 hash bytes become TheKey. The same
    ''' input always gives the same key, which lets a file encrypted in one call be decrypted in a
    ''' later one.
    ''' </summary>
    Public Sub CreateKey(ByVal strKey As String)

        Dim abytSource(7) As Byte
        Dim abytHash() As Byte
        Dim bytes As New System.Text.ASCIIEncoding
        Dim SHA1Hasher As System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim intCounter As Integer = 0

        ' strKey must fit in 8 bytes, or GetBytes throws because abytSource is too small. A
        ' shorter string leaves the remaining bytes zero, and they are still hashed. Characters
        ' outside ASCII are encoded as question marks.
        bytes.GetBytes(strKey, intCounter, strKey.Length, abytSource, intCounter)

        SHA1Hasher = New System.Security.Cryptography.SHA1CryptoServiceProvider

        abytHash = SHA1Hasher.ComputeHash(abytSource)

        For intCounter = 0 To 7
            TheKey(intCounter) = abytHash(intCounter)
        Next

    End Sub

    ''' <summary>
    ''' Registers this machine against a purchase record. It asks for an email, pings the host named
    ''' in the PingHost app setting, reads the processor id and looks up the email in
    ''' RegistrationKeys. It continues only if column 2 is true and column 4, later rewritten as
    ''' QtyUsed, is below column 3. It then saves the adapter address to PN.ini, increments QtyUsed
    ''' and adds a KeysUsed row.
    ''' </summary>
    Private Sub Button10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        Dim tmpEmailAddress = InputBox("Please enter your email address: ", "Access Database Linker Registration")

        Dim da As New MySqlDataAdapter
        Dim cmd As MySqlCommand
        cmd = New MySqlCommand()

        Dim tmpQtyUsed = 0

        Dim sqlStr
        Label20.Visible = True
        ProgressBar1.Visible = True

        Try

            ' InputBox returns an empty string on Cancel as well as on blank input, so both cases
            ' end here with nothing done.
            If tmpEmailAddress <> "" Then
                ' Only a reply within 1000 ms lets registration continue; otherwise the connection
                ' message is shown.
                If My.Computer.Network.Ping(System.Configuration.ConfigurationManager.AppSettings("PingHost"), 1000) Then

                    ProgressBar1.Value = 10
                    Refresh()

                    CheckCPUID()

                    ProgressBar1.Value = 20
                    Refresh()

                    Dim tmpserver As String
                    ' The connection string comes from the KeyDatabase app setting.
                    tmpserver = System.Configuration.ConfigurationManager.AppSettings("KeyDatabase")

                    Dim newconn As New MySqlConnection(tmpserver)
                    Dim sqlstring
                    sqlstring = "SELECT * FROM RegistrationKeys WHERE EmailAddress = @EmailAddress"

                    sqlStr = "SELECT * FROM KeysUsed"

                    newconn.Open()

                    ProgressBar1.Value = 30
                    Refresh()

                    cmd.Connection = newconn
                    cmd.CommandText = sqlstring
                    cmd.Parameters.AddWithValue("@EmailAddress", tmpEmailAddress)
                    da.SelectCommand = cmd
                    Dim reader As MySqlDataReader
                    reader = cmd.ExecuteReader


                    ProgressBar1.Value = 40
                    ' Read moves to the first matching row; HasRows below reports whether the
                    ' query returned any row at all.
                    reader.Read()

                    ProgressBar1.Value = 50
                    If reader.HasRows = True Then
                        ' Columns are read by position. Column 2 must be True (purchase
                        ' finalized), and column 4 must be below column 3. For example, column 3 =
                        ' 5 with QtyUsed = 2 passes and stores 3, while 5 and 5 shows the
                        ' out-of-licences message.
                        If reader(2) = True Then
                            If reader(4) < reader(3) Then
                                ' The connection is closed and reopened before each new command
                                ' because the open reader holds it, and closing the connection
                                ' also closes that reader.
                                newconn.Close()
                                newconn.Open()
                                cmd.Connection = newconn
                                cmd.CommandText = sqlStr
                                da.SelectCommand = cmd
                                Dim usedreader As MySqlDataReader
                                usedreader = cmd.ExecuteReader
                                usedreader.Read()

                                ' Sets CPUIDFound when column 1 of a KeysUsed row read here equals
                                ' the processor id from CheckCPUID.
                                Do While usedreader.Read() = True
                                    If usedreader(1) = tmpCPUID Then
                                        CPUIDFound = True
                                    End If
                                Loop
                                newconn.Close()

                                ' RegistrationKeys is queried again to get a live row to read
                                ' QtyUsed from, since the first reader was closed along with the
                                ' connection.
                                newconn.Open()
                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                cmd.Connection = newconn
                                cmd.CommandText = sqlstring
                                da.SelectCommand = cmd
                                reader = cmd.ExecuteReader
                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                reader.Read()

                                ProgressBar1.Value = ProgressBar1.Value + 10
                                Refresh()
                                ' GetSerial writes the first IP-enabled adapter's address into
                                ' PN.ini; that is the value Form1_Load later matches to show the
                                ' registered state.
                                GetSerial()
                                JustPurchased = True

                                MessageBox.Show("Thank you for your purchase!" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Registration Complete.", "Access Database Linker")
                                tmpvalue = tmpCPUID

                                ' QtyUsed is read before newconn.Close, because closing the
                                ' connection also closes the reader.
                                tmpQtyUsed = reader(4) + 1

                                newconn.Close()

                                Dim sqlupdatestr
                                sqlupdatestr = "UPDATE RegistrationKeys SET QtyUsed = @QtyUsed WHERE EmailAddress = @EmailAddress"

                                newconn.Open()

                                cmd.Connection = newconn
                                cmd.CommandText = sqlupdatestr
                                da.SelectCommand = cmd

                                ' @EmailAddress is still bound from the first query, so the UPDATE
                                ' gets both of its parameters once @QtyUsed is added.
                                cmd.Parameters.AddWithValue("@QtyUsed", tmpQtyUsed)
                                cmd.ExecuteNonQuery()

                                newconn.Close()

                                Dim usedinsertsqlstr

                                usedinsertsqlstr = "INSERT INTO KeysUsed(EmailAddress,Keyfield) VALUES(@EmailAddress,@Key)"

                                newconn.Open()

                                cmd.Connection = newconn
                                cmd.CommandText = usedinsertsqlstr
                                da.SelectCommand = cmd

                                ' Cleared so the INSERT carries exactly its two parameters instead
                                ' of the earlier @EmailAddress and @QtyUsed. Keyfield receives the
                                ' adapter address saved by GetSerial.
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@EmailAddress", tmpEmailAddress)
                                cmd.Parameters.AddWithValue("@Key", mac.ToString)
                                cmd.ExecuteNonQuery()

                                newconn.Close()

                                ProgressBar1.Value = 100
                                Refresh()
                                Trial = False
                                Label20.Visible = False
                                ProgressBar1.Visible = False
                                Button10.Visible = False
                                ToolStripStatusLabel1.Text = "Status: Product Registered."
                                tmpvalue = tmpCPUID
                                Refresh()
                            Else
                                ProgressBar1.Value = 100
                                Refresh()
                                MessageBox.Show("You ran out of licenses, please purchase more to register this machine.", "Access Database Linker")
                            End If
                        Else
                            ProgressBar1.Value = 100
                            Refresh()
                            MessageBox.Show("Your purchase has not yet been finalized on our end, you will receive an email when the purchase is complete." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "This should not take more than a couple of hours." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "If you need assitance please contact support@vendor.example", "Access Database Linker")

                        End If
                    Else
                        ProgressBar1.Value = 100
                        Refresh()
                        MessageBox.Show("We have no record of a purchase under this email address." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Please click the Paypal purchase button or contact support@vendor.example for more information", "Access Database Linker")

                    End If

                    newconn.Close()
                Else
                    MessageBox.Show("An internet connection is required to register your copy, please try again when you have an active internet connection.", "Access Database Linker")
                    ProgressBar1.Visible = False
                    Label20.Visible = False
                End If
                ProgressBar1.Value = 100
                Refresh()
                ProgressBar1.Visible = False
                Label20.Visible = False
            End If
        Catch ex As MySql.Data.MySqlClient.MySqlException
            MessageBox.Show("Error Connecting to Database, please email support@vendor.example with this error message: " + ex.Message)
        End Try
        ' Runs after normal completion and after a caught MySqlException, so the progress display
        ' is hidden either way registration ended.
        Label20.Visible = False
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Finds the first adapter with IPEnabled true, stores its MacAddress in the mac field and
    ''' writes it to PN.ini under Registration/MACAddress through writeIni, which encrypts it back
    ''' into PN.dat. If no adapter is IP-enabled, mac keeps its earlier value and nothing is
    ''' written. The declared String result is never set, so callers read mac instead.
    ''' </summary>
    Public Function GetSerial() As String
        'Code to get LAN card MAC_Address
        Dim objMClass As New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim objMViewer As ManagementObjectCollection = objMClass.GetInstances()

        For Each objManagementObject As ManagementObject In objMViewer
            If CBool(objManagementObject("IPEnabled")) = True Then
                mac = objManagementObject("MacAddress").ToString()
                writeIni(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\DraroDex Systems\ADLClient\PN.ini", "Registration", "MACAddress", mac.ToString())


                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Shows the Purchase form's default instance without closing this one.
    ''' </summary>
    Private Sub PictureBox4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Purchase.Show()
    End Sub

End Class
