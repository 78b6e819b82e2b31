''' <summary>
''' Envío por correo (frmEnviarEmail): destinatario, copias, asunto, cuerpo y firma, PDF en RutaPDF
''' con cabecera y pie, cláusulas, ficheros de artículos y vinculados; el correo queda como .eml en
''' la carpeta de recogida de App.config.
''' </summary>
Public Class PruebasCorreo
    Inherits Prueba

    ' RutaPDF\Tipo. Número - Cliente.pdf, como dice frmEnviarEmail_Load.
    Private Const PDF_PRESUPUESTO As String = "Pre. P-0001 - Alfa Eléctrica.pdf"

    ''' <summary>
    ''' Writes the document to send into the shared objInformes.struDatosEnvioEmail, which the base
    ''' constructor resets to Nothing for each test, so every test that opens the send window must
    ''' call this first.
    ''' </summary>
    Private Shared Sub Documento(ByVal sTabla As String, ByVal sNumDoc As String, ByVal nCodigo As Long)
        objInformes.struDatosEnvioEmail.sTablaDoc = sTabla
        objInformes.struDatosEnvioEmail.sNumDoc = sNumDoc
        objInformes.struDatosEnvioEmail.nCodigoCliPro = nCodigo
    End Sub

    ''' <summary>La ventana de envío abierta para un documento (lo que hay antes de pulsar Enviar).</summary>
    Private Function AbrirCorreo(ByVal sTabla As String, ByVal sNumDoc As String, ByVal nCodigo As Long) As frmEnviarEmail
        ' The document has to be set before the window is created and shown, because the fields
        ' asserted right after Show come from it.
        Documento(sTabla, sNumDoc, nCodigo)
        Dim frm As New frmEnviarEmail
        frm.sNombreInfo = "Presupuesto"
        ' Starts the dialog timer even with nothing queued, so a modal window opened while loading
        ' is closed after about 100 ticks of 100 ms and makes the test fail in Dispose.
        Vigilar()
        ' Show keeps the test thread free; DoEvents then processes the messages queued while
        ' showing so the window is settled before its controls are read.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Texts of the items of a private CheckedListBox, in list order; callers compare them with
    ''' whole arrays, so order counts.
    ''' </summary>
    Private Shared Function Elementos(ByVal frm As frmEnviarEmail, ByVal sLista As String) As List(Of String)
        Return Privado(Of CheckedListBox)(frm, sLista).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
    End Function

    <Fact>
    Public Sub EnviaElPresupuestoConAdjuntos()
        ' Empties the pickup folder so the Single() over *.eml at the end finds only this send's
        ' mail.
        For Each sFichero In Directory.GetFiles(Entorno.sCorreo)
            File.Delete(sFichero)
        Next
        ' Under the working directory set by Entorno this file lands in sTrabajo; it is expected
        ' last among the mail's attachments but is not in lstAdjuntos, so it is added only when
        ' sending.
        File.WriteAllText("C:\Temp\plano P-0001.pdf", "plano")
        ' Lo que dejó un envío interrumpido no impide unir el PDF.
        File.WriteAllText("C:\temp\DocumentoFinal.pdf", "resto")
        Dim sOtro As String = Path.Combine(Entorno.sTrabajo, "condiciones.txt")
        File.WriteAllText(sOtro, "condiciones")
        ' Named after user 1 and Ana, set by the base constructor; its lines close the body
        ' checked below, and Finally deletes it because it lies outside the test folder.
        Dim sFirma As String = Application.StartupPath & "\---FirmaEmail1-Ana.fir"
        File.WriteAllText(sFirma, "<html><body><p>Ana García<br>Ventas</p></body></html>")
        Documento("PreClientes", "P-0001", 1)
        Dim lstAdjuntos As List(Of String) = Nothing
        Dim sCuerpo As String = Nothing
        Try
            ' The viewer action queues the send-window action before clicking btnEnviaPdf; the
            ' timer matches queued actions in order against the top modal window, so queuing after
            ' the click would leave the send window unattended.
            AlAbrir(Of frmVisorInfoNew)(Sub(v)
                                            AlAbrir(Of frmEnviarEmail)(Sub(c)
                                                                           Privado(Of CheckedListBox)(c, "lstEmailsContactos").SetItemChecked(0, True)
                                                                           c.lstArchivosVinculados.SetItemChecked(0, True)
                                                                           c.chkPrioridad.Checked = True
                                                                           c.chkConfirmacion.Checked = True
                                                                           ' Queued before nbAdjuntar opens the file dialog: it
                                                                           ' types the path of condiciones.txt and accepts, so
                                                                           ' that file becomes the last item of lstAdjuntos.
                                                                           Escribir(sOtro)
                                                                           Pulsar(c, "nbAdjuntar_ElementClick")
                                                                           ' Read before Enviar, since the window may be closed
                                                                           ' once the mail goes out.
                                                                           lstAdjuntos = Elementos(c, "lstAdjuntos")
                                                                           sCuerpo = c.richEditMensaje.RichEditControl1.Text
                                                                           Pulsar(c, "nbEnviar_ElementClick")
                                                                       End Sub)
                                            v.btnEnviaPdf.PerformClick()
                                        End Sub)
            ' Preview (False) shows the viewer modally, so this call returns only after the queued
            ' viewer and send-window actions have run.
            Dim frmVisor As New frmVisorInfoNew
            frmVisor.sGrupo = "Presupuesto de Ventas"
            frmVisor.sNumDoc = "P-0001"
            frmVisor.sWhere = "WHERE PreClientes.strNumPresupuesto='P-0001'"
            frmVisor.sOrden = ""
            frmVisor.MuestraFormato("Presupuesto", False, "Presupuesto de Ventas")
        Finally
            File.Delete(sFirma)
        End Try

        ' A completed send marks the quote as sent in its own table.
        Assert.True(CBool(Valor("SELECT bolEnviado FROM PreClientes WHERE strNumPresupuesto='P-0001'")))
        ' Order: document PDF, clauses PDF (ImpClausulas is True in the base), article file, then
        ' the file attached by hand.
        Assert.Equal({PDF_PRESUPUESTO, "Cláusulas ELE P-0001.pdf", "LAMP-01.pdf", "condiciones.txt"}, lstAdjuntos)
        ' CR is removed and trailing LF trimmed so the check holds whatever line ends the editor
        ' uses; the body ends with the company name and then the signature lines.
        Assert.EndsWith("Pruebas S.L." & vbLf & "Ana García" & vbLf & "Ventas", sCuerpo.Replace(vbCr, "").TrimEnd(CChar(vbLf)))
        ' Three pages: header page, the quote's page, footer page, merged into the single PDF
        ' named after the document and client.
        Dim lstPaginas As List(Of String) = PaginasPdf("C:\Temp\" & PDF_PRESUPUESTO)
        Assert.Equal(3, lstPaginas.Count)
        Assert.Equal("CABECERA PRUEBA", lstPaginas(0))
        Assert.Contains("P-0001", lstPaginas(1))
        Assert.Equal("PIE PRUEBA", lstPaginas(2))
        ' El pie es una página girada 90 grados: sigue apaisada en el PDF unido.
        Dim objLector As New iTextSharp.text.pdf.PdfReader("C:\Temp\" & PDF_PRESUPUESTO)
        ' Width over height with rotation applied shows the rotated footer still reads landscape.
        Assert.True(objLector.GetPageSizeWithRotation(3).Width > objLector.GetPageSizeWithRotation(3).Height)
        objLector.Close()

        Dim sCorreo As String = File.ReadAllText(Directory.GetFiles(Entorno.sCorreo, "*.eml").Single())
        ' The .eml uses CRLF, and (?m)$ matches only before \n, so each header pattern ends with
        ' \r$.
        Assert.Matches("(?m)^To: alfa@cliente\.test\r$", sCorreo)
        Assert.Matches("(?m)^Cc: almacen@alfa\.test\r$", sCorreo)
        ' The subject holds non-ASCII text (Nº), so it is matched after decoding its encoded
        ' words.
        Assert.Matches("(?m)^Subject: Presupuesto de Venta Nº P-0001 - Alumbrado nave\r$", Decodificar(sCorreo))
        Assert.Matches("(?m)^Disposition-Notification-To: ana@empresa\.test\r$", sCorreo)
        Assert.Matches("(?m)^X-Priority: 1\r$", sCorreo)
        ' A filename may be quoted or bare; only one of the two groups matches, so joining both
        ' yields the name.
        Assert.Equal({PDF_PRESUPUESTO, "Cláusulas ELE P-0001.pdf", "LAMP-01.pdf", "condiciones.txt", "plano P-0001.pdf"},
                     Text.RegularExpressions.Regex.Matches(Decodificar(sCorreo), "filename=(?:""([^""]*)""|([^\s;]+))").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value & m.Groups(2).Value))
    End Sub

    ''' <summary>Las cabeceras codificadas del correo (=?utf-8?B?...?= y =?utf-8?Q?...?=) en claro.</summary>
    Private Shared Function Decodificar(ByVal sTexto As String) As String
        ' B words are base64; in Q words _ becomes a space and each =XX a char with that code,
        ' Latin-1 turns each char back into one byte, and the bytes are read as UTF-8: N=C2=BA
        ' gives bytes 4E C2 BA, that is Nº.
        Return Text.RegularExpressions.Regex.Replace(sTexto, "=\?utf-8\?([BQ])\?(.*?)\?=",
            Function(m) Text.Encoding.UTF8.GetString(If(m.Groups(1).Value.ToUpper() = "B", Convert.FromBase64String(m.Groups(2).Value),
                Text.Encoding.GetEncoding(28591).GetBytes(Text.RegularExpressions.Regex.Replace(m.Groups(2).Value.Replace("_", " "), "=([0-9A-F]{2})",
                    Function(x) ChrW(Convert.ToInt32(x.Groups(1).Value, 16)).ToString())))), Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    <Fact>
    Public Sub Correo_DestinatarioYCopiasDeLasTresFuentes()
        ' Client 1's quote: To comes from the client and the copy list is compared in its
        ' displayed order.
        Dim frm As frmEnviarEmail = AbrirCorreo("PreClientes", "P-0001", 1)
        Assert.Equal("alfa@cliente.test", frm.txtTo.Text)
        Assert.Equal({"almacen@alfa.test", "marta@alfa.test", "pedro@empresa.test"}, Elementos(frm, "lstEmailsContactos"))
        frm.Close()

        ' The supplier order opens with supplier data instead; this window is left open and closed
        ' by the base Dispose.
        frm = AbrirCorreo("PedProveedores", "C-0001", 1)
        Assert.Equal("norte@prov.test", frm.txtTo.Text)
        Assert.Equal({"almacen@norte.test", "inaki@norte.test", "pedro@empresa.test"}, Elementos(frm, "lstEmailsContactos"))
    End Sub

    <Fact>
    Public Sub Correo_AsuntoYCuerpoConTextosDelUsuarioOLosDeSiempre()
        Dim frm As frmEnviarEmail = AbrirCorreo("PreClientes", "P-0001", 1)
        ' User 1 with UsuarioEmpresa gives the subject and body texts checked here, ending with
        ' name, department and company.
        Assert.Equal("Presupuesto de Venta Nº P-0001 - Alumbrado nave", frm.txtAsunto.Text)
        Assert.Equal("Atención:|Alfa Eléctrica||Le enviamos|Presupuesto de Venta Nº: P-0001||Atentamente|Ana|Ventas|Pruebas S.L.",
                     frm.richEditMensaje.RichEditControl1.Text.Replace(vbCr, "").TrimEnd(CChar(vbLf)).Replace(vbLf, "|"))
        frm.Close()
        ' Una factura de un evento CRM lleva en el asunto el nombre del evento.
        frm = AbrirCorreo("FacClientes", "F-0002", 1)
        Assert.Equal("Factura de Venta Nº F-0002 - Visita nave Alfa", frm.txtAsunto.Text)
        frm.Close()

        ' User 2 without UsuarioEmpresa: the expected subject and body switch to the fixed wording
        ' of the second assertion.
        objFunciones.UsuarioNum = 2
        objFunciones.Usuario = "Luis"
        objConfiguracion.struConfiUsuarios.UsuarioEmpresa = False
        frm = AbrirCorreo("FacClientes", "F-0001", 2)
        Assert.Equal("Factura Venta Nº F-0001 - Obra Madrid", frm.txtAsunto.Text)
        Assert.Equal("A la atención de: |Beta Obras|Le adjuntamos|Factura Venta Nº: F-0001||Sin Otro Particular|Departamento comercial.|Pruebas S.L.",
                     frm.richEditMensaje.RichEditControl1.Text.Replace(vbCr, "").TrimEnd(CChar(vbLf)).Replace(vbLf, "|"))
    End Sub

    <Fact>
    Public Sub Correo_ClausulasSoloEnPresupuestosConImpClausulas()
        ' With ImpClausulas off, the quote's list holds only its PDF and the article file.
        objConfiguracion.struConfiGeneral.ImpClausulas = False
        Dim frm As frmEnviarEmail = AbrirCorreo("PreClientes", "P-0001", 1)
        Assert.Equal({PDF_PRESUPUESTO, "LAMP-01.pdf"}, Elementos(frm, "lstAdjuntos"))
        frm.Close()

        objConfiguracion.struConfiGeneral.ImpClausulas = True
        ' ImpClausulas is on again, yet an invoice gets only its own PDF, named like the quote's
        ' with type and number replaced: Fac. F-0002 - Alfa Eléctrica.pdf.
        frm = AbrirCorreo("FacClientes", "F-0002", 1)
        Assert.Equal({PDF_PRESUPUESTO.Replace("Pre. P-0001", "Fac. F-0002")}, Elementos(frm, "lstAdjuntos"))
    End Sub
End Class
