Imports System.Security.Cryptography
Imports OnlineSzamla

Public Class MainTests
    <Fact>
    Public Sub StartShowsVersionAndLoadedSettings()
        ' OpenMain shows the window and pumps events once, so the loaded settings are on the
        ' labels before they are read.
        Using m = Ui.OpenMain()
            Assert.Equal("Verzió:2.50", m.Label3.Text)
            Assert.Equal("VALVATRA", m.Label5.Text)
            Assert.Equal("2020.05.31", m.Label6.Text)
            Assert.Equal("tesztuser", teszt_vb.My.Settings.OnlineSzamlaSettings.Login)
            Assert.True(Ui.Ctl(Of Button)(m, "Check3rdButton").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSettingIsLoadedAgain()
        ' The file's text is kept before the change so the Finally block can restore it even when
        ' the assertion fails. The block then loads the restored file once more.
        Dim saved As String = File.ReadAllText(AppSettings.FilePath)
        Try
            Dim s As AppSettings = New AppSettings().Load()
            s.MailPort = 2626
            s.Save()
            Assert.Equal(2626, New AppSettings().Load().MailPort)
        Finally
            File.WriteAllText(AppSettings.FilePath, saved)
            Call New AppSettings().Load()
        End Try
    End Sub

    <Fact>
    Public Sub TokenExchangeShowsTheIssuedToken()
        Using m = Ui.OpenMain()
            Ui.Click(m, "button3")
            Assert.Contains("TokenExchangeRequest", m.RichTextBox1.Text)
            ' The element is matched by local name only, so the response's namespace does not
            ' matter.
            Dim encoded = XDocument.Parse(m.RichTextBox2.Text).Descendants().First(Function(e) e.Name.LocalName = "encodedExchangeToken").Value
            ' The token arrives Base64-encoded and AES-ECB encrypted with the fixed ASCII exchange
            ' key. The grid must hold exactly the decrypted text as its only item.
            Using aes As Aes = Aes.Create()
                aes.Mode = CipherMode.ECB
                aes.Key = Text.Encoding.ASCII.GetBytes("CE6FE79778EE705D")
                Dim data = Convert.FromBase64String(encoded)
                Dim token = Text.Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
                Assert.Equal({token}, Ui.GridValues(m.DataGridView1))
            End Using
        End Using
    End Sub

    <Theory>
    <InlineData("Password", "rossz", "INVALID_SECURITY_USER")>
    <InlineData("SignKey", "rossz-kulcs", "INVALID_REQUEST_SIGNATURE")>
    <InlineData("TaxNumber", "87654321", "INVALID_SECURITY_USER")>
    Public Sub WrongCredentialsAreRefused(ByVal setting As String, ByVal value As String, ByVal code As String)
        Using m = Ui.OpenMain()
            ' WithSettings changes the one setting for this click only and puts every setting back
            ' afterwards, so later tests still use the valid credentials. The error code is the
            ' grid's first item.
            Ui.WithSettings(Sub() Ui.Click(m, "button3"), setting & "=" & value)
            Assert.Equal(code, Ui.GridValues(m.DataGridView1)(0))
            Assert.Contains("GeneralErrorResponse", m.RichTextBox2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StoppedServiceShowsAnError()
        Using m = Ui.OpenMain()
            ' Nothing listens on port 1 of the loopback address, so the request fails at
            ' connecting. The grid then shows the exception's type name instead of a service code.
            Ui.WithSettings(Sub() Ui.Click(m, "button3"), "BaseURL=http://127.0.0.1:1/invoiceService/v2")
            Assert.Equal("WebException", Ui.GridValues(m.DataGridView1)(0))
        End Using
    End Sub
End Class
