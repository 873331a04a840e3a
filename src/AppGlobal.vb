Public Class AppGlobal

    Public Shared Sub ClearWebsiteProfileProperties(ByVal profile As ProfileBase)
        For Each prop As SettingsProperty In ProfileBase.Properties
            profile.SetPropertyValue(prop.Name, String.Empty)
        Next
        profile.Save()
    End Sub

    ''' <summary>
    ''' Sends an e-mail through web.config's mailSettings. Mono's SmtpClient reads the host and the
    ''' from address there but not the delivery method and pickup folder, so those are set here.
    ''' </summary>
    Public Shared Sub SendEmail(ByVal toAddress As String, ByVal subject As String, ByVal body As String)
        Dim settings As Net.Configuration.SmtpSection = CType(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), Net.Configuration.SmtpSection)
        Using mail As New MailMessage(settings.From, toAddress, subject, body), client As New SmtpClient()
            client.DeliveryMethod = settings.DeliveryMethod
            client.PickupDirectoryLocation = settings.SpecifiedPickupDirectory.PickupDirectoryLocation
            client.Send(mail)
        End Using
    End Sub

End Class
