
''' <summary>
''' Envío de correos con System.Net.Mail. El servidor (o la carpeta de recogida) y el remitente
''' salen del archivo de configuración del programa (system.net/mailSettings/smtp).
''' </summary>
Public Class clsEnvioEmails

    ''' <summary>Rutas de los archivos que se adjuntarán.</summary>
    Public m_arAttachment As New ArrayList
    ''' <summary>Lista del formulario donde se ve el nombre de cada archivo adjuntado.</summary>
    Public lstAdjuntos As DevExpress.XtraEditors.CheckedListBoxControl
    ''' <summary>Prioridad: 0 normal, 1 baja, 2 alta.</summary>
    Public Importance As Integer
    Public bConfirmacionLectura As Boolean
    Public UtilizarClaseExport As Boolean

    Public Sub AdjuntarArchivo(ByVal sRuta As String)
        m_arAttachment.Add(sRuta)
        If lstAdjuntos IsNot Nothing Then lstAdjuntos.Items.Add(NombreArchivo(sRuta))
    End Sub

    ''' <summary>Nombre del archivo sin carpeta, con separadores de Windows o de Unix.</summary>
    Private Shared Function NombreArchivo(ByVal sRuta As String) As String
        Dim nSeparador As Integer = Math.Max(sRuta.LastIndexOf("\"c), sRuta.LastIndexOf("/"c))
        Return sRuta.Substring(nSeparador + 1)
    End Function

    ''' <summary>
    ''' Envía el correo a sPara (varias direcciones separadas por ";" o ","), con copia a las
    ''' direcciones marcadas de lstCopias, todos los adjuntos, la prioridad y, si se pide,
    ''' confirmación de lectura. sCuerpo vacío toma el texto de ctlTexto. bHtml envía el cuerpo
    ''' como HTML; bReiniciar deja adjuntos, prioridad y confirmación a cero tras enviar.
    ''' True si se envió.
    ''' </summary>
    Public Function EnvioEmails(ByVal sPara As String, ByVal sAsunto As String, ByVal sCuerpo As String,
                                ByVal lstCopias As DevExpress.XtraEditors.CheckedListBoxControl, ByVal ctlTexto As ctlProcesadorTexto,
                                ByVal bHtml As Boolean, ByVal bReiniciar As Boolean) As Boolean
        Try
            Using mensaje As New MailMessage
                Dim smtpConfig = TryCast(System.Configuration.ConfigurationManager.GetSection("system.net/mailSettings/smtp"), System.Net.Configuration.SmtpSection)
                If smtpConfig IsNot Nothing AndAlso smtpConfig.From <> "" Then mensaje.From = New MailAddress(smtpConfig.From)

                mensaje.To.Add(sPara.Replace(";", ","))
                If lstCopias IsNot Nothing Then
                    For Each oCopia As Object In lstCopias.CheckedItems
                        If Trim(oCopia.ToString()) <> "" Then mensaje.CC.Add(Trim(oCopia.ToString()))
                    Next
                End If

                If sCuerpo = "" AndAlso ctlTexto IsNot Nothing Then sCuerpo = ctlTexto.Text
                mensaje.Subject = sAsunto
                mensaje.Body = sCuerpo
                mensaje.IsBodyHtml = bHtml
                mensaje.SubjectEncoding = New System.Text.UTF8Encoding(False)
                mensaje.BodyEncoding = New System.Text.UTF8Encoding(False)
                mensaje.Priority = CType(Importance, MailPriority)
                If bConfirmacionLectura AndAlso mensaje.From IsNot Nothing Then
                    mensaje.Headers.Add("Disposition-Notification-To", mensaje.From.Address)
                End If
                For Each sAdjunto As String In m_arAttachment
                    Dim adjunto As New Attachment(sAdjunto)
                    adjunto.Name = NombreArchivo(sAdjunto)
                    mensaje.Attachments.Add(adjunto)
                Next

                Using cliente As New SmtpClient
                    ' La carpeta de recogida se toma también de la configuración (Mono no la lee).
                    If smtpConfig IsNot Nothing AndAlso smtpConfig.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                        cliente.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        cliente.PickupDirectoryLocation = smtpConfig.SpecifiedPickupDirectory.PickupDirectoryLocation
                    End If
                    cliente.Send(mensaje)
                End Using
            End Using

            If bReiniciar Then
                m_arAttachment.Clear()
                Importance = 0
                bConfirmacionLectura = False
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
