Imports System.Net.Configuration
Imports System.Net.Mail

Namespace Polst.BusinessLogic
    ''' <summary>Mails an exception to the address in appSettings, as Web.config's mailSettings deliver.</summary>
    Public Class ErrorHandler
        Public Sub SendErrorEmail(ex As Exception)
            ' Mono's SmtpClient does not read mailSettings itself.
            Dim settings As SmtpSection = CType(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            Using message As New MailMessage(ConfigurationManager.AppSettings("ErrorMailFrom"), ConfigurationManager.AppSettings("ErrorMailTo"),
                                             "Error: " & ex.Message, ex.ToString()),
                  client As New SmtpClient() With {.DeliveryMethod = settings.DeliveryMethod,
                                                   .PickupDirectoryLocation = settings.SpecifiedPickupDirectory.PickupDirectoryLocation}
                client.Send(message)
            End Using
        End Sub
    End Class
End Namespace
