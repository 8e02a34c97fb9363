''' <summary>
''' The program's settings: the service and the user, the software data every request sends,
''' the test-tool flag and the mail server. They live in OnlineSzamlaSettings.xml beside the
''' program.
''' </summary>
Public Class AppSettings
    Public Property BaseURL As String = "https://api-test.onlineszamla.nav.gov.hu/invoiceService/v2"
    Public Property Login As String
    Public Property Password As String
    Public Property SignKey As String
    Public Property ExchangeKey As String
    Public Property TaxNumber As String
    Public Property SoftwareId As String
    Public Property SoftwareName As String
    Public Property SoftwareOperation As String = "LOCAL_SOFTWARE"
    Public Property SoftwareMainVersion As String
    Public Property SoftwareDevName As String
    Public Property SoftwareDevContact As String
    Public Property SoftwareDevCountryCode As String
    Public Property SoftwareDevTaxNumber As String
    Public Property TestToolUsing As Boolean
    Public Property MailServer As String
    Public Property MailPort As Integer = 25
    Public Property MailFrom As String
    Public Property MailTo As String

    ''' <summary>The settings in use, those that Load read last.</summary>
    Friend Shared Current As New AppSettings

    Public Shared ReadOnly Property FilePath As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OnlineSzamlaSettings.xml")
        End Get
    End Property

    ''' <summary>Reads the settings file; without one these settings stay in use.</summary>
    Public Function Load() As AppSettings
        Current = If(File.Exists(FilePath), Utils.FromXml(Of AppSettings)(File.ReadAllText(FilePath)), Me)
        Return Current
    End Function

    Public Sub Save()
        File.WriteAllText(FilePath, Utils.ToXml(Me))
    End Sub
End Class
