Imports System.Configuration
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Lets the program talk to servers whose certificates the machine does not trust, when their
''' subjects are named in the PcpSubjects setting (separated by semicolons). Every other
''' certificate must pass the usual checks.
''' </summary>
Public NotInheritable Class PermissiveCertificatePolicy

    Private Sub New()
    End Sub

    Public Shared Sub Enact()
        Dim subjects As New HashSet(Of String)(
            ConfigurationManager.AppSettings("PcpSubjects").Split(";"c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0),
            StringComparer.OrdinalIgnoreCase)

        ServicePointManager.ServerCertificateValidationCallback =
            Function(sender As Object, certificate As X509Certificate, chain As X509Chain, errors As SslPolicyErrors)
                Return errors = SslPolicyErrors.None OrElse (certificate IsNot Nothing AndAlso subjects.Contains(certificate.Subject))
            End Function
    End Sub

End Class
